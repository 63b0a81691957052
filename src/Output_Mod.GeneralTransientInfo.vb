' Fills a list box with a summary of the transient solution settings, one entry per setting. Each
' entry is a localized label, then "= ", then the value from ComponentData, with a display unit
' where the setting has one. The Wylie cavitation model adds three extra entries. The file also
' declares two enumerations, one for message warning levels and one for archive levels, which
' other parts of the module use.
Option Strict Off
Option Explicit On
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports System
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.IO.Ports
Imports System.ServiceModel
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.XtraEditors.Repository
Imports System.Xml.XPath
Imports System.IO
Imports System.Drawing

Partial Module Output_Mod

#Region "Header"
	''' <summary>
	''' Rows are only appended to List1.Items, so anything already in the list box stays above them.
	''' The ByRef on List1 is not used to replace the control.
	''' </summary>
	Sub GeneralTransientInfoImpulse(ByRef List1 As ListBox)

		'Solution Input Data
		'--------------------------------------------

		With List1
			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Model Start Time") & "= " & CStr(ComponentData.TransientControl.StartTime) & " " & GetCustomDisplayUnit(DataUnitsEnum.uTime, ComponentData.TransientControl.TimeUnits))
			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Model Stop Time") & "= " & CStr(ComponentData.TransientControl.StopTime) & " " & GetCustomDisplayUnit(DataUnitsEnum.uTime, ComponentData.TransientControl.TimeUnits))
			' Start and stop times are shown as stored. The step size from SectioningData is
			' instead multiplied by Convert_From_seconds(TimeUnits), so it is shown in the same
			' time unit as the label next to it.
			.Items.Add(
				GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Time Step Size") &
				"= " & CStr(ComponentData.SectioningData.TimeStep * Convert_From_seconds(ComponentData.TransientControl.TimeUnits)) & " " &
				GetCustomDisplayUnit(DataUnitsEnum.uTime, ComponentData.TransientControl.TimeUnits))

			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number of Time Steps") & "= " & CStr(ComponentData.TransientControl.TotalTimeSteps))
			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Transient Cavitation Model") & "= " & GetCavitationModelText(ComponentData.TransientControl.CavitationModel))
			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Transient Friction Model") & "= " & GetTransientFrictionModelText(ComponentData.TransientControl.TransientFrictionModel))
			' This criterion is shown with a literal percent sign rather than a unit looked up
			' through GetCustomDisplayUnit.
			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Artificial Transient Criteria") & "= " & CStr(ComponentData.TransientControl.ArtificialTransientCriteria) & "%")
			.Items.Add(
				GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Artificial Transient Criteria Minimum Flow") & "= " &
				CStr(ComponentData.TransientControl.ArtificialTransientMinFlowCriteria) & " " &
				GetCustomDisplayUnit(DataUnitsEnum.uFlow, ComponentData.TransientControl.ArtificialTransientMinFlowCriteriaUnits))
			.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Time Step Output Written to File") & "= " & CStr(ComponentData.TransientControl.Frequency))
			' CavitationModel is compared against the enum values cast to Short. If a model
			' matches neither case, no extra rows are added.
			Select Case ComponentData.TransientControl.CavitationModel
				' This case is listed on purpose with no body, so this model shows only the common
				' rows above.
				Case CType(CavitationTypeEnum.cavitationRAVINOKKE, Short)

				Case CType(CavitationTypeEnum.cavitationWYLIE, Short)
					.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Psi") & "= " & CStr(ComponentData.TransientControl.PSI))
					.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Initial Void Fraction") & "= " & CStr(ComponentData.TransientControl.VoidFraction))
					.Items.Add(
						GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Initial Void Fraction Reference Pressure") & "= " &
						CStr(ComponentData.TransientControl.VoidFractionReferencePressure) & " " &
						GetCustomDisplayUnit(DataUnitsEnum.uPressure, ComponentData.TransientControl.VoidFractionReferencePressureUnits))
			End Select

		End With

	End Sub

	'Warning Levels enumeration
	Enum warninglevelEnum
		''' <summary>
		''' No values are given, so they count up from zero in declaration order: None is 0, Caution
		''' is 2 and Pulsation is 9. Inserting or reordering members changes the numbers behind
		''' every later level.
		''' </summary>
		warninglevelNone
		warninglevelInfo
		warninglevelCaution
		warninglevelRecommendation 'Special error warning for attention recommended
		warninglevelWarning 'Standard error warning
		warninglevelCritical 'Priority error warning
		warninglevelError 'Error message when encountering severe (non-recoverable) error
		warninglevelDesignAlert 'Used to flag for design errors, such as operational velocities outside of recommended range
		warninglevelSonicChoking 'Used to flag when velocity is >= 0.3 Mach
		warninglevelPulsation 'Used to flag when pulsation problems occur
	End Enum

	''' <summary>
	''' Values are set explicitly, so reordering the members does not change them. StaticArea is the
	''' only negative value, at -1, which keeps it apart from Never (0) and the archive conditions
	''' numbered 1 to 4.
	''' </summary>
	Enum archivelevelEnum
		archivelevelStaticArea = -1
		archivelevelNever = 0 'do not archive by default
		archivelevelAlways = 1 'Always archive the vector element
		archivelevelVarProps = 2 'archive if composition tracking is number of varied properties is >0
		archivelevelHeatTransfer = 3
		archivelevelXTS = 4
	End Enum


#End Region

End Module

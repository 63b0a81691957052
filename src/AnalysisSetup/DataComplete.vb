Namespace AnalysisSetup

	''' <summary>
	''' This class defines all the analysis setup data. It is the primary instantiation of the Analysis Setup module.
	''' It is the primary interface between Impulse and the Analysis Setup module
	''' </summary>
	''' <remarks></remarks>
	Friend Class DataComplete

		Friend ModulesData As ModulesData
		Friend ForcesData As ForcesData
		Friend CostData As CostData
		Friend FluidData As FluidPropertiesData
		Friend SectioningData As PipeSectioningData
		Friend TransientControlData As TransientData
		Friend PulsationData As PulsationData
		Friend GoalSeekData As GoalSeekData
		Friend SolutionControlData As SolutionControlData
		Friend EnvironmentalPropertiesData As EnvironmentalPropertiesData
		Friend MiscData As MiscData

		''' <summary>
		''' Several sections share one data object. A section not listed returns Nothing, so callers
		''' first check that the section uses a data class.
		''' </summary>
		Friend Function AnalysisSetupSectionData(ByVal AnalysisSectionDataSection As Section) As DataSection
			Select Case AnalysisSectionDataSection
				Case Section.Modules
					Return ModulesData

				Case Section.Fluid, Section.ViscosityModel, Section.HeatTransfer, Section.MultipleFluids, Section.LaminarNonNewtonianCorrections, Section.SSL_SlurryModel, Section.SSL_CarrierFluid, Section.SSL_SolidsDefinition, Section.SSL_SlurryDefinition
					Return FluidData

				Case Section.PipeSectioning, Section.OutputStations, Section.OutputJunctions
					Return SectioningData

				Case Section.SimulationDuration, Section.TransientSolverInitiation, Section.Cavitation, Section.TransientFriction, Section.TransientCheckpoint
					Return TransientControlData

				Case Section.PFA_PulseSetup, Section.PFA_PDPumpSettings
					Return PulsationData

				Case Section.GSC_Variables, Section.GSC_Goals, Section.GSC_NumericalControls
					Return GoalSeekData

				Case Section.Forces
					Return ForcesData

				Case Section.SolutionMethod, Section.Tolerance, Section.Iterations, Section.PressureTemperatureLimits
					Return SolutionControlData

				Case Section.EnvironmentalProperties
					Return EnvironmentalPropertiesData

				Case Section.CostSettings
					Return CostData

				Case Section.NFPA, Section.ArtificialTransientDetection, Section.Threading, Section.HeatTransferSectioning, Section.AdvancedParameters, Section.TransientSolverAdvancedParameters
					Return MiscData

			End Select
		End Function
		''' <summary>
		''' PipesJcts and ANS have no data object and return Nothing here, which is why
		''' Status(Group) handles them before calling this.
		''' </summary>
		Friend Function AnalysisSetupSectionData(ByVal AnalysisGroupDataSection As Group) As DataSection
			Select Case AnalysisGroupDataSection
				Case Group.Modules
					Return ModulesData
				Case Group.FluidProperties
					Return FluidData
				Case Group.Sectioning
					Return SectioningData
				Case Group.TransientControl
					Return TransientControlData
				Case Group.PFA
					Return PulsationData
				Case Group.GSC
					Return GoalSeekData
				Case Group.Forces
					Return ForcesData
				Case Group.SolutionControl
					Return SolutionControlData
				Case Group.EnvironmentalProperties
					Return EnvironmentalPropertiesData
				Case Group.Cost
					Return CostData
				Case Group.Misc
					Return MiscData
			End Select
		End Function

		''' <summary>
		''' Every group object is created here, so none of the fields is Nothing once construction
		''' ends.
		''' </summary>
		Friend Sub New()
			ModulesData = New ModulesData()
			FluidData = New FluidPropertiesData()
			SectioningData = New PipeSectioningData()
			TransientControlData = New TransientData()
			PulsationData = New PulsationData()
			GoalSeekData = New GoalSeekData()
			ForcesData = New ForcesData()
			SolutionControlData = New SolutionControlData()
			EnvironmentalPropertiesData = New EnvironmentalPropertiesData()
			CostData = New CostData()
			MiscData = New MiscData()
		End Sub

		''' <summary>
		''' Make this object's data = the other object's data
		''' (solution control, fluid, sectioning and transient control)
		''' </summary>
		''' <param name="AnalysisDataIn"></param>
		''' <remarks></remarks>
		Friend Sub CopyMeFrom(ByVal AnalysisDataIn As DataComplete)
			' Only these four groups are copied; all other groups keep their own values.
			SolutionControlData.CopyMeFrom(AnalysisDataIn.SolutionControlData)
			FluidData.CopyMeFrom(AnalysisDataIn.FluidData)
			SectioningData.CopyMeFrom(AnalysisDataIn.SectioningData)
			TransientControlData.CopyMeFrom(AnalysisDataIn.TransientControlData)
		End Sub

		''' <summary>
		''' Are all the input data required by the impulse runtime is equivalent to 
		''' the other data object (represents all the values are also stored in the native impulse object data structure). 
		''' Note: This includes data that doesn't get stored in native impulse such as ModulesData
		''' </summary>
		''' <param name="AnalysisDataIn">The other data object to compare with this object</param>
		''' <remarks></remarks>
		Friend Function IsEquivalentTo(ByVal AnalysisDataIn As DataComplete) As Boolean
			' Sections that are not valid for this app or have no data class are skipped. Each
			' remaining section is compared within its shared data object, and the first
			' difference ends the search.
			For Each AnalysisSection As Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
				If IsAnalysisSetupSectionValidForApp(AnalysisSection) And DoesAnalysisSetupSectionUseDataClass(AnalysisSection) Then
					If Not AnalysisSetupSectionData(AnalysisSection).IsEquivalentTo(AnalysisDataIn.AnalysisSetupSectionData(AnalysisSection), AnalysisSection) Then Return False	'If any section differs, then return false
				End If
			Next
			Return True 		'No differences
		End Function

		''' <summary>
		''' Returns a stringbuilder with comma seperated differences in the form of: {section differences}{newline}{section differences}{newline}...
		''' </summary>
		''' <param name="AnalysisDataIn">The other data object to compare with this object</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend Function GetMyDifferencesListRelativeTo(ByVal AnalysisDataIn As DataComplete) As System.Text.StringBuilder
			Dim StrBuilder As New System.Text.StringBuilder()
			Dim LastLength As Integer = 0

			For Each AnalysisSection As Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
				If IsAnalysisSetupSectionValidForApp(AnalysisSection) And DoesAnalysisSetupSectionUseDataClass(AnalysisSection) Then
					' Every pass appends at least a line break, so this blank separator goes
					' before every section but the first.
					If LastLength <> StrBuilder.Length Then StrBuilder.AppendLine("")
					LastLength = StrBuilder.Length

					StrBuilder.AppendLine(AnalysisSetupSectionData(AnalysisSection).GetMyDifferencesListRelativeTo(AnalysisDataIn.AnalysisSetupSectionData(AnalysisSection), AnalysisSection).ToString)
				End If
			Next

			Return StrBuilder
		End Function

		''' <summary>
		''' Transfer data from this object into external objects - impulse string arrays, pipe objects, junction objects etc
		''' </summary>
		''' <remarks></remarks>
		Friend Sub TransferDataToExternalObjects()
			FORMMDI.ClosingAnalysisSetup = True
			For Each AnalysisSection As Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
				If IsAnalysisSetupSectionValidForApp(AnalysisSection) And DoesAnalysisSetupSectionUseDataClass(AnalysisSection) Then
					AnalysisSetupSectionData(AnalysisSection).TransferDataToExternalObjects(AnalysisSection)
				End If
			Next
			FORMMDI.ClosingAnalysisSetup = False
		End Sub

		''' <summary>
		''' Returns the status of all the data objects
		''' </summary>
		''' <returns>The current status</returns>
		''' <remarks></remarks>
		Friend Function Status() As Status
			' Overall status is Defined only when every applicable section's group is Defined or
			' optional; optional statuses count as defined.
			For Each AnalysisSection As Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
				If IsAnalysisSetupSectionValidForApp(AnalysisSection) And DoesAnalysisSetupSectionUseDataClass(AnalysisSection) Then
					If AnalysisSetupSectionData(AnalysisSection).Status(Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.Defined And _
					   AnalysisSetupSectionData(AnalysisSection).Status(Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.OptionalDefault And _
					   AnalysisSetupSectionData(AnalysisSection).Status(Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.OptionalUserDefined Then
						Return AnalysisSetup.Status.Undefined
					End If
				End If
			Next
			Return AnalysisSetup.Status.Defined
		End Function

		''' <summary>
		''' Returns the status of the group
		''' </summary>
		''' <param name="Group">The group to test</param>
		''' <returns>The current status</returns>
		''' <remarks></remarks>
		Friend Function Status(ByVal Group As AnalysisSetup.Group) As Status
			If Group = Group.PipesJcts Then
				Dim Defined As Boolean = True
				' With no pipes or no junctions the loops do nothing, so this line is what makes
				' an empty model Undefined.
				If MaxPipeIndex = 0 Or MaxJctIndex = 0 Then Defined = False
				For PipeNum = 1 To MaxPipeIndex
					If Not PipeObj(PipeNum).Defined Then Defined = False
				Next
				For JctNum = 1 To MaxJctIndex
					If Not JctObj(JctNum).Defined Then Defined = False
				Next
				If Defined Then
					Return AnalysisSetup.Status.Defined
				Else
					Return AnalysisSetup.Status.Undefined
				End If
			ElseIf Group = Group.ANS Then
				' ANS completeness is read from the optimization checklist flag, not from a data
				' object.
				If FORMMDI(ChecklistEnum.checkListOptimizationControl) Then
					Return AnalysisSetup.Status.Defined
				Else
					Return AnalysisSetup.Status.Undefined
				End If
			Else
				Dim GroupStatus = AnalysisSetupSectionData(Group).Status(Section.ALL_SECTIONS_IN_GROUP)
				' Optional statuses are folded into Defined, so a group reports as Defined,
				' Undefined or a status passed through from its data object.
				If GroupStatus = AnalysisSetup.Status.OptionalDefault Or GroupStatus = AnalysisSetup.Status.OptionalUserDefined Then
					Return AnalysisSetup.Status.Defined
				Else
					Return GroupStatus
				End If
			End If
		End Function

		''' <summary>
		''' Returns the status of the section
		''' </summary>
		''' <param name="Section">The section to test</param>
		''' <returns>The current status</returns>
		''' <remarks></remarks>
		Friend Function Status(ByVal Section As AnalysisSetup.Section) As Status
			' Sections without a data class are resolved here from pipe and junction objects or
			' fixed values.
			If DoesAnalysisSetupSectionUseDataClass(Section) Then
				Return AnalysisSetupSectionData(Section).Status(Section)
			Else
				Select Case Section
					Case AnalysisSetup.Section.PipesJunctions
						Dim Defined As Boolean = True
						If MaxPipeIndex = 0 Or MaxJctIndex = 0 Then Defined = False
						For PipeNum = 1 To MaxPipeIndex
							If Not PipeObj(PipeNum).Defined Then Defined = False
						Next
						For JctNum = 1 To MaxJctIndex
							If Not JctObj(JctNum).Defined Then Defined = False
						Next
						If Defined Then
							Return AnalysisSetup.Status.Defined
						Else
							Return AnalysisSetup.Status.Undefined
						End If
					Case AnalysisSetup.Section.SizingSummary
						' The sizing summary is always reported as optional with defaults.
						Return AnalysisSetup.Status.OptionalDefault
					Case Else
						Return Status
				End Select
			End If
		End Function

		''' <summary>
		''' Returns whether all groups except the ANS group are defined.
		''' </summary>
		''' <returns>The current status</returns>
		''' <remarks></remarks>
		Friend Function AllDefinedExceptANS() As Boolean
			Dim ANSDefined As Boolean = True
			For Each AnalysisSection As Section In [Enum].GetValues(GetType(AnalysisSetup.Section))
				If IsAnalysisSetupSectionValidForApp(AnalysisSection) And DoesAnalysisSetupSectionUseDataClass(AnalysisSection) Then
					If AnalysisSetupSectionData(AnalysisSection).Status(Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.Defined And _
					   AnalysisSetupSectionData(AnalysisSection).Status(Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.OptionalDefault And _
					   AnalysisSetupSectionData(AnalysisSection).Status(Section.ALL_SECTIONS_IN_GROUP) <> AnalysisSetup.Status.OptionalUserDefined Then
						Return False
					End If
				ElseIf AnalysisSection = Section.SizingSummary Then
					ANSDefined = Status(Group.ANS) = AnalysisSetup.Status.Defined
				End If
			Next

			Return Not ANSDefined
		End Function

		''' <summary>
		''' Sets the checklist item status for the FORMMDI proerties
		''' </summary>
		''' <remarks></remarks>
		Friend Sub UpdateChecklistStatus()
			Try
				For CheckListEnumInt As Integer = 0 To [Enum].GetValues(GetType(GlobalDeclarations.ChecklistEnum)).Length - 1
					Dim AnalysisSetupGroup = GroupEnumFromChecklistEnum(CType(CheckListEnumInt, GlobalDeclarations.ChecklistEnum))
					' Checklist items with no group (-1) or whose group is not required to run are
					' skipped and keep their earlier checked state.
					If AnalysisSetupGroup < 0 OrElse Not DoesAnalysisSetupGroupRequireDefinedToRun(AnalysisSetupGroup) Then Continue For
					Dim GroupStatus As AnalysisSetup.Status = Me.Status(AnalysisSetupGroup)
					If CheckListEnumInt = GlobalDeclarations.ChecklistEnum.checkListDefinePipesJcts Then
						' The pipes and junctions item also needs Forces defined, and PFA when it
						' is enabled; each later check runs only while the status is not yet
						' Undefined, so the first Undefined result stands.
						If Not GroupStatus = AnalysisSetup.Status.Undefined Then GroupStatus = Me.Status(AnalysisSetup.Group.Forces)
					End If
					'Is PFA Defined? 
					If CheckListEnumInt = GlobalDeclarations.ChecklistEnum.checkListDefinePipesJcts And PFAEnabled Then
						If Not GroupStatus = AnalysisSetup.Status.Undefined Then GroupStatus = Me.Status(AnalysisSetup.Group.PFA)
					End If
					' Any status other than Undefined, including the optional ones, counts as
					' complete.
					FORMMDI.ChecklistComplete(CheckListEnumInt) = GroupStatus <> AnalysisSetup.Status.Undefined
				Next
			Catch ex As Exception
				' An error ends the loop, leaving the remaining items unchanged, but the checklist
				' is still redrawn below.
				WriteLog(ex)
			End Try

			FORMMDI.UpdateCheckList()
		End Sub

		''' <summary>
		''' Sets the checklist item status for the FORMMDI proerties for multiple fluids
		''' </summary>
		''' <remarks></remarks>
		Friend Function UpdateChecklistStatus_MultipleFluids() As Status
			' Skips the per-pipe check and reports Defined.
			If Not FORMMDI(ChecklistEnum.checkListSystemProperties) Then Return AnalysisSetup.Status.Defined 'Model has not been loaded in yet

			Dim PipeNumberFailures As New List(Of Integer)
			' Only multiple-fluid and constant-slurry models need a per-pipe check; every other
			' model is reported as Defined.
			If Not FluidData.LocalFluidData.VariableProperties = compVariableProperties.Multiple AndAlso _
				Not FluidData.LocalFluidData.VariableProperties = compVariableProperties.Constant_Slurry Then Return AnalysisSetup.Status.Defined

			For i As Integer = 1 To MaxPipeIndex
				' The fluid status is judged for whatever pipe LocalPipeObj holds, so it must be
				' set before each Status call; after the loop it is left on the last pipe.
				FluidData.LocalPipeObj = PipeObj(i)			'Initializes FluidData to new pipe
				Dim CurrentStatus = Status(AnalysisSetup.Group.FluidProperties)
				If CurrentStatus = AnalysisSetup.Status.Undefined Then
					' The flag is cleared on the first failure, but the loop goes on so every
					' failing pipe is listed.
					FORMMDI(ChecklistEnum.checkListSystemProperties) = False
					PipeNumberFailures.Add(PipeObj(i).Number)
				End If
			Next

			If Not FORMMDI(ChecklistEnum.checkListSystemProperties) Then
				' A model with any undefined pipe fluid is marked as not ready to run.
				FORMMDI.ModelReady = False

				Dim PFAMessage As String = ""
				For Each PipeFailure In PipeNumberFailures
					' Each failing pipe number goes on its own line.
					PFAMessage &= vbCrLf & PipeFailure
				Next

				Common_Mod.ShowMessage("The cannot be run because the following pipes have an undefined fluid: " & PFAMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
				Return AnalysisSetup.Status.Undefined
			End If

			Return AnalysisSetup.Status.Defined
		End Function

		''' <summary>
		''' Returns -1, cast to Group, for checklist items with no matching group; the caller tests
		''' for a value below zero.
		''' </summary>
		Private Function GroupEnumFromChecklistEnum(ByVal CheckListEnum As ChecklistEnum) As Group
			Select Case CheckListEnum
				Case ChecklistEnum.checkListSolutionControl : Return Group.SolutionControl
				Case ChecklistEnum.checkListSystemProperties : Return Group.FluidProperties
				Case ChecklistEnum.checkListSectionPipes : Return Group.Sectioning
				Case ChecklistEnum.checkListGSCSettings : Return Group.GSC
				Case ChecklistEnum.checkListCostSettings : Return Group.Cost
				Case ChecklistEnum.checkListDefinePipesJcts : Return Group.PipesJcts
				Case ChecklistEnum.checkListOptimizationControl : Return Group.ANS
				Case ChecklistEnum.checkListPFAParameters : Return Group.PFA
				Case ChecklistEnum.checkListTransientControl : Return Group.TransientControl
				Case Else : Return -1
			End Select
		End Function

		''' <summary>
		''' Calculate a reasonably accurate estimate of the file disk requirements
		''' </summary>
		''' <remarks></remarks>
		Friend Structure OutputFileEstimate
			Friend Size As String
			Friend Time As String
		End Structure


		''' <summary>
		''' Returns the estimated output size and run time as display strings. It also sets
		''' TotalComputations and TotalDiskWrites.
		''' </summary>
		Friend Function CalcOutputFileSize() As OutputFileEstimate
			Dim transients = TransientControlData.hl

			Dim itemp As Integer
			Dim ctemp As Integer
			Dim Ctime As Single
			Dim ttime As Double

			Dim DiskEstimate As Double

			Dim i1 As Integer
			Dim i2 As Integer
			Dim c1 As Integer
			Dim c2 As Integer
			Dim ANI As Integer
			Dim FudgeFactor As Single

			' Any run-time error below skips to the next statement, so the estimate goes on with
			' whatever values were set so far.
			On Error Resume Next

			' A friction model other than these three leaves FudgeFactor at 0, which drops the
			' computation term from the time estimate.
			If transients.TransientFrictionModel = transientFrictionModelEnum.FixedSteady Then
				FudgeFactor = 1.0
			Else
				If transients.TransientFrictionModel = transientFrictionModelEnum.TV_Simple Then
					FudgeFactor = 3.0
				ElseIf transients.TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
					FudgeFactor = 3.3
				End If
			End If

			ctemp = 0		'Number of variables to save for each section each time step
			ANI = SectioningData.TotalNumberOfSections()
			' With cavitation, 4 values per section per step and 18 static values are saved;
			' without it, 2 and 12.
			If transients.CavitationModel <> cavTypeEnum.NoCavitation Then
				ctemp = 4
				'Number of unique variables JCT.TM, JCT.T1M, JCT.P1 and JCT.P2 need
				'Total number of variables saved for each section = ctemp
				'Total number of variables saved for each jct = jtemp
				itemp = 18				'PIPE.Q1,PIPE.Q2,PIPE.GASM,PIPE.GASA,PIPE.TM,PIPE.P1M,PIPE.P2M,PIPE.RHO
			Else
				ctemp = 2		'PIPE.Q1,PIPE.Q2
				itemp = 12		'PIPE.RHO,PIPE.U1,PIPE.U2, PIPE.D1,PIPE.D2,PIPE.V1,PIPE.V2,PIPE.P1M,PIPE.P2M,TM,P1,P2
			End If
			' Settling slurry adds 3 values per section per step and 8 static values.
			If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
				ctemp += 3
				itemp += 8
			End If

			c1 = 0
			' In PFA use mode the static section count comes from the sectioning total; otherwise
			' it is counted from each pipe.
			If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
				c1 = ANI
			Else
				For i2 = 1 To MaxPipeIndex
					' Each pipe adds one more than its section count; for example, 10 pipes of 10
					' sections give c1 = 110.
					c1 += PipeObj(i2).NSections + 1
				Next
			End If
			i1 = transients.TotalTimeSteps

			If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
				' A decimation factor of zero or below is treated as saving every time step.
				If DecimationFactor = 0 Then
					' Each saved value takes 4 bytes. For example, ctemp 2, 100 sections and 1000
					' steps give 4 * 2 * 100 * 1000 = 800,000 bytes, before junction values are
					' added.
					DiskEstimate = 4.0 * ctemp * ANI * i1
					'Number of variables to save for entire analysis if no decimation
					DiskEstimate += 4.0 * SectioningData.TotalNumberOfJunctionParameters() * i1
					'Number of variables to save for entire analysis if no decimation
				ElseIf DecimationFactor > 0 Then
					DiskEstimate = 4.0 * ctemp * ANI * i1 / DecimationFactor
					'Number of variables to save for entire analysis if umpost = decimation factor
					DiskEstimate += 4.0 * SectioningData.TotalNumberOfJunctionParameters() * i1 / DecimationFactor
					'Number of variables to save for entire analysis if umpost = decimation factor
				Else
					DiskEstimate = 4.0 * ctemp * ANI * i1
					'Number of variables to save for entire analysis if no decimation
					DiskEstimate += 4.0 * SectioningData.TotalNumberOfJunctionParameters() * i1
					'Number of variables to save for entire analysis if no decimation
				End If
			Else
				' A frequency of 1, or one not above zero, saves every step; a larger value
				' divides the saved step count.
				If TransientControl.Frequency = 1 Then
					DiskEstimate = 4.0 * ctemp * ANI * i1
					'Number of variables to save for entire analysis if no decimation
					DiskEstimate += 4.0 * SectioningData.TotalNumberOfJunctionParameters() * i1
					'Number of variables to save for entire analysis if no decimation
				ElseIf TransientControl.Frequency > 0 Then
					DiskEstimate = 4.0 * ctemp * ANI * i1 / transients.Frequency
					'Number of variables to save for entire analysis if umpost = decimation factor
					DiskEstimate += 4.0 * SectioningData.TotalNumberOfJunctionParameters() * i1 / transients.Frequency
					'Number of variables to save for entire analysis if umpost = decimation factor
				Else
					DiskEstimate = 4.0 * ctemp * ANI * i1
					'Number of variables to save for entire analysis if no decimation
					DiskEstimate += 4.0 * SectioningData.TotalNumberOfJunctionParameters() * i1
					'Number of variables to save for entire analysis if no decimation
				End If
			End If
			'Add in static properties - 4 bytes per member, per section
			DiskEstimate += 4.0 * c1 * itemp
			'Number of variables to store for section
			'File storage required for basic file elements and pipe and junction definitions
			DiskEstimate += 52
			DiskEstimate += MaxPipeIndex * 196
			DiskEstimate += MaxJctIndex * 69
			DiskEstimate += MaxPipeIndex				'Junction Vec 1
			DiskEstimate += MaxJctIndex				'Junction vec 3
			DiskEstimate += 8 * MaxPipeIndex			'Length of Sectioning 
			DiskEstimate += 1 * MaxPipeIndex			'Pipe Type

			' Divides by 1000, not 1024, so kB and MB here are decimal units.
			DiskEstimate /= 1000			'Disk Estimate in kBytes
			' A negative total is shown as not available rather than as a size.
			If DiskEstimate < 0 Then
				CalcOutputFileSize.Size = "Not available"
			ElseIf DiskEstimate < 1000 Then
				CalcOutputFileSize.Size = CInt(DiskEstimate) & " kB"
			ElseIf DiskEstimate < 1000000.0 Then
				DiskEstimate /= 1000			'Disk Estimate in megabytes
				CalcOutputFileSize.Size = Format(DiskEstimate, "###.0") & " MB"
			Else
				DiskEstimate /= 1000			'Disk Estimate in megabytes
				CalcOutputFileSize.Size = CInt(DiskEstimate) & " MB"
			End If

			Read_INI_RuntimeEstimates()
			' When no earlier timings are stored, a fixed time per computation is used; otherwise
			' the stored timings are averaged.
			If NumberofTimePerComputation = 0 Then			'As determined in testing on machine
				Ctime = 0.00000627
			Else
				' This loop reuses i1 as its counter, so the time step count held in i1 is gone
				' after it; the lines below read TotalTimeSteps directly for that reason.
				For i1 = 1 To NumberofTimePerComputation
					'As determined on user's machine with previous runs
					Ctime += TimePerComputation(i1)
				Next
				Ctime /= NumberofTimePerComputation
			End If

			c2 = ANI
			' Both factors become Double before multiplying, so the product is not limited to
			' Integer range.
			TotalComputations = CDbl(c1) * CDbl(transients.TotalTimeSteps)
			TotalDiskWrites = CDbl(c2) * CDbl(transients.TotalTimeSteps) * ctemp + SectioningData.TotalNumberOfJunctionParameters() * CDbl(transients.TotalTimeSteps)

			If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
				' In PFA use mode the writes are integer-divided by the frequency, so any
				' fractional part is dropped; the other branch divides exactly.
				TotalDiskWrites \= CInteger(transients.Frequency, False)
			Else
				If Not transients.Frequency = 1 Then
					TotalDiskWrites /= transients.Frequency
				End If
			End If

			' Disk writes are weighted at 0.74 of a computation. For example, Ctime 6.27E-6 s,
			' 110,000 computations at FudgeFactor 1 and 200,000 writes give 0.690 + 0.928 = 1.62
			' seconds.
			ttime = Ctime * (TotalComputations * FudgeFactor) + 0.74 * Ctime * TotalDiskWrites
			' A zero or negative time is shown as not available.
			If ttime <= 0 Then
				CalcOutputFileSize.Time = "Not available"
			ElseIf ttime < 60 Then
				CalcOutputFileSize.Time = Format(ttime, "#0.00") & " seconds"
			ElseIf ttime < 3600 Then
				ttime *= Convert_From_seconds("minutes")
				CalcOutputFileSize.Time = Format(ttime, "#0.00") & " minutes"
			Else
				ttime *= Convert_From_seconds("hours")
				CalcOutputFileSize.Time = Format(ttime, "#####0.00") & " hours"
			End If

		End Function

	End Class

	''' <summary>
	''' Define a base class for all data classes
	''' </summary>
	''' <remarks></remarks>
	Friend MustInherit Class DataSection

		''' <summary>
		''' Constructor doesn't have to do much
		''' </summary>
		''' <remarks></remarks>
		Protected Sub New()
		End Sub

		''' <summary>
		''' Copy data from the other object into this object
		''' </summary>
		''' <param name="DataSection">The object to copy from</param>
		''' <remarks></remarks>
		Friend MustOverride Sub CopyMeFrom(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
		''' <summary>
		''' Are all the values stored in this object equivalent to the other object? 
		''' Note: This includes data that doesn't get stored in native impulse such as modules version
		''' </summary>
		''' <param name="DataSection"></param>
		''' <remarks>The other object to compare with this object</remarks>
		Friend MustOverride Function IsEquivalentTo(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
		''' <summary>
		''' Returns a stringbuilder with comma seperated differences in the form of: {section differences}{newline}{section differences}{newline}...
		''' </summary>
		''' <param name="DataSection">The other data object to compare with this object</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend MustOverride Function GetMyDifferencesListRelativeTo(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Text.StringBuilder
		''' <summary>
		''' Transfer data from this object into external objects - impulse string arrays, pipe objects, junction objects etc
		''' </summary>
		''' <param name="SubSection">The section that needs to be transfered</param>
		''' <remarks>Typically we need to send data between modules.  Ie, between Analysis Setup and Impulse</remarks>
		Friend MustOverride Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
		''' <summary>
		''' Is the data set defined? (If a sub class data object is used, then the entire data set is checked)
		''' </summary>
		''' <param name="SubSection">The subsection to check the status of (specify if the subsection isn't the entire sub class object)</param>
		''' <returns>The status</returns>
		''' <remarks></remarks>
		Friend MustOverride Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

		''' <summary>
		''' For the given input name and input values create a string that looks like:
		''' {InputName} changed from '{OldValue}' to '{NewValue}'
		''' </summary>
		''' <param name="InputName">The name of the input that changed</param>
		''' <param name="OldValue">The old value</param>
		''' <param name="NewValue">The new value</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend Shared Function GetDifferenceStringForInput(ByVal InputName As String, ByVal OldValue As String, ByVal NewValue As String) As String
			' For example, ("Tolerance", "0.1", "0.01") gives: Tolerance changed from '0.1' to
			' '0.01'
			Return InputName & " changed from '" & OldValue & "' to '" & NewValue & "'"
		End Function

	End Class

End Namespace

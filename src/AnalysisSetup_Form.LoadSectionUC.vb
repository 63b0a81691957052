' Swaps the section editor shown in the analysis setup form and copies its edits back into the
' working analysis data. LoadSectionUC empties PNL_SectionUCSpace and builds the user control for
' the chosen AnalysisSetup.Section around the matching part of WorkingAnalysisData. It then docks
' the control, derives the form's minimum size from the control's MinimumSize and sets the title.
' TransferDataFromUCToAnalysisSetupData runs the other way. It reads the section from an accordion
' element's Tag and casts the panel's first control to the class that section implies. It has the
' control move its entries into its own data object, then copies that object into
' WorkingAnalysisData with CopyMeFrom. Both methods expect the panel to hold one control, at index
' 0, whose class matches the section.
Option Explicit On
Option Strict On
Imports C1.Win.C1FlexGrid
Imports EGIS.ShapeFileLib
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Utils
Imports DevExpress.Spreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.Spreadsheet.Functions
Imports DevExpress.Data.Utils
Imports DevExpress.Utils.Text
Imports DevExpress.Utils.MVVM


Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    '========================================================================================================================================
    Private Sub LoadSectionUC(ByVal Section As AnalysisSetup.Section)
        '========================================================================================================================================
        PNL_SectionUCSpace.Visible = False

        ' Disposing a WinForms control also removes it from its parent's Controls collection.
        ' After this loop, the count check and Controls(0) further down see only what the Select
        ' Case adds, or nothing.
        For Each Obj As Control In PNL_SectionUCSpace.Controls
            Obj.Dispose()
        Next

        ' Each case builds the editor for one section and hands it the part of WorkingAnalysisData
        ' it edits. TransferDataFromUCToAnalysisSetupData later copies that control's data back.
        ' Cases with an empty body build no control and leave the panel empty.
        Select Case Section
            Case AnalysisSetup.Section.Modules
                Dim MyUC As New AS_ModulesUC(WorkingAnalysisData.ModulesData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                ' ActiveModulesChanged runs after Add and Dock, so the control already has its
                ' parent and final docking when it is called.
                MyUC.ActiveModulesChanged()

            Case AnalysisSetup.Section.Fluid
                Dim MyUC As New AS_Fluid_LiquidUC(WorkingAnalysisData.FluidData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                ' GlobalEdit is assigned before any Show call, so whichever Show method runs next
                ' already sees the form's current value.
                MyUC.GlobalEdit = GlobalEdit
                ' Pipe view takes precedence over group view, and both pass FormPipeObj. With
                ' neither flag set, the control shows system-wide data.
                If ViewingPipeProperties Then
                    MyUC.ShowPipeFluid(FormPipeObj)
                ElseIf ViewingGroupProperties Then
                    MyUC.ShowGroupFluid(FormPipeObj)
                Else
                    MyUC.ShowSystemData()
                End If

            Case AnalysisSetup.Section.ViscosityModel
                Dim MyUC As New AS_ViscosityModelUC(WorkingAnalysisData.FluidData)
                ' Unlike the fluid case, this control is filled before it is added to the panel.
                ' It has no group branch, so group viewing ends in ShowSystemData.
                If ViewingPipeProperties Then
                    MyUC.ShowPipeFluid(FormPipeObj)
                Else
                    MyUC.ShowSystemData()
                End If
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            ' VB Case blocks do not fall through. HeatTransfer builds nothing and leaves the panel
            ' empty; the heat transfer control is built only under MultipleFluids.
            Case AnalysisSetup.Section.HeatTransfer

            Case AnalysisSetup.Section.MultipleFluids
                Dim MyUC As New AS_HeatTransferUC(WorkingAnalysisData.FluidData)
                ' The heat transfer control also edits FluidData, the same object the fluid and
                ' viscosity sections use.
                MyUC.ShowSystemData()
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.LaminarNonNewtonianCorrections
                Dim MyUC As New AS_LaminarNewtonianCorrectionsUC(WorkingAnalysisData.FluidData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.SSL_SlurryModel
                Dim MyUC As New AS_SlurryModelUC(WorkingAnalysisData.FluidData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.SSL_CarrierFluid
                ' The slurry carrier fluid reuses the liquid fluid control over the same
                ' FluidData, but without a group branch.
                Dim MyUC As New AS_Fluid_LiquidUC(WorkingAnalysisData.FluidData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                MyUC.GlobalEdit = GlobalEdit
                If ViewingPipeProperties Then
                    MyUC.ShowPipeFluid(FormPipeObj)
                Else
                    MyUC.ShowSystemData()
                End If

            Case AnalysisSetup.Section.SSL_SolidsDefinition
                ' One control class serves both solids and slurry definition. The
                ' SlurryFormUsageEnum argument selects the mode, and the transfer step reads
                ' FluidData back from it in either mode.
                Dim MyUC As New AS_SSLSolidsSlurryDefUC(WorkingAnalysisData.FluidData, AS_SSLSolidsSlurryDefUC.SlurryFormUsageEnum.Solids)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                If ViewingPipeProperties Then
                    MyUC.ShowPipeFluid(FormPipeObj)
                Else
                    MyUC.ShowSystemData()
                End If

            Case AnalysisSetup.Section.SSL_SlurryDefinition
                Dim MyUC As New AS_SSLSolidsSlurryDefUC(WorkingAnalysisData.FluidData, AS_SSLSolidsSlurryDefUC.SlurryFormUsageEnum.SlurryDef)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                If ViewingPipeProperties Then
                    MyUC.ShowPipeFluid(FormPipeObj)
                Else
                    MyUC.ShowSystemData()
                End If

            Case AnalysisSetup.Section.PipesJunctions
                ' This control takes no analysis data, and its section has nothing to transfer
                ' back.
                Dim MyUC As New UndefinedObjects_UC
                MyUC.AnalysisSetupUsage = True
                PNL_SectionUCSpace.Controls.Add(MyUC)
                ' The close button is set to Never so it stays hidden while the control sits
                ' inside this form's panel.
                MyUC.BarBTN_Close.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                MyUC.Dock = DockStyle.Fill
                ' This MinimumSize is set before the sizing block below reads
                ' Controls(0).MinimumSize, so it drives the form's minimum. With a 250-pixel
                ' accordion, the width comes to 400 + 250 + 30 = 680, which is then raised to 850.
                MyUC.MinimumSize = New Size(400, 100)

            Case AnalysisSetup.Section.PipeSectioning
                ' The sectioning control gets both sectioning and transient control data, and the
                ' transfer step copies both back.
                Dim MyUC As New AS_SectioningUC(WorkingAnalysisData.SectioningData, WorkingAnalysisData.TransientControlData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                ' Sectioning, output stations, output junctions, duration, cavitation and
                ' transient friction refresh the file size estimate as soon as their control is
                ' shown. Checkpoint does not.
                UpdateFileSizeEstimation()

            Case AnalysisSetup.Section.OutputStations
                Dim MyUC As New AS_OutputStationsUC(WorkingAnalysisData.SectioningData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                UpdateFileSizeEstimation()

            Case AnalysisSetup.Section.OutputJunctions
                Dim MyUC As New AS_OutputJunctionsUC(WorkingAnalysisData.SectioningData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                UpdateFileSizeEstimation()

            Case AnalysisSetup.Section.SimulationDuration
                Dim MyUC As New AS_TransientDuration_ImpulseUC(WorkingAnalysisData.TransientControlData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                UpdateFileSizeEstimation()

            Case AnalysisSetup.Section.Cavitation
                Dim MyUC As New AS_CavitationUC(WorkingAnalysisData.TransientControlData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                UpdateFileSizeEstimation()

            Case AnalysisSetup.Section.TransientFriction
                Dim MyUC As New AS_TransientFrictionUC(WorkingAnalysisData.TransientControlData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill
                UpdateFileSizeEstimation()

            Case AnalysisSetup.Section.TransientCheckpoint
                Dim MyUC As New AS_TransientCheckpointUC(WorkingAnalysisData.TransientControlData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.PFA_PulseSetup
                ' Stop time and time units are read from the transient control data at the moment
                ' the control is built.
                Dim MyUC As New AS_PFAPulsationSetupUC(WorkingAnalysisData.PulsationData, WorkingAnalysisData.TransientControlData.hl.StopTime, WorkingAnalysisData.TransientControlData.hl.TimeUnits)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.PFA_PDPumpSettings
                Dim MyUC As New AS_PFAPDPumpSettingsUC(WorkingAnalysisData.PulsationData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.GSC_Variables

            Case AnalysisSetup.Section.GSC_Goals

            Case AnalysisSetup.Section.GSC_NumericalControls

            Case AnalysisSetup.Section.Forces
                ' Forces data is handed to its control here. The transfer step passes ViaTimer to
                ' it on the way back.
                Dim MyUC As New AS_ForcesUC(WorkingAnalysisData.ForcesData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.SolutionMethod

            Case AnalysisSetup.Section.Tolerance
                Dim MyUC As New AS_ToleranceUC(WorkingAnalysisData.SolutionControlData)
                ' CalledFromMenu is True only while no solution is in progress. The iterations
                ' control below gets the same value.
                MyUC.CalledFromMenu = Not SolutionInProgress
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.Iterations
                Dim MyUC As New AS_IterationsUC(WorkingAnalysisData.SolutionControlData)
                MyUC.CalledFromMenu = Not SolutionInProgress
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.PressureTemperatureLimits

            Case AnalysisSetup.Section.TransientSolverInitiation

            Case AnalysisSetup.Section.EnvironmentalProperties
                ' Environmental properties are edited on their own data object. Copying them back
                ' also refreshes fluid data and status indicators.
                Dim MyUC As New AS_EnvironmentalProperties_LiquidUC(WorkingAnalysisData.EnvironmentalPropertiesData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.CostSettings

            Case AnalysisSetup.Section.SizingSummary

            Case AnalysisSetup.Section.NFPA

            Case AnalysisSetup.Section.ArtificialTransientDetection
                ' Artificial transient detection, threading and advanced parameters all receive
                ' MiscData. The transfer step copies each back under its own section.
                Dim MyUC As New AS_ArtificialTransientUC(WorkingAnalysisData.MiscData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.Threading
                Dim MyUC As New AS_ThreadingUC(WorkingAnalysisData.MiscData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.HeatTransferSectioning

            Case AnalysisSetup.Section.AdvancedParameters
                Dim MyUC As New AS_AdvancedControls_ImpulseUC(WorkingAnalysisData.MiscData)
                PNL_SectionUCSpace.Controls.Add(MyUC)
                MyUC.Dock = DockStyle.Fill

            Case AnalysisSetup.Section.TransientSolverAdvancedParameters

        End Select

        ' Sections that build no control skip this block, so the form keeps the minimum size set
        ' by the previous section.
        If PNL_SectionUCSpace.Controls.Count > 0 Then
            With PNL_SectionUCSpace.Controls(0).MinimumSize
                ' Minimum width is the control's minimum width plus the accordion width plus 30.
                ' Minimum height is the control's minimum height plus the footer and title heights
                ' plus 45. For example, a 300 x 200 control with a 250 accordion, a 40 footer and
                ' a 30 title gives 580 x 315.
                Me.MinimumSize = New Size(.Width + Me.AccordionControl.Width + 30, .Height + PNL_Footer.Height + PNL_Title.Height + 30 + 15)
            End With
            ' Width has a floor of 850, which also covers controls left at a zero MinimumSize;
            ' height keeps its computed value. In the example above, 580 becomes 850 and the
            ' minimum ends at 850 x 315.
            If Me.MinimumSize.Width < 850 Then
                Me.MinimumSize = New Size(850, Me.MinimumSize.Height)
            End If
        End If
        LBL_Title.Text = GetAnalysisSetupSectionText(Section)
        ' Hiding the panel at the start and showing it here means the old control's removal and
        ' the new control's docking appear as one change, with the title already set.
        PNL_SectionUCSpace.Visible = True
    End Sub

    '========================================================================================================================================
    Private Function TransferDataFromUCToAnalysisSetupData(ByVal AccordionElement As DevExpress.XtraBars.Navigation.AccordionControlElement, Optional ByVal ViaTimer As Boolean = False) As Boolean
        '========================================================================================================================================

        If PNL_SectionUCSpace.Controls.Count = 0 Then Return True


        'need to trasfer items in section UC before destroying the section UC
        Select Case CType(AccordionElement.Tag, AnalysisSetup.Section)

            Case AnalysisSetup.Section.Modules
                ' The section comes from the element's Tag, not from the panel, so the element
                ' passed in must be the one whose control is loaded. CType to a different control
                ' class raises InvalidCastException rather than giving Nothing. The IsNot Nothing
                ' checks therefore only catch a null entry.
                Dim ModulesUC As AS_ModulesUC = CType(PNL_SectionUCSpace.Controls(0), AS_ModulesUC)
                If ModulesUC IsNot Nothing Then
                    ' Every transfer case uses the same two steps. The control first moves its
                    ' on-screen entries into its own data object, then CopyMeFrom copies that
                    ' object into WorkingAnalysisData.
                    ModulesUC.Transfer_ModulesData()
                    WorkingAnalysisData.ModulesData.CopyMeFrom(ModulesUC.ModulesData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.Fluid
                Dim Fluid_LiquidUC As AS_Fluid_LiquidUC = CType(PNL_SectionUCSpace.Controls(0), AS_Fluid_LiquidUC)
                Dim Error_BadEntry As Boolean
                If Fluid_LiquidUC IsNot Nothing Then
                    ' The control sets Error_BadEntry. On a bad entry the function returns False
                    ' before CopyMeFrom, so WorkingAnalysisData keeps its previous fluid values.
                    ' ViaTimer is passed through to the control unchanged.
                    Fluid_LiquidUC.TransferSystemData(Error_BadEntry, ViaTimer)
                    If Error_BadEntry Then Return False

                    WorkingAnalysisData.FluidData.CopyMeFrom(Fluid_LiquidUC.FluidData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.ViscosityModel
                Dim Viscosity_LiquidUC As AS_ViscosityModelUC = CType(PNL_SectionUCSpace.Controls(0), AS_ViscosityModelUC)
                Dim Error_BadEntry As Boolean
                If Viscosity_LiquidUC IsNot Nothing Then
                    Viscosity_LiquidUC.TransferSystemData(Error_BadEntry)
                    If Error_BadEntry Then Return False
                    ' The viscosity control exposes its data as ViscData, but it is copied into
                    ' the same FluidData the fluid section writes.
                    WorkingAnalysisData.FluidData.CopyMeFrom(Viscosity_LiquidUC.ViscData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.HeatTransfer

            Case AnalysisSetup.Section.MultipleFluids
                Dim Heat_TransferUC As AS_HeatTransferUC = CType(PNL_SectionUCSpace.Controls(0), AS_HeatTransferUC)
                Dim Error_BadEntry As Boolean
                If Heat_TransferUC IsNot Nothing Then
                    Heat_TransferUC.TransferSystemData(Error_BadEntry)
                    ' Heat transfer data is copied into FluidData as well, alongside fluid,
                    ' viscosity and slurry settings.
                    WorkingAnalysisData.FluidData.CopyMeFrom(Heat_TransferUC.HTData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.LaminarNonNewtonianCorrections
                Dim LaminarNewtonianCorrectionsUC As AS_LaminarNewtonianCorrectionsUC = CType(PNL_SectionUCSpace.Controls(0), AS_LaminarNewtonianCorrectionsUC)
                If LaminarNewtonianCorrectionsUC IsNot Nothing Then
                    ' This control's transfer method is TransferATKFInfo. Its result is read back
                    ' through NewtonianCorrectionData.
                    LaminarNewtonianCorrectionsUC.TransferATKFInfo()
                    WorkingAnalysisData.FluidData.CopyMeFrom(LaminarNewtonianCorrectionsUC.NewtonianCorrectionData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.SSL_SlurryModel
                Dim SlurryModelUC As AS_SlurryModelUC = CType(PNL_SectionUCSpace.Controls(0), AS_SlurryModelUC)
                If SlurryModelUC IsNot Nothing Then
                    SlurryModelUC.TransferSlurryMethodData()
                    WorkingAnalysisData.FluidData.CopyMeFrom(SlurryModelUC.SlurryMethodData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.SSL_CarrierFluid
                Dim Fluid_LiquidUC As AS_Fluid_LiquidUC = CType(PNL_SectionUCSpace.Controls(0), AS_Fluid_LiquidUC)
                Dim Error_BadEntry As Boolean
                If Fluid_LiquidUC IsNot Nothing Then
                    ' The carrier fluid follows the fluid case exactly: a bad entry returns False
                    ' before anything is copied.
                    Fluid_LiquidUC.TransferSystemData(Error_BadEntry, ViaTimer)
                    If Error_BadEntry Then Return False
                    WorkingAnalysisData.FluidData.CopyMeFrom(Fluid_LiquidUC.FluidData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.SSL_SolidsDefinition
                Dim SolidSlurryForm As AS_SSLSolidsSlurryDefUC = CType(PNL_SectionUCSpace.Controls(0), AS_SSLSolidsSlurryDefUC)
                Dim Error_BadEntry As Boolean
                If SolidSlurryForm IsNot Nothing Then
                    ' Solids and slurry definition share this control class and both copy into
                    ' FluidData. The two cases differ only in the mode the control was built with.
                    SolidSlurryForm.TransferSystemData(Error_BadEntry)
                    If Error_BadEntry Then Return False
                    WorkingAnalysisData.FluidData.CopyMeFrom(SolidSlurryForm.FluidData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.SSL_SlurryDefinition
                Dim SolidSlurryForm As AS_SSLSolidsSlurryDefUC = CType(PNL_SectionUCSpace.Controls(0), AS_SSLSolidsSlurryDefUC)
                Dim Error_BadEntry As Boolean
                If SolidSlurryForm IsNot Nothing Then
                    SolidSlurryForm.TransferSystemData(Error_BadEntry)
                    If Error_BadEntry Then Return False
                    WorkingAnalysisData.FluidData.CopyMeFrom(SolidSlurryForm.FluidData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.PipesJunctions

            Case AnalysisSetup.Section.PipeSectioning
                Dim Sectioning_UC As AS_SectioningUC = CType(PNL_SectionUCSpace.Controls(0), AS_SectioningUC)
                If Sectioning_UC IsNot Nothing Then
                    ' Sectioning can refuse in two places: the data transfer, and, only when the
                    ' call is not timer-driven, ClosingSectioning. Either returning False ends the
                    ' function before anything is copied.
                    If Not Sectioning_UC.Transfer_Sectioning_Data(ViaTimer) Then Return False
                    If Not ViaTimer Then
                        If Not Sectioning_UC.ClosingSectioning() Then Return False
                    End If
                    ' Both objects the control was built with are copied back, sectioning data
                    ' first and then transient control data.
                    WorkingAnalysisData.SectioningData.CopyMeFrom(Sectioning_UC.SectioningData_, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                    WorkingAnalysisData.TransientControlData.CopyMeFrom(Sectioning_UC.TransientData_, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.OutputStations
                Dim OutputStations_UC As AS_OutputStationsUC = CType(PNL_SectionUCSpace.Controls(0), AS_OutputStationsUC)
                If OutputStations_UC IsNot Nothing Then
                    OutputStations_UC.TransferData()
                    ' Output stations and output junctions both copy into SectioningData, the same
                    ' object the sectioning section fills.
                    WorkingAnalysisData.SectioningData.CopyMeFrom(OutputStations_UC.OutStationData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.OutputJunctions
                Dim OutputJunctions_UC As AS_OutputJunctionsUC = CType(PNL_SectionUCSpace.Controls(0), AS_OutputJunctionsUC)
                If OutputJunctions_UC IsNot Nothing Then
                    OutputJunctions_UC.TransferData()
                    WorkingAnalysisData.SectioningData.CopyMeFrom(OutputJunctions_UC.OutJctData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.SimulationDuration
                Dim Transient_Duration_UC As AS_TransientDuration_ImpulseUC = CType(PNL_SectionUCSpace.Controls(0), AS_TransientDuration_ImpulseUC)
                If Transient_Duration_UC IsNot Nothing Then
                    Transient_Duration_UC.TransferData()
                    ' Duration, cavitation, transient friction and checkpoint all copy into
                    ' TransientControlData.
                    WorkingAnalysisData.TransientControlData.CopyMeFrom(Transient_Duration_UC.TransientDurationData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.Cavitation
                Dim Cavitation_UC As AS_CavitationUC = CType(PNL_SectionUCSpace.Controls(0), AS_CavitationUC)
                If Cavitation_UC IsNot Nothing Then
                    Cavitation_UC.TransferData()
                    WorkingAnalysisData.TransientControlData.CopyMeFrom(Cavitation_UC.CavitationData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.TransientFriction
                Dim Transient_TransientFrictionUC As AS_TransientFrictionUC = CType(PNL_SectionUCSpace.Controls(0), AS_TransientFrictionUC)
                If Transient_TransientFrictionUC IsNot Nothing Then
                    Transient_TransientFrictionUC.TransferData()
                    WorkingAnalysisData.TransientControlData.CopyMeFrom(Transient_TransientFrictionUC.TransientFrictionData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.TransientCheckpoint
                Dim Transient_TransientCheckpointUC As AS_TransientCheckpointUC = CType(PNL_SectionUCSpace.Controls(0), AS_TransientCheckpointUC)
                If Transient_TransientCheckpointUC IsNot Nothing Then
                    Transient_TransientCheckpointUC.TransferData()
                    WorkingAnalysisData.TransientControlData.CopyMeFrom(Transient_TransientCheckpointUC.CheckpointData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.PFA_PulseSetup
                Dim PulsationSetup_UC As AS_PFAPulsationSetupUC = CType(PNL_SectionUCSpace.Controls(0), AS_PFAPulsationSetupUC)
                If PulsationSetup_UC IsNot Nothing Then
                    PulsationSetup_UC.TransferData()
                    WorkingAnalysisData.PulsationData.CopyMeFrom(PulsationSetup_UC.PFAData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                    ' After the copy, the working pulsation data is compared with the control's
                    ' InitialPFAData. Only when they differ is sectioning forced to redo and
                    ' pushed to external objects, so leaving the section unchanged causes no
                    ' resectioning.
                    If Not WorkingAnalysisData.PulsationData.IsEquivalentTo(PulsationSetup_UC.InitialPFAData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then
                        WorkingAnalysisData.SectioningData.ForceResection()
                        WorkingAnalysisData.SectioningData.TransferDataToExternalObjects(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                    End If
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.PFA_PDPumpSettings
                Dim PulsationSetup_UC As AS_PFAPDPumpSettingsUC = CType(PNL_SectionUCSpace.Controls(0), AS_PFAPDPumpSettingsUC)
                If PulsationSetup_UC IsNot Nothing Then
                    PulsationSetup_UC.TransferData()
                    WorkingAnalysisData.PulsationData.CopyMeFrom(PulsationSetup_UC.PFAData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                    ' PD pump settings use the same change check as pulse setup, so any change
                    ' here also forces resectioning.
                    If Not WorkingAnalysisData.PulsationData.IsEquivalentTo(PulsationSetup_UC.InitialPFAData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) Then
                        WorkingAnalysisData.SectioningData.ForceResection()
                        WorkingAnalysisData.SectioningData.TransferDataToExternalObjects(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                    End If
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.GSC_Variables
                'no section Data tp transer

            Case AnalysisSetup.Section.GSC_Goals
                'no section Data tp transer

            Case AnalysisSetup.Section.GSC_NumericalControls
                'no section Data tp transer

            Case AnalysisSetup.Section.Forces
                Dim Forces_UC As AS_ForcesUC = CType(PNL_SectionUCSpace.Controls(0), AS_ForcesUC)
                If Forces_UC IsNot Nothing Then
                    ' Forces is the only transfer outside the fluid and sectioning cases that
                    ' receives ViaTimer.
                    Forces_UC.TransferData(ViaTimer)
                    WorkingAnalysisData.ForcesData.CopyMeFrom(Forces_UC.ForcesData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.SolutionMethod
                'no section Data tp transer

            Case AnalysisSetup.Section.Tolerance
                Dim Tolerance_UC As AS_ToleranceUC = CType(PNL_SectionUCSpace.Controls(0), AS_ToleranceUC)
                If Tolerance_UC IsNot Nothing Then
                    ' Tolerance transfers only its Tolerance block of the solution control data,
                    ' while Iterations below transfers All blocks.
                    Tolerance_UC.TransferSolutionData(AS_ToleranceUC.SolutionControlDataBlock.Tolerance)
                    WorkingAnalysisData.SolutionControlData.CopyMeFrom(Tolerance_UC.ToleranceData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.Iterations
                Dim Iterations_UC As AS_IterationsUC = CType(PNL_SectionUCSpace.Controls(0), AS_IterationsUC)
                If Iterations_UC IsNot Nothing Then
                    Iterations_UC.TransferSolutionData(AS_IterationsUC.SolutionControlDataBlock.All)
                    WorkingAnalysisData.SolutionControlData.CopyMeFrom(Iterations_UC.IterationData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.PressureTemperatureLimits
                'no section Data tp transer

            Case AnalysisSetup.Section.TransientSolverInitiation
                'no section Data tp transer

            Case AnalysisSetup.Section.EnvironmentalProperties
                Dim Environmental_UC As AS_EnvironmentalProperties_LiquidUC = CType(PNL_SectionUCSpace.Controls(0), AS_EnvironmentalProperties_LiquidUC)
                If Environmental_UC IsNot Nothing Then
                    Environmental_UC.TransferEnvironmentalData()
                    ' Environmental properties are copied first. FluidData is then resynced, and
                    ' the fluid group and section status indicators are refreshed.
                    WorkingAnalysisData.EnvironmentalPropertiesData.CopyMeFrom(Environmental_UC.EnvironmentalPropData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                    WorkingAnalysisData.FluidData.SyncInternalData()
                    UpdateGroupStatus(Me.GRP_FluidProperties)
                    ' When slurry modules access is settling, the slurry carrier section's status
                    ' is refreshed; otherwise the plain fluid section's status is.
                    UpdateSectionStatus(If(FORMMDI.SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling, Me.ACC_SlurryCarrier, Me.ACC_Fluid))
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.CostSettings
                'no section Data tp transer

            Case AnalysisSetup.Section.SizingSummary
                'no section Data tp transer

            Case AnalysisSetup.Section.NFPA
                'no section Data to transer

            Case AnalysisSetup.Section.ArtificialTransientDetection
                Dim ArtificialTransient_UC As AS_ArtificialTransientUC = CType(PNL_SectionUCSpace.Controls(0), AS_ArtificialTransientUC)
                If ArtificialTransient_UC IsNot Nothing Then
                    ArtificialTransient_UC.TransferData()
                    ' The three MiscData sections pass their own section to CopyMeFrom rather than
                    ' ALL_SECTIONS_IN_GROUP, since all three controls are built over MiscData.
                    WorkingAnalysisData.MiscData.CopyMeFrom(ArtificialTransient_UC.ArtificialTransientData, AnalysisSetup.Section.ArtificialTransientDetection)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.Threading
                Dim Threading_UC As AS_ThreadingUC = CType(PNL_SectionUCSpace.Controls(0), AS_ThreadingUC)
                If Threading_UC IsNot Nothing Then
                    Threading_UC.TransferData()
                    WorkingAnalysisData.MiscData.CopyMeFrom(Threading_UC.ThreadingData, AnalysisSetup.Section.Threading)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.HeatTransferSectioning
                'no section Data tp transer

            Case AnalysisSetup.Section.AdvancedParameters
                Dim AdvancedControls_UC As AS_AdvancedControls_ImpulseUC = CType(PNL_SectionUCSpace.Controls(0), AS_AdvancedControls_ImpulseUC)
                If AdvancedControls_UC IsNot Nothing Then
                    AdvancedControls_UC.TransferData()
                    WorkingAnalysisData.MiscData.CopyMeFrom(AdvancedControls_UC.AdvancedControlsData, AnalysisSetup.Section.AdvancedParameters)
                    ' After its own section is copied, advanced parameters push all of MiscData to
                    ' external objects.
                    WorkingAnalysisData.MiscData.TransferDataToExternalObjects(AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
                Else
                    Return False
                End If

            Case AnalysisSetup.Section.TransientSolverAdvancedParameters
                'no section Data tp transer

        End Select

        ' This line is reached for sections with nothing to transfer and for every transfer that
        ' went through, since each failure path has already returned False.
        Return True

    End Function

End Class

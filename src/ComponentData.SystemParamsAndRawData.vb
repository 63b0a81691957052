' Holds a structure of system-wide fluid, environment and correction settings, and the module
' routines that work on the shared junction array JctObj, the pipe array PipeObj, RawDataManager
' and ScenarioMgr. CheckRawData turns an edited raw-data set, its reference counts and, when
' needed, a user dialog into an OverwriteOption code for the caller. The three Clear_ routines
' reset junction and pipe loss data tied to one loss method. SetRawDataReferences registers
' junction and pump-configuration data files with RawDataManager, and AreAllObjDefined checks the
' model before use. With Option Compare Text, string tests such as the ones against "None" ignore
' case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports CodeBase.CommonEnumerations
Imports CodeBase.ErrColl
Imports CodeBase.GlobalDeclarations
Imports CodeBase.DialogsAndPrompts
Partial Module ComponentData
    Partial Public Structure SystemProperties
        Dim Density As Single
        Dim DensityUnits As String
        Dim Viscosity As Single
        Dim ViscosityUnits As String
        Dim BulkModulus As Single
        Dim BulkModulusUnits As String
        Dim Temperature As Single
        Dim TemperatureUnits As String
        Dim Pressure As Single
        Dim PressureUnits As String
        '**********Ambient Pressure
        Dim PAmbientPSIA As Single
        Dim AmbientPressure As Single
        Dim AmbientPressureUnits As String
        Dim VaporPressure As Single
        Dim VaporPressureUnits As String
        '*************************
        Dim Gravity As Single
        Dim VariableProperties As Integer
        Dim ConstantDensity As Integer
        Dim HeatXferAvailable As Integer
        Dim SlurryType As slrSlurryTypeEnum
        Dim SlurryCalcMethod As slurrycalcEnum
        Dim ReTransLam As Single
        Dim ReTransTurb As Single
        Dim FractionUnitsType As Integer
        Dim InterpolationAccuracy As Integer
        Dim DatabaseSource As Integer
        Dim NumberOfProjectFluids As Integer
        ''' <summary>
        ''' Declared without bounds, so in a new structure instance this array is Nothing until
        ''' something sizes it.
        ''' </summary>
        Dim ProjectFluid() As Fluid
        '*********************************************
        Dim AmbientPressureVariation As AmbientPressureVariationEnum
        Dim AmbientPressureTable As RawDataSet
        Dim AmbientPressSubZeroDensity As Single
        Dim AmbientPressSubZeroDensityUnits As String
        Dim AmbientPressSubZeroDenity_Lbm_p_ft3 As Single
        '*********************************************
        Dim StateModel As StateModelEnum
        Dim EnthalpyModel As EnthalpyModelEnum
        Dim GammaAccuracy As Integer
        Dim SonicSpeedAccuracy As Integer
        Dim GammaSource As Integer
        Dim GammaUser As Single
        Dim CompressibilityFactorUser As Single
        Dim AccelerationSource As Integer
        Dim STPTemperature As Single
        Dim STPTemperatureUnits As String
        Dim STPPressure As Single
        Dim STPPressureUnits As String
        Dim ViscosityData As ViscosityModel
        Dim SyBinghamSolver As Single
        Dim RcBinghamSolver As Single
        Dim KPowerLawSolver As Single
        Dim nPowerLawSolver As Single
        Dim KHerschelBulkleySolver As Single
        Dim nHerschelBulkleySolver As Single
        Dim SyHerschelBulkleySolver As Single
        '*********************************************
        Dim KCorrectForNonnewtonian As Integer
        Dim KCorrectForNonnewtonianMethod As kcorrectTypeEnum
        Dim KCorrectForNonnewtonianApplied As Boolean
        Dim KCorrectForNonnewtonianJctsUsed As Integer
        Dim UseATKFInTurbulent As Boolean
        Dim ATKFMethod As ATKFMethodEnum
        Dim AltLossFactorMethod_DEAD As alternateLossMethodEnum
        '*********************************************
        Dim ChempakPhase As Integer
        Dim VariableGExists As Integer
        Dim VariableGTable As RawDataSet
        Dim StartIndex As Integer
        '**********************************************

        Friend Function GetSysPropParamDictionary() As Dictionary(Of Integer, String)
            Dim Value As New Dictionary(Of Integer, String)
            ' Errors are trapped only when EXE_Mode is set. Otherwise a runtime error propagates
            ' to the caller.
            If EXE_Mode Then On Error GoTo ErrHandler
            With Value
                .Add(1, "Fluid Name")
                .Add(2, "Fluid Library")
                .Add(5, "Fluid Properties")
                .Add(7, "Viscosity Model")
                If SSLEnabled Then
                    .Add(12, "Solids Definition")
                    .Add(13, "Slurry Definition")
                End If
                .Add(10, "Laminar and Non-Newtonian Corrections")
                .Add(11, "Corrections Applied")
            End With
            Return Value
' After ProcessError, execution runs to End Function without a Return, so the caller gets Nothing
' instead of a dictionary.
ErrHandler:
            Call ProcessError()
        End Function
        ''' <summary>
        ''' Uses keys 8 and 9, which GetSysPropParamDictionary never adds, so entries from the two
        ''' maps cannot collide on key.
        ''' </summary>
        Friend Function GetEnvironmentalPropertiesParamDictionary() As Dictionary(Of Integer, String)
            Dim Value As New Dictionary(Of Integer, String)
            If EXE_Mode Then On Error GoTo ErrHandler
            With Value
                .Add(8, "Atmospheric Pressure, STP")
                .Add(9, "Transition Reynolds Numbers")
            End With
            Return Value
ErrHandler:
            Call ProcessError()
        End Function
    End Structure
    '****************************************************************
    '****************************************************************
    '*****************************************************************
    Friend Sub CheckRawData(ByRef TempRawDataObj As RawDataSet, ByVal MessageString As String, ByRef OverwriteOption As Integer, ByRef ObjTag As Integer)

        'Declarations
        Dim OldScenario As Integer
        Dim OldRefCount As Integer
        Dim NumRefObjs As Integer
        Dim CheckRefs As Boolean
        Dim PromptString As String
        Dim OptionForm As General_RadioButtons_Form
        Dim ButtonChosen As DialogResult
        Dim MixedReferencedKey As Boolean

        'On Error
        If EXE_Mode Then On Error GoTo ErrHandler

        'Initialize
        OverwriteOption = 0

        ' A TempObjIndex of 0 means the set has no entry in RawDataManager. The result is 1 only
        ' if the set holds data points; an empty set leaves 0.
        If TempRawDataObj.TempObjIndex = 0 Then

            If TempRawDataObj.NumDataPoints > 0 Then
                OverwriteOption = 1
            End If

        Else

            'If something has changed, then decide how to proceed
            If RawDataManager(TempRawDataObj.TempObjIndex).HasDataChanged(TempRawDataObj) Then

                'Default
                CheckRefs = True

                ' CheckRefs stays True unless both a RefKey and a positive ObjTag are given. In
                ' that case it takes the result of IsObjectReferenced for that key and tag.
                If Not EmptyString(TempRawDataObj.RefKey) And ObjTag > 0 Then
                    CheckRefs = RawDataManager.IsObjectReferenced(TempRawDataObj.RefKey, ObjTag)
                End If

                ' With a single referencing object, or none, the result is 2 as long as CheckRefs
                ' holds.
                If (RawDataManager(TempRawDataObj.TempObjIndex).NumRefObjects = 1) And CheckRefs Then
                    OverwriteOption = 2

                ElseIf (RawDataManager(TempRawDataObj.TempObjIndex).NumRefObjects = 0) And CheckRefs Then ' should never happen but just in case

                    OverwriteOption = 2

                Else

                    ' With several references in total, the count from the current scenario
                    ' decides. For example, three references with only one in the current scenario
                    ' give 1. If the object is not itself a referencer (CheckRefs False), the
                    ' result is also 1. Otherwise the ObjTag test below applies.
                    If RawDataManager(TempRawDataObj.TempObjIndex).NumRefObjsFromScenario(ScenarioMgr.CurrentNumber) = 1 And CheckRefs Then

                        OverwriteOption = 1

                    ElseIf Not CheckRefs Then

                        OverwriteOption = 1

                    Else

                        ' A zero ObjTag never opens the dialog and always yields 1.
                        If ObjTag = 0 Then
                            OverwriteOption = 1
                        Else
                            'Ask the user what they would like to do
                            OptionForm = New General_RadioButtons_Form

                            With OptionForm
                                .Text = "Raw Data Change Options"

                                PromptString = "More than one object is using this " & MessageString & "."
                                ' The scenario note is added only when more than one scenario
                                ' exists.
                                If ScenarioMgr.NumScenarios > 1 Then
                                    PromptString &= " Any changes made will affect the current scenario and any children but not ancestors."
                                End If
                                .LBL_GeneralOptions.Text = PromptString

                                .NumOptions = 3
                                .OPT_GeneralOptions_Option1.Text = "Update This One Only"
                                .OPT_GeneralOptions_Option2.Text = "Update Each One Using This New Data"
                                .OPT_GeneralOptions_Option3.Text = "Don't Update Anything, Return To The Properties Window"
                                .OPT_GeneralOptions_Option1.Checked = True
                                .ArrangeForm(False)
                                .HelpID = 69
                                ButtonChosen = .ShowDialog()
                            End With

                            'Update any usable references if user desires
                            If ButtonChosen = DialogResult.OK And OptionForm.OptChosen <> 2 Then
                                Select Case OptionForm.OptChosen
                                    Case 0
                                        OverwriteOption = 1
                                    Case 1
                                        OverwriteOption = 3
                                    Case Else
                                End Select
                            Else
                                OverwriteOption = -1
                            End If
                            ' Disposed only after OptChosen has been read.
                            OptionForm.Dispose()

                        End If
                    End If
                End If
            Else
                ' When nothing changed, the result is 1 only if no object references the stored
                ' entry. Otherwise it stays 0.
                If RawDataManager(TempRawDataObj.TempObjIndex).NumRefObjects = 0 Then
                    OverwriteOption = 1
                End If
            End If
        End If

        Exit Sub
ErrHandler:
        Call ProcessError()
    End Sub

    ''' <summary>
    ''' Returns Object but never assigns a result, so callers receive Nothing. Every junction is
    ''' visited, then every pipe.
    ''' </summary>
    Friend Function Clear_EquivLength_From_Scenario() As Object
        'Find any existing valves and elbows with SimSuite calculated EqivLength, and make them user entered and undefined
        'Clear all the existing pipe information that comes from the equiv lengths
        Dim JN As Integer
        Dim PN As Integer
        Dim ErrNum As Integer
        Dim JC As JunctionCommon
        Dim idx As Integer
        Dim ThisPipe As Pipe_Cls

        For JN = 1 To MaxJctIndex
            JC = JctObj(JN)
            If JC.JctType = CodeBase.CommonEnumerations.JunctionType.Valve Then
                If JC.JValve.ValveSource = CodeBase.GlobalDeclarations.valveSourceEnum.valveSourceEquivLength Then
                    JC.JValve.ValveSource = CodeBase.GlobalDeclarations.valveSourceEnum.valveSourceUser
                    JC.JValve.LossValueUser = -1.0
                    ' Junction definition is re-checked right after the source change, so the
                    ' check sees the new source and loss value.
                    ErrNum = JC.IsJctDefined(False, True)
                End If
            ElseIf JC.JctType = CodeBase.CommonEnumerations.JunctionType.Elbow Then
                If JC.JElbow.ElbowType = CodeBase.CommonEnumerations.ElbowType.EquivLength Then
                    JC.JElbow.ElbowType = CodeBase.CommonEnumerations.ElbowType.FromTable
                    JC.JElbow.LossValueUser = -1.0
                    ErrNum = JC.IsJctDefined(False, True)
                End If
            End If
        Next JN
        For PN = 1 To MaxPipeIndex
            ThisPipe = PipeObj(PN)
            ThisPipe.PipeTotalEquivLengthFeet = 0.0#
            ThisPipe.NumberOfEquivLengthTypes = 0
            ' All eight table-quantity slots (0 to 7) are zeroed, together with the total length
            ' and type count above.
            For idx = 0 To 7
                ThisPipe.PipeEquivLengthTableQuantities(idx) = 0.0#
            Next idx
        Next PN
    End Function

    ''' <summary>
    ''' Follows the same junction pass as Clear_EquivLength_From_Scenario, but matches the Darby 3K
    ''' source. It then removes matching additional losses from every pipe. Like the other Clear_
    ''' routines, it returns Nothing.
    ''' </summary>
    Friend Function Clear_Darby3K_From_Scenario() As Object
        'Find existing valves and elbows with Darby 3K calculated loss values and make them user entered and undefined
        'Remove any Darby 3K additional losses from the pipes
        Dim JN As Integer
        Dim ErrNum As Integer
        Dim JC As JunctionCommon
        Dim PN As Integer
        Dim I As Integer
        Dim L As Integer
        Dim ThisPipe As Pipe_Cls

        For JN = 1 To MaxJctIndex
            JC = JctObj(JN)
            If JC.JctType = JunctionType.Valve Then
                If JC.JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                    JC.JValve.ValveSource = valveSourceEnum.valveSourceUser
                    JC.JValve.LossValueUser = -1.0
                    ErrNum = JC.IsJctDefined(False, True)
                End If
            ElseIf JC.JctType = JunctionType.Elbow Then
                If JC.JElbow.ElbowType = ElbowType.Darby Then
                    JC.JElbow.ElbowType = ElbowType.FromTable
                    JC.JElbow.LossValueUser = -1.0
                    ErrNum = JC.IsJctDefined(False, True)
                End If
            End If
        Next JN
        For PN = 1 To MaxPipeIndex
            ThisPipe = PipeObj(PN)
            For I = 1 To ThisPipe.AddLossObj.NumAddLosses
                L = ThisPipe.AddLossObj.LossIndex(I)
                ' A LossIndex of 0 is skipped, because only positive indexes are looked up in
                ' AddLossMgr.
                If L > 0 Then
                    If AddLossMgr.AddLossItem(L).Source = FittingLossItem.addlossSourceEnum.addlossSourceDarby3K Then
                        ThisPipe.AddLossObj.RemoveLoss(I)
                        ' The display string is rebuilt after each removal, so it matches the
                        ' losses still attached to the pipe.
                        ThisPipe.PipeLossString = ThisPipe.AddLossObj.BuildLossString
                    End If
                End If
            Next I
        Next PN
    End Function

    ''' <summary>
    ''' Unlike the other two Clear_ routines, this one filters nothing. Every pipe loses its loss
    ''' total, loss string and all additional losses, and junctions are left unchanged.
    ''' </summary>
    Friend Function Clear_Traditional_1K_From_Scenario() As Object
        Dim PN As Integer

        For PN = 1 To MaxPipeIndex
            PipeObj(PN).Losses = 0.0#
            PipeObj(PN).PipeLossString = ""
            PipeObj(PN).AddLossObj.ClearAllAddLosses
        Next PN
    End Function

    '-------------------------------------------------------------------------------
    ' Procedure   : LoadModuleStartDefaults
    ' Description : Initialize globally neccesary variables
    Friend Sub LoadModuleStartDefaults()
        ' Four states start as NotValid, while the SSL and PFA states start as Unknown.
        GSCTotkenState = CodeBase.GlobalDeclarations.copyproStateEnum.copyproStateNotValid
        XTSTotkenState = CodeBase.GlobalDeclarations.copyproStateEnum.copyproStateNotValid
        SSLTotkenState = CodeBase.GlobalDeclarations.copyproStateEnum.copyproStateUnknown
        PFATotkenState = CodeBase.GlobalDeclarations.copyproStateEnum.copyproStateUnknown
        APSTotkenState = CodeBase.GlobalDeclarations.copyproStateEnum.copyproStateNotValid
        ANSTotkenState = CodeBase.GlobalDeclarations.copyproStateEnum.copyproStateNotValid
    End Sub
    ''' <summary>
    ''' Calls Initialize on the four global settings objects in the order written.
    ''' </summary>
    Public Sub Initialize()
        OutputData.Initialize()
        ParameterData.Initialize()
        WorkspacePref.Initialize()
        AddLossDefs.Initialize()
    End Sub
    Friend Sub SetGuideColorDefaults(ByRef LocalGuideSettings As GuideSettingsStruct)
        With LocalGuideSettings
            .DirectionBubbleBackColor = Color.FromArgb(0, 102, 67)
            .DirectionBubbleTextColor = Color.White
            .DirectionBubbleArrowColor = Color.FromArgb(255, 246, 0)
            .GuideFirstLevelTileBackColor = Color.FromArgb(222, 235, 247)
            ' The last two tile colors come from SystemColors, so they follow the user's Windows
            ' color scheme. The others are fixed RGB values.
            .GuideSecondLevelTileBackColor = SystemColors.Info
            .GuideThridLevelTileBackColor = SystemColors.GradientInactiveCaption
        End With
    End Sub
    ''' <summary>
    ''' Only raises the table data-point limit. A larger value resizes the grid, updates GeneralPref
    ''' and writes the setting to the INI file. A smaller value is refused with a message, and an
    ''' equal value does nothing.
    ''' </summary>
    Friend Sub ChangeMaxAllowedDataPoints(ByRef grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal ThisForm As Form)

        Dim NumPointsToAdd As Integer
        Dim NewMaxDataPoints As Integer
        Dim Button_Chosen As DialogResult

        Dim Placement As Integer
        Dim TextCell As C1.Win.C1FlexGrid.CellStyle
        Dim PromptText As String
        Dim NewStr As String
        Dim DischargeStr As String
        Dim LoadButtonAccessible As Boolean
        Dim OptionForm As General_Textbox_Form
        Dim ReturnVal As Integer
        Dim I As Integer
        Dim nRowOfInterest As Integer
        Dim SectionName As String
        Dim FieldName As String
        Dim FieldStatus As String
        Dim Item As ListViewItem
        Dim Temp1 As Integer
        Dim Temp2 As Single

        OptionForm = New General_Textbox_Form

        'Set Up Label and Text Box
        With OptionForm
            ' The text box is prefilled with the current limit only when that limit is at least
            ' 50. Otherwise it shows 100.
            If GeneralPref.MaxDataPointsInTables >= 50 Then
                .TXT_Name.Text = GeneralPref.MaxDataPointsInTables.ToString
            Else
                .TXT_Name.Text = "100"
            End If
            .Text = "Change Maximum Allowed Data Points"
            .LBL_Header.Text = "Maximum Data Points (current = " & GeneralPref.MaxDataPointsInTables.ToString() & "):"
            .OnlyNumericData = True
            .OnlyPositiveNoneZero = True
        End With

        'Prompt the user for the name
        OptionForm.ShowDialog(ThisForm)

        'Check Return Value
        If OptionForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
            If Not String.IsNullOrEmpty(OptionForm.TXT_Name.Text) Then
                NewMaxDataPoints = CommonNumbers.CInteger(OptionForm.TXT_Name.Text, False)
                If (NewMaxDataPoints > GeneralPref.MaxDataPointsInTables) Then
                    ' The count is the grid rows beyond the current limit. For example, 101 rows
                    ' with a limit of 100 gives 1 (and Temp1 gives 100). A new limit of 200 then
                    ' passes 200 and 1 to ResetMaxGridRowsOnDataLoad.
                    NumPointsToAdd = grd.Rows - GeneralPref.MaxDataPointsInTables
                    Temp1 = grd.Rows - NumPointsToAdd
                    ResetMaxGridRowsOnDataLoad(grd, NewMaxDataPoints, NumPointsToAdd, False)
                    GeneralPref.MaxDataPointsInTables = NewMaxDataPoints
                    ' Persisted with the Win32 WritePrivateProfileString call under section
                    ' "General Preferences", key MaxDataPointsInTables, so the new limit survives
                    ' a restart.
                    ReturnVal = WritePrivateProfileString("General Preferences", "MaxDataPointsInTables", CStr(NewMaxDataPoints), INI_FileName)
                ElseIf NewMaxDataPoints < GeneralPref.MaxDataPointsInTables Then
                    PromptText = "The number of allowed data points cannot be reduced at this point. Please select User Options on the Tools menu and then select Other under the General category."
                    ShowMessage(PromptText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                End If
            End If
        End If
        OptionForm.Dispose()


    End Sub

    ''' <summary>
    ''' A JctIndex of 0 processes every junction and first clears all references for the current
    ''' scenario. Any other index adds references for that one junction only, without clearing its
    ''' earlier ones.
    ''' </summary>
    Friend Sub SetRawDataReferences(ByRef JctIndex As Integer)

        Dim IdxS As Integer
        Dim IdxE As Integer
        Dim IdxJ As Integer
        Dim IdxP As Integer
        Dim RetIndex As Integer
        Dim LocalPump As Pump
        Dim LocalConfig As PumpConfig

        If EXE_Mode Then On Error GoTo ErrHandler

        If JctIndex = 0 Then
            IdxS = 1
            IdxE = MaxJctIndex
            RawDataManager.ClearAllReferences(ScenarioMgr.CurrentNumber)
        Else
            IdxS = JctIndex
            IdxE = JctIndex
        End If

        For IdxJ = IdxS To IdxE

            'Check for general reference raw data
            With JctObj(IdxJ)
                ' Under Option Compare Text, any casing of "None" counts as no file.
                If .RawDataFileName <> "None" Then
                    RetIndex = RawDataManager.AddRawDataReference(.RawDataFileName, .Number, ScenarioMgr.CurrentNumber, 1)
                    ' A returned index of 0 means the reference was not registered, so the
                    ' junction's file name is reset to "None".
                    If RetIndex = 0 Then
                        .RawDataFileName = "None"
                    End If
                End If
            End With

            ' Variable-speed pumps may name a data file per configuration. Each one is registered
            ' under the pump junction's number.
            If JctObj(IdxJ).JctType = JunctionType.VarSpdPump Then
                LocalPump = JctObj(IdxJ).JPump
                For IdxP = 1 To LocalPump.NumConfigs
                    LocalConfig = LocalPump.PumpConfig(IdxP)
                    If LocalConfig.RawDataFileName <> "None" Then
                        RetIndex = RawDataManager.AddRawDataReference(LocalConfig.RawDataFileName, JctObj(IdxJ).Number, ScenarioMgr.CurrentNumber, 1)
                        If RetIndex = 0 Then
                            LocalConfig.RawDataFileName = "None"
                        End If
                    End If
                Next IdxP
            End If

        Next IdxJ

        Exit Sub
ErrHandler:
        Call ProcessError()
    End Sub

    Friend Function AreAllObjDefined() As Boolean

        Dim IdxP As Integer
        Dim IdxJ As Integer

        If EXE_Mode Then On Error GoTo ErrHandler

        AreAllObjDefined = True

        ' A model needs at least one pipe and two junctions. For example, 3 pipes and 1 junction
        ' return False without checking any object.
        If MaxPipeIndex < 1 Or MaxJctIndex < 2 Then
            AreAllObjDefined = False
        Else

            For IdxP = 1 To MaxPipeIndex
                If Not PipeObj(IdxP).Defined Then
                    AreAllObjDefined = False
                    ' Stops at the first undefined pipe. The junction loop below uses Exit For
                    ' instead, which reaches the same Exit Function.
                    Exit Function
                End If
            Next IdxP

            For IdxJ = 1 To MaxJctIndex
                If Not JctObj(IdxJ).Defined Then
                    AreAllObjDefined = False
                    Exit For
                End If
            Next IdxJ

        End If

        Exit Function
ErrHandler:
        ' After ProcessError, the function returns whatever value was last assigned, which is True
        ' if the error came before any failing check.
        Call ProcessError()

    End Function
    Friend Function GetMatDBSourceType(ByVal LocalMSTSourceDBIndex As Integer) As DatabaseObject.dbsourcetypeEnum

        ' Only indexes from 1 to NumDatabases are looked up. Zero, negative or too-large indexes
        ' fall back to dbsourcetypeLocalUser.
        If LocalMSTSourceDBIndex > 0 And LocalMSTSourceDBIndex <= NumDatabases Then
            Return DatabaseObj(LocalMSTSourceDBIndex).DBSourceType
        Else
            Return DatabaseObject.dbsourcetypeEnum.dbsourcetypeLocalUser
        End If

    End Function
End Module

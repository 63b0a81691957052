' Builds and runs the modal editor for one relief valve junction. The constructor lays the
' controls out in a three-column table inside tabs, the Load event fills them from a working copy
' of the junction, and OK or Jump checks the entries, writes them into that copy and copies it
' back into the junction array. The working copy FormJctObj is the shared state:
' SetupFormBeforeLoad creates it fresh, LoadJctData copies the stored junction into it,
' Transfer_ReliefValve_Data fills it from the controls, and UnloadJctData writes it back. LoadFlag
' is raised while LoadJctData sets controls, so the change handlers leave the form alone until
' loading ends. The curve window and the shared junction code reach the form's fields and controls
' through the Junction_Mod interface properties at the end, which pass them through unchanged.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' The relief valve specifications window. Like the other junction windows it edits a copy of
''' the junction (FormJctObj) and writes it back on OK: name, number, elevation, valve type,
''' crack pressure (as pressure or head), back pressure, loss model (constant Cv or K, or a Cv
''' curve edited in the curve-fit window), initial pressure and temperature, special
''' condition and notes. The Junction_Mod interfaces give the shared junction code its controls.
''' </summary>
Friend Class ReliefValve_Form
    Inherits Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iSpecWinOptimization

    ''' <summary>
    ''' Junction type given to each fresh working copy, and required of a jump target before the
    ''' window reloads in place instead of closing.
    ''' </summary>
    Private Const JctTypeReliefValve As Integer = 21

    ''' <summary>
    ''' Working copy being edited. Controls are read from and written to it, and only UnloadJctData
    ''' copies it into JctObj. SetupFormBeforeLoad replaces it with a new object.
    ''' </summary>
    Friend FormJctObj As JunctionCommon
    ''' <summary>
    ''' Curve points held for the valve. When it has points, Transfer_ReliefValve_Data takes the
    ''' over pressure from its last one, and UnloadJctData offers it to CheckRawData for storage.
    ''' </summary>
    Friend TempRawDataObj As RawDataSet
    ''' <summary>
    ''' Index into JctObj of the junction shown. Above zero that junction is edited; zero works on
    ''' JctObj(0) when it exists.
    ''' </summary>
    Friend CurrentJctIndex As Integer
    ''' <summary>
    ''' Set only when Jump picks a target this window cannot show itself. Together with
    ''' JumpToPipeIndex, they are the only output of a jump that closes the window with OK.
    ''' </summary>
    Friend JumpToJctIndex As Integer
    Friend JumpToPipeIndex As Integer
    ''' <summary>
    ''' Holds "None" until a junction is loaded, then the junction's raw data name. UnloadJctData
    ''' replaces it with the stored set's RefKey when curve data is saved.
    ''' </summary>
    Friend RawDataFileName As String = "None"
    ''' <summary>
    ''' Data review hides OK and disables Jump. Of all the usages, only the two normal ones run
    ''' DoFinalJctSpecXfer after a save.
    ''' </summary>
    Friend FormUsage As specwinUsageEnum = specwinUsageEnum.specwinUsageNormal
    ''' <summary>
    ''' True only after Cancel is clicked. SetupFormBeforeLoad clears it, so a jump to another
    ''' relief valve starts uncancelled.
    ''' </summary>
    Friend Cancelled As Boolean
    ''' <summary>
    ''' Raised for the whole of LoadJctData so that programmatic Checked changes neither run
    ''' ArrangeForm nor reload the crack pressure units part way through loading.
    ''' </summary>
    Private LoadFlag As Boolean

    Friend WithEvents TAB_Main As New AFTTab With {.Dock = DockStyle.Fill}
    Friend WithEvents TAB_Specs As New AFTTabPage With {.Text = "Relief Valve Model"}
    Friend WithEvents TAB_Notes As New AFTTabPage With {.Text = "Notes"}
    Friend WithEvents TAB_Optional As New AFTTabPage With {.Text = "Optional"}
    ''' <summary>
    ''' Column 0 holds the caption, column 1 the value and column 2 the units. AddRow places each
    ''' row at index RowCount and then raises RowCount, so rows appear in call order.
    ''' </summary>
    Private Grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .AutoScroll = True}

    Friend WithEvents CMB_Name As New AFTComboBox
    Friend WithEvents TXT_JctNumber As New TextBox
    Friend WithEvents TXT_Elevation As New TextBox
    Friend WithEvents CMB_ElevationUnits As New AFTUnitComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents TXT_ElevationOut As New TextBox With {.Visible = False}
    Friend WithEvents CHK_ElevationSame As New CheckBox With {.Visible = False}
    Friend WithEvents OPT_ValveType_Internal As New RadioButton With {.Text = "Internal relief", .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_ValveType_Exit As New RadioButton With {.Text = "Relief to exit", .AutoSize = True}
    Friend WithEvents OPT_PressureControlType_Pressure As New RadioButton With {.Text = "Pressure", .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_PressureControlType_Head As New RadioButton With {.Text = "Head", .AutoSize = True}
    Friend WithEvents TXT_CrackPressure As New TextBox
    Friend WithEvents CMB_CrackPressureUnits As New AFTUnitComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents CHK_ConstantBackpressure As New CheckBox With {.Text = "Constant back pressure", .AutoSize = True}
    Friend WithEvents TXT_BackPressure As New TextBox
    Friend WithEvents CMB_BackPressureUnits As New AFTUnitComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' The group has a fixed size because its radio buttons and button sit at absolute positions
    ''' rather than in a layout panel.
    ''' </summary>
    Friend WithEvents FRM_LossModel As New GroupBox With {.Text = "Loss Model", .Size = New Drawing.Size(300, 96)}
    Friend WithEvents OPT_Loss_Cv As New RadioButton With {.Text = "Cv (constant)", .Location = New Drawing.Point(8, 18), .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_Loss_K As New RadioButton With {.Text = "K (constant)", .Location = New Drawing.Point(150, 18), .AutoSize = True}
    Friend WithEvents OPT_Loss_CvVariable As New RadioButton With {.Text = "Cv curve", .Location = New Drawing.Point(8, 42), .AutoSize = True}
    Friend WithEvents BTN_Constants As New Button With {.Text = "Enter Curve Data...", .Location = New Drawing.Point(8, 66), .Width = 140}
    Friend WithEvents LBL_Loss As New Label With {.Text = "Cv", .AutoSize = True}
    Friend WithEvents TXT_Loss As New TextBox
    Friend WithEvents OPT_InitialPressurePressure As New RadioButton With {.Text = "Pressure", .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_InitialPressureHead As New RadioButton With {.Text = "Head", .AutoSize = True}
    Friend WithEvents TXT_InitialPressure As New TextBox
    Friend WithEvents CMB_InitialPressureUnits As New AFTUnitComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents LBL_InitialTemperature As New Label With {.Text = "Initial temperature", .AutoSize = True}
    Friend WithEvents TXT_InitialTemperature As New TextBox
    Friend WithEvents CMB_InitialTemperatureUnits As New AFTUnitComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents OPT_SpecialCondition_None As New RadioButton With {.Text = "None", .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_SpecialCondition_Alt1 As New RadioButton With {.Text = "Closed", .AutoSize = True}
    Friend WithEvents OPT_SpecialCondition_Alt2 As New RadioButton With {.Visible = False}
    Friend WithEvents OPT_SpecialCondition_Alt3 As New RadioButton With {.Visible = False}
    Friend WithEvents OPT_ApplyTransientNone As New RadioButton With {.Text = "Apply transient", .AutoSize = True, .Checked = True}
    Friend WithEvents OPT_ApplyTransientIgnore As New RadioButton With {.Text = "Ignore transient", .AutoSize = True}
    Friend WithEvents OPT_ApplyTransientInfinitePipe As New RadioButton With {.Visible = False}
    Friend WithEvents TXT_Notes As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents TXT_DesignFactorJct As New TextBox With {.Text = "1"}
    Friend WithEvents LBL_ConnectedPipe_Upstream As New Label With {.AutoSize = True}
    Friend WithEvents LBL_ConnectedPipe_Downstream As New Label With {.AutoSize = True}
    ' Controls the shared junction code reaches through the interfaces; this window keeps them hidden.
    Friend WithEvents CMB_CustomList As New AFTComboBox With {.Visible = False}
    Friend WithEvents CHK_DefaultIconSize As New CheckBox With {.Visible = False, .Checked = True}
    Friend WithEvents CHK_DisplayName As New CheckBox With {.Visible = False}
    Friend WithEvents CHK_DisplayNumber As New CheckBox With {.Visible = False}
    Friend WithEvents CMB_IconSize As New AFTComboBox With {.Visible = False}
    Friend WithEvents FRM_Icon As New GroupBox With {.Visible = False}
    Friend WithEvents IMG_Icon As New PictureBox With {.Visible = False}
    Friend WithEvents LBL_IconSize As New Label With {.Visible = False}
    Friend WithEvents CMB_BaseAreaType As New AFTComboBox With {.Visible = False}
    Friend WithEvents CMB_UserBaseAreaUnits As New AFTUnitComboBox With {.Visible = False}
    Friend WithEvents TXT_BaseArea As New TextBox With {.Visible = False}
    Friend WithEvents TXT_UserBaseArea As New TextBox With {.Visible = False}
    Friend WithEvents BTN_UpdateGraph As New Button With {.Visible = False}
    Friend WithEvents GRA_Curve As New AFTGraph With {.Visible = False}
    Friend WithEvents GRD_Constants As New C1FlexGridClassic With {.Visible = False}
    Friend WithEvents IMG_Equation As New PictureBox With {.Visible = False}
    Friend WithEvents TXT_MaxAxisValue As New TextBox With {.Visible = False}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 80}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}
    Friend WithEvents BTN_Jump As New Button With {.Text = "Jump...", .Width = 80}

    ''' <summary>
    ''' Builds the layout only. No junction data is touched until the Load event, so usage and index
    ''' can be set between construction and showing.
    ''' </summary>
    Friend Sub New()
        Text = "Relief Valve Properties"
        Size = New Drawing.Size(560, 560)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        AddRow("Name", CMB_Name)
        AddRow("Number", TXT_JctNumber)
        AddRow("Elevation", TXT_Elevation, CMB_ElevationUnits)
        AddRow("Valve type", Flow(OPT_ValveType_Internal, OPT_ValveType_Exit))
        AddRow("Crack pressure as", Flow(OPT_PressureControlType_Pressure, OPT_PressureControlType_Head))
        AddRow("Crack pressure", TXT_CrackPressure, CMB_CrackPressureUnits)
        AddRow("", CHK_ConstantBackpressure)
        AddRow("Back pressure", TXT_BackPressure, CMB_BackPressureUnits)
        ' The loss model group is placed by hand because it spans all three columns, which AddRow
        ' cannot do. RowCount is raised the same way AddRow raises it, so the next row goes below
        ' the group.
        FRM_LossModel.Controls.AddRange(New Control() {OPT_Loss_Cv, OPT_Loss_K, OPT_Loss_CvVariable, BTN_Constants})
        Grid.Controls.Add(FRM_LossModel, 0, Grid.RowCount)
        Grid.SetColumnSpan(FRM_LossModel, 3)
        Grid.RowCount += 1
        ' The label control is passed instead of text so ArrangeForm can switch the same caption
        ' between Cv and K.
        AddRow(LBL_Loss, TXT_Loss)
        AddRow("Initial pressure as", Flow(OPT_InitialPressurePressure, OPT_InitialPressureHead))
        AddRow("Initial pressure", TXT_InitialPressure, CMB_InitialPressureUnits)
        ' Passing the label as a control makes the placed label the same instance that
        ' cLBL_InitialTemperature hands to shared code.
        AddRow(LBL_InitialTemperature, TXT_InitialTemperature, CMB_InitialTemperatureUnits)
        AddRow("Upstream pipe", LBL_ConnectedPipe_Upstream)
        AddRow("Downstream pipe", LBL_ConnectedPipe_Downstream)
        TAB_Specs.Controls.Add(Grid)
        TAB_Notes.Controls.Add(TXT_Notes)
        Dim Optional1 As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        ' Each radio pair goes into its own Flow panel. Radio buttons are exclusive only within
        ' one container, so the special condition and transient pairs do not clear each other.
        Optional1.Controls.AddRange(New Control() {New Label With {.Text = "Special condition:", .AutoSize = True}, Flow(OPT_SpecialCondition_None, OPT_SpecialCondition_Alt1),
            New Label With {.Text = "Transient:", .AutoSize = True}, Flow(OPT_ApplyTransientNone, OPT_ApplyTransientIgnore),
            New Label With {.Text = "Design factor:", .AutoSize = True}, TXT_DesignFactorJct})
        TAB_Optional.Controls.Add(Optional1)
        TAB_Main.TabPages.AddRange(New TabPage() {TAB_Specs, TAB_Optional, TAB_Notes})
        ' A right-to-left flow puts Cancel at the far right, then OK, then Jump.
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK, BTN_Jump})
        ' The tab control is added first and the button strip second. Docked controls are laid out
        ' in reverse order, so the strip takes the bottom edge and the tabs fill what remains.
        Controls.Add(TAB_Main)
        Controls.Add(Buttons)
        For Each Hidden As Control In New Control() {TXT_ElevationOut, CHK_ElevationSame, OPT_SpecialCondition_Alt2, OPT_SpecialCondition_Alt3, OPT_ApplyTransientInfinitePipe, CMB_CustomList, CHK_DefaultIconSize, CHK_DisplayName, CHK_DisplayNumber, CMB_IconSize, FRM_Icon, IMG_Icon, LBL_IconSize, CMB_BaseAreaType, CMB_UserBaseAreaUnits, TXT_BaseArea, TXT_UserBaseArea, BTN_UpdateGraph, GRA_Curve, GRD_Constants, IMG_Equation, TXT_MaxAxisValue}
            Hidden.Visible = False
        Next
        ' Enter presses OK, which goes through the same checks as a click. Escape presses Cancel,
        ' whose DialogResult closes the window.
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    ''' <summary>
    ''' Puts the given controls into one auto-sized panel with no margin, so a pair fits a single
    ''' grid cell and forms its own exclusive radio group.
    ''' </summary>
    Private Shared Function Flow(ParamArray Items() As Control) As FlowLayoutPanel
        Dim Panel As New FlowLayoutPanel With {.AutoSize = True, .Margin = New Padding(0)}
        Panel.Controls.AddRange(Items)
        Return Panel
    End Function

    ''' <summary>
    ''' Caption is either a ready control or any value turned into a label with CStr. Units is
    ''' optional, so two-column rows leave the third cell empty. For example, Name fills row 0 and
    ''' Number row 1, so AddRow("Elevation", TXT_Elevation, CMB_ElevationUnits) fills cells 0 to 2
    ''' of row 2.
    ''' </summary>
    Private Sub AddRow(ByVal Caption As Object, ByVal Value As Control, Optional ByVal Units As Control = Nothing)
        Dim Label As Control = If(TypeOf Caption Is Control, CType(Caption, Control), New Label With {.Text = CStr(Caption), .AutoSize = True})
        Grid.Controls.Add(Label, 0, Grid.RowCount)
        Grid.Controls.Add(Value, 1, Grid.RowCount)
        If Units IsNot Nothing Then Grid.Controls.Add(Units, 2, Grid.RowCount)
        Grid.RowCount += 1
    End Sub

#Region "Loading and unloading"

    ''' <summary>Prepares the window before it is shown for junction CurrentJctIndex (0: a new one in JctObj(0)).</summary>
    Friend Sub SetupFormBeforeLoad()
        ' Resets every per-junction field, so the same form instance can be prepared again for
        ' another junction, as the jump does.
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        ' The copy starts as a relief valve, so a window opened on index 0 with no JctObj(0) still
        ' edits a relief valve object.
        FormJctObj = New JunctionCommon With {.ThisIsATempObj = True}
        FormJctObj.InitializeJctType(JctTypeReliefValve)
        RawDataFileName = "None"
    End Sub

    Private Sub ReliefValve_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A copy is built only when none exists, so a caller that already ran SetupFormBeforeLoad
        ' keeps its state. Units are listed before LoadJctData because SetUnits can only select
        ' entries that are already in the lists.
        If FormJctObj Is Nothing Then SetupFormBeforeLoad()
        Load_Units()
        LoadJctData()
        ' Data review (the Viewer) shows the data without taking it.
        If FormUsage = specwinUsageEnum.specwinUsageDataReview Then BTN_OK.Visible = False : BTN_Jump.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills every unit list. The crack pressure list depends on the pressure or head choice, so it
    ''' is loaded through the same routine the choice handler uses.
    ''' </summary>
    Private Sub Load_Units()
        Load_Length_Units(CMB_ElevationUnits)
        Load_Pressure_Units(CMB_BackPressureUnits)
        Load_Pressure_Units(CMB_InitialPressureUnits)
        Load_Temperature_Units(CMB_InitialTemperatureUnits)
        LoadCrackPressureUnits()
    End Sub

    ''' <summary>
    ''' Head gives the crack pressure as a length, so the list switches between length and pressure
    ''' units. For example, with Head checked the list holds length units.
    ''' </summary>
    Private Sub LoadCrackPressureUnits()
        If OPT_PressureControlType_Head.Checked Then Load_Length_Units(CMB_CrackPressureUnits) Else Load_Pressure_Units(CMB_CrackPressureUnits)
    End Sub

    ''' <summary>
    ''' An empty unit name leaves the combo as it was loaded, so a junction saved without units does
    ''' not clear the selection.
    ''' </summary>
    Private Shared Sub SetUnits(ByVal Combo As AFTUnitComboBox, ByVal Units As String)
        If Not String.IsNullOrEmpty(Units) Then Combo.AFTListSetSelectedItem(Units)
    End Sub

    Private Sub LoadJctData()
        LoadFlag = True
        With FormJctObj
            ' There are three cases. An existing junction is copied and its index recorded.
            ' Otherwise the template at JctObj(0) is copied. If neither exists, the fresh copy
            ' from SetupFormBeforeLoad is shown as it is.
            If CurrentJctIndex > 0 Then
                .CopyMeFrom(JctObj(CurrentJctIndex), 1)
                .JctIndex = CurrentJctIndex
                JctObj(CurrentJctIndex).SetConnectedPipes(True, False)
            ElseIf JctObj(0) IsNot Nothing Then
                .CopyMeFrom(JctObj(0), 1)
            End If
            CMB_Name.Text = .Name
            TXT_JctNumber.Text = ToSTR(.Number)
            TXT_Elevation.Text = ToSTR(.Elevation)
            SetUnits(CMB_ElevationUnits, .ElevationUnits)
            ' A zero is shown as an empty box, and the initial temperature below is handled the
            ' same way.
            TXT_InitialPressure.Text = If(.InitialPressure = 0, "", ToSTR(.InitialPressure))
            SetUnits(CMB_InitialPressureUnits, .InitialPressureUnits)
            TXT_InitialTemperature.Text = If(.InitialTemperature = 0, "", ToSTR(.InitialTemperature))
            SetUnits(CMB_InitialTemperatureUnits, .InitialTemperatureUnits)
            TXT_Notes.Text = .Notes
            ' Only a stored 1 shows as Closed. Any other value shows None and is saved back as 0
            ' by Transfer_ReliefValve_Data; for example, a stored 2 becomes 0 after OK.
            OPT_SpecialCondition_Alt1.Checked = .SpecialCondition = 1
            OPT_SpecialCondition_None.Checked = .SpecialCondition <> 1
            ' Taken from the copy so that UnloadJctData keeps the existing name unless new curve
            ' data is stored.
            RawDataFileName = .RawDataFileName
            SetPipeLabels(Me, True)
        End With
        With FormJctObj.JReliefValve
            ' Any type other than ValveAtExit shows as an internal relief, and
            ' Transfer_ReliefValve_Data writes ValveInternal for it.
            OPT_ValveType_Exit.Checked = .ValveType = eReliefValveType.ValveAtExit
            OPT_ValveType_Internal.Checked = Not OPT_ValveType_Exit.Checked
            ' A crack pressure type of 0 means head and any other value means pressure.
            ' Transfer_ReliefValve_Data writes back only 0 or 1, so a stored 2 returns as 1.
            OPT_PressureControlType_Head.Checked = .CrackPressureType = 0
            OPT_PressureControlType_Pressure.Checked = .CrackPressureType <> 0
            ' Called directly because LoadFlag holds back the Head handler. It must precede
            ' SetUnits so the crack pressure unit is looked up in the matching list.
            LoadCrackPressureUnits()
            TXT_CrackPressure.Text = ToSTR(.CrackPressure)
            SetUnits(CMB_CrackPressureUnits, .CrackPressureUnits)
            TXT_BackPressure.Text = ToSTR(.BackPressure)
            SetUnits(CMB_BackPressureUnits, .BackPressureUnits)
            CHK_ConstantBackpressure.Checked = .Balanced
            ' Any transient condition other than ivtIgnore shows Apply transient and is saved as
            ' ivtNone.
            OPT_ApplyTransientIgnore.Checked = .TransientSpecialCondition = ReliefValve.eValveTransientSpecialConditions.ivtIgnore
            OPT_ApplyTransientNone.Checked = Not OPT_ApplyTransientIgnore.Checked
            ' Any loss type other than ConstantK or VariableCv shows as constant Cv and is saved
            ' as ConstantCv.
            Select Case .LossType
                Case eLossTypes.ConstantK : OPT_Loss_K.Checked = True
                Case eLossTypes.VariableCv : OPT_Loss_CvVariable.Checked = True
                Case Else : OPT_Loss_Cv.Checked = True
            End Select
            ' A loss of -1 is one not given
            TXT_Loss.Text = If(.LossValueUser < 0, "", ToSTR(.LossValueUser))
        End With
        ' Runs once here, after every control holds its loaded value, because the change handlers
        ' were held back during loading.
        ArrangeForm()
        LoadFlag = False
    End Sub

    ''' <summary>
    ''' Works from the current selections only, so repeated calls give the same result. Choosing a
    ''' Cv curve enables the button and greys the loss box; choosing K enables the box and sets the
    ''' caption to K. Back pressure is editable for a relief to exit or a constant back pressure, so
    ''' an internal valve with the box unchecked greys both the value and its units.
    ''' </summary>
    Private Sub ArrangeForm()
        Dim Curve As Boolean = OPT_Loss_CvVariable.Checked
        BTN_Constants.Enabled = Curve
        TXT_Loss.Enabled = Not Curve
        LBL_Loss.Text = If(OPT_Loss_K.Checked, "K", "Cv")
        TXT_BackPressure.Enabled = OPT_ValveType_Exit.Checked Or CHK_ConstantBackpressure.Checked
        CMB_BackPressureUnits.Enabled = TXT_BackPressure.Enabled
    End Sub

    ''' <summary>
    ''' Only the Exit radio is handled for valve type: both valve radios share one panel, so
    ''' switching either way changes Exit's Checked and raises this. A loss model switch raises it
    ''' twice, once for the button that unchecks and once for the one that checks.
    ''' </summary>
    Private Sub OptionsChanged(sender As Object, e As EventArgs) Handles OPT_Loss_Cv.CheckedChanged, OPT_Loss_K.CheckedChanged, OPT_Loss_CvVariable.CheckedChanged, OPT_ValveType_Exit.CheckedChanged, CHK_ConstantBackpressure.CheckedChanged
        If Not LoadFlag Then ArrangeForm()
    End Sub

    ''' <summary>
    ''' The Head radio's event alone is enough, because it fires on a switch in either direction.
    ''' The number in the crack pressure box is left as typed.
    ''' </summary>
    Private Sub OPT_PressureControlType_Head_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_PressureControlType_Head.CheckedChanged
        If Not LoadFlag Then LoadCrackPressureUnits()
    End Sub

    ''' <summary>Checks the entries; False (with a message) when one is not usable.</summary>
    Private Function DataOnCloseOK() As Boolean
        Dim Value As Single
        ' The crack pressure only has to parse, so zero and negative values are accepted.
        ' Single.TryParse follows the current culture.
        If Not Single.TryParse(TXT_CrackPressure.Text, Value) Then
            ShowMessage("Please enter the crack pressure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Return False
        End If
        ' Checked only while the box is enabled, so with a Cv curve any text passes. Otherwise
        ' "0", "-2" or "abc" all fail.
        If TXT_Loss.Enabled AndAlso (Not Single.TryParse(TXT_Loss.Text, Value) OrElse Value <= 0) Then
            ShowMessage("Please enter a loss value greater than zero.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Return False
        End If
        Dim ErrFlag As Boolean
        ' ChkJctNum reports through ErrFlag, and a set flag keeps the window open.
        ChkJctNum(Me, ErrFlag)
        Return Not ErrFlag
    End Function

    ''' <summary>
    ''' Copies the controls into FormJctObj without any checks. UnloadJctData validates first, but
    ''' BTN_Constants_Click calls this directly, so there the text boxes are converted exactly as
    ''' typed.
    ''' </summary>
    Private Sub Transfer_ReliefValve_Data()
        With FormJctObj
            .Name = CMB_Name.Text
            .Number = CInteger(TXT_JctNumber.Text, False)
            .Elevation = CSingle(TXT_Elevation.Text, False, False)
            .ElevationUnits = CMB_ElevationUnits.AFTListSelectedNameText
            .InitialPressure = CSingle(TXT_InitialPressure.Text, False, False)
            .InitialPressureUnits = CMB_InitialPressureUnits.AFTListSelectedNameText
            .InitialTemperature = CSingle(TXT_InitialTemperature.Text, False, False)
            .InitialTemperatureUnits = CMB_InitialTemperatureUnits.AFTListSelectedNameText
            .Notes = TXT_Notes.Text
            .SpecialCondition = If(OPT_SpecialCondition_Alt1.Checked, 1, 0)
            .RawDataFileName = RawDataFileName
        End With
        With FormJctObj.JReliefValve
            .ValveType = If(OPT_ValveType_Exit.Checked, eReliefValveType.ValveAtExit, eReliefValveType.ValveInternal)
            ' This is the inverse of the load mapping: Head writes 0 and Pressure writes 1.
            .CrackPressureType = If(OPT_PressureControlType_Head.Checked, 0, 1)
            .CrackPressure = CSingle(TXT_CrackPressure.Text, False, False)
            .CrackPressureUnits = CMB_CrackPressureUnits.AFTListSelectedNameText
            .BackPressure = CSingle(TXT_BackPressure.Text, False, False)
            .BackPressureUnits = CMB_BackPressureUnits.AFTListSelectedNameText
            .Balanced = CHK_ConstantBackpressure.Checked
            .TransientSpecialCondition = If(OPT_ApplyTransientIgnore.Checked, ReliefValve.eValveTransientSpecialConditions.ivtIgnore, ReliefValve.eValveTransientSpecialConditions.ivtNone)
            If OPT_Loss_K.Checked Then
                .LossType = eLossTypes.ConstantK
            ElseIf OPT_Loss_CvVariable.Checked Then
                .LossType = eLossTypes.VariableCv
            Else
                .LossType = eLossTypes.ConstantCv
            End If
            ' A Cv curve is the valve's loss data, shut at the crack pressure and full open at the
            ' curve's last pressure, opening and closing with the pressure (type 2), as the valve
            ' takes a variable Cv from a version 3 model file
            .VariableDataType = If(OPT_Loss_CvVariable.Checked, 1, 0)
            .OpeningType = If(OPT_Loss_CvVariable.Checked, 2, 0)
            .ClosingType = .OpeningType
            ' Blowdown copies the crack pressure and its units, so the two change together on
            ' every save.
            .BlowdownPressure = .CrackPressure
            .BlowdownPressureUnits = .CrackPressureUnits
            ' The over pressure is set only when curve points exist; otherwise the value already
            ' in the copy stays. For example, with 5 points it takes XValue(5) and the set's X
            ' units.
            If TempRawDataObj IsNot Nothing AndAlso TempRawDataObj.NumDataPoints > 0 Then
                .OverPressure = TempRawDataObj.XValue(TempRawDataObj.NumDataPoints)
                .OverPressureUnits = TempRawDataObj.XUnits
            End If
            ' With a curve the box is disabled, so the stored constant loss from the copy is kept
            ' rather than overwritten.
            If TXT_Loss.Enabled Then .LossValueUser = CSingle(TXT_Loss.Text, False, False)
        End With
    End Sub

    ''' <summary>Checks the window and writes it back to the junction; False keeps the window open.</summary>
    Private Function UnloadJctData() As Boolean
        ' Validation comes first, so a rejected entry leaves the stored junction and the raw data
        ' untouched.
        If Not DataOnCloseOK() Then Return False
        ' The curve window's points are kept as the valve's raw data set, as the check valve keeps them
        Dim Overwrite As Integer
        ' CheckRawData fills Overwrite: -1 keeps the window open, and a value above 0 stores the
        ' set; 0 stores nothing. Without a TempRawDataObj, Overwrite stays 0.
        If TempRawDataObj IsNot Nothing Then CheckRawData(TempRawDataObj, "variable loss raw data set", Overwrite, FormJctObj.Number)
        If Overwrite = -1 Then Return False
        If Overwrite > 0 Then
            SetRawData(TempRawDataObj, Overwrite)
            ' Set before Transfer_ReliefValve_Data so the new RefKey is the name written into the
            ' junction.
            RawDataFileName = TempRawDataObj.RefKey
        End If
        Transfer_ReliefValve_Data()
        If CurrentJctIndex > 0 Then
            ' The copy goes back only after the transfer. A template at index 0 gets the same copy
            ' but no DoFinalJctSpecXfer. With neither an index nor a template, nothing is copied,
            ' yet True is still returned.
            JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
            ' Only the normal and normal-no-jump usages run the final transfer; custom junction
            ' edit and data review skip it.
            If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then DoFinalJctSpecXfer(Me, CurrentJctIndex)
        ElseIf JctObj(0) IsNot Nothing Then
            JctObj(0).CopyMeFrom(FormJctObj, 2)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Setting DialogResult closes the modal window. A failed unload returns early and leaves the
    ''' window open.
    ''' </summary>
    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        If Not UnloadJctData() Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Closing comes from the button's DialogResult; this handler only records the cancel.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
    End Sub

    ''' <summary>
    ''' The current junction is saved before the jump dialog opens, so the edits are kept even if
    ''' the jump is then cancelled.
    ''' </summary>
    Private Sub BTN_Jump_Click(sender As Object, e As EventArgs) Handles BTN_Jump.Click
        If Not UnloadJctData() Then Exit Sub
        Dim JumpDlg As New FindWkspcObjects_Form
        JumpDlg.ShowJump(Me)
        ' In a single-line If, both Dispose and Exit Sub run only when the condition holds.
        If JumpDlg.ShowDialog(Me) <> DialogResult.OK Then JumpDlg.Dispose() : Exit Sub
        If JumpDlg.JumpToJctIndex = CurrentJctIndex Then JumpDlg.Dispose() : Exit Sub
        ' Another relief valve is reloaded in this same window. Anything else, including a
        ' junction index of 0, closes the window with OK and leaves both targets in the jump
        ' fields.
        If JumpDlg.JumpToJctIndex > 0 AndAlso JctObj(JumpDlg.JumpToJctIndex).JctType = JctTypeReliefValve Then
            SetupFormBeforeLoad()
            ' LoadJctData reads CurrentJctIndex, so it is set between creating the fresh copy and
            ' loading.
            CurrentJctIndex = JumpDlg.JumpToJctIndex
            LoadJctData()
        Else
            JumpToJctIndex = JumpDlg.JumpToJctIndex
            JumpToPipeIndex = JumpDlg.JumpToPipeIndex
            DialogResult = DialogResult.OK
        End If
        JumpDlg.Dispose()
    End Sub

    ''' <summary>Opens the curve-fit window on the valve's Cv or Kv curve.</summary>
    Private Sub BTN_Constants_Click(sender As Object, e As EventArgs) Handles BTN_Constants.Click
        ' The curve window works from FormJctObj, so the current entries are written there first.
        ' Using disposes the window however it closes, and its data is taken back only on OK.
        Transfer_ReliefValve_Data()
        Using CurveForm As New CurveFit_Form
            CurveForm.ShowReliefValveData(Me)
            If CurveForm.ShowDialog(Me) = DialogResult.OK Then CurveForm.XferJctDataFromForm(Me)
        End Using
    End Sub

#End Region

#Region "Junction_Mod interfaces"

    ''' <summary>
    ''' Each interface property below only hands over a field or a control, with no extra logic, so
    ''' writing through the interface is the same as writing the field. This one answers to two
    ''' interface members.
    ''' </summary>
    Public Property cFormUsage As specwinUsageEnum Implements Junction_Mod.iCommonJunctionForm.cFormUsage, Junction_Mod.iSpecWin.FormUsage
        Get
            Return FormUsage
        End Get
        Set(value As specwinUsageEnum)
            FormUsage = value
        End Set
    End Property
    ''' <summary>
    ''' Gives shared code the same reset that the jump uses.
    ''' </summary>
    Public Sub cSetupFormBeforeLoad() Implements Junction_Mod.iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub
    ''' <summary>
    ''' Switches to custom junction edit and selects the given entry, clamped to the last one. With
    ''' an empty list, Math.Min gives -1, which clears the selection. CustomIndex is passed ByRef
    ''' but is not changed here.
    ''' </summary>
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements Junction_Mod.iCommonJunctionForm.cShowCustomJctEdit
        FormUsage = specwinUsageEnum.specwinUsageCustomJctEdit
        CMB_CustomList.SelectedIndex = Math.Min(CustomIndex, CMB_CustomList.Items.Count - 1)
    End Sub
    Public Property cCurrentJctIndex As Integer Implements Junction_Mod.iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(value As Integer)
            CurrentJctIndex = value
        End Set
    End Property
    Public Property cJumpToJctIndex As Integer Implements Junction_Mod.iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(value As Integer)
            JumpToJctIndex = value
        End Set
    End Property
    Public Property cJumpToPipeIndex As Integer Implements Junction_Mod.iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(value As Integer)
            JumpToPipeIndex = value
        End Set
    End Property
    Public Property cRawDataFileName As String Implements Junction_Mod.iCommonJunctionForm.cRawDataFileName
        Get
            Return RawDataFileName
        End Get
        Set(value As String)
            RawDataFileName = value
        End Set
    End Property
    ''' <summary>
    ''' Whatever is set here is what UnloadJctData offers for storage and what
    ''' Transfer_ReliefValve_Data reads the over pressure from.
    ''' </summary>
    Public Property cTempRawDataObj As RawDataSet Implements Junction_Mod.iSpecWinCurveData.cTempRawDataObj
        Get
            Return TempRawDataObj
        End Get
        Set(value As RawDataSet)
            TempRawDataObj = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the working copy itself, the same object for both interfaces, so changes made
    ''' through it are written back by UnloadJctData.
    ''' </summary>
    Public ReadOnly Property cFormJCTObj As JunctionCommon Implements Junction_Mod.iCommonJunctionForm.cFormJCTObj, Junction_Mod.iSpecWinCurveData.cFormJctObj
        Get
            Return FormJctObj
        End Get
    End Property
    ''' <summary>
    ''' The icon and display controls are never placed on the form, so shared code can set them
    ''' without changing what the user sees.
    ''' </summary>
    Public ReadOnly Property cCHK_DefaultIconSize As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return CHK_DefaultIconSize
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayName As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DisplayName
        Get
            Return CHK_DisplayName
        End Get
    End Property
    Public ReadOnly Property cCHK_DisplayNumber As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return CHK_DisplayNumber
        End Get
    End Property
    Public ReadOnly Property cCHK_ElevationSame As CheckBox Implements Junction_Mod.iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return CHK_ElevationSame
        End Get
    End Property
    Public ReadOnly Property cCMB_CustomList As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_CustomList
        Get
            Return CMB_CustomList
        End Get
    End Property
    Public ReadOnly Property cCMB_ElevationUnits As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return CMB_ElevationUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_IconSize As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_IconSize
        Get
            Return CMB_IconSize
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialPressureUnits As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return CMB_InitialPressureUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_InitialTemperatureUnits As AFTUnitComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return CMB_InitialTemperatureUnits
        End Get
    End Property
    Public ReadOnly Property cCMB_Name As AFTComboBox Implements Junction_Mod.iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property
    Public ReadOnly Property cFRM_Icon As GroupBox Implements Junction_Mod.iCommonJunctionForm.cFRM_Icon
        Get
            Return FRM_Icon
        End Get
    End Property
    Public ReadOnly Property cIMG_Icon As PictureBox Implements Junction_Mod.iCommonJunctionForm.cIMG_Icon
        Get
            Return IMG_Icon
        End Get
    End Property
    Public ReadOnly Property cLBL_IconSize As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_IconSize
        Get
            Return LBL_IconSize
        End Get
    End Property
    Public ReadOnly Property cLBL_InitialTemperature As Label Implements Junction_Mod.iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return LBL_InitialTemperature
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientIgnore As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return OPT_ApplyTransientIgnore
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return OPT_ApplyTransientInfinitePipe
        End Get
    End Property
    Public ReadOnly Property cOPT_ApplyTransientNone As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return OPT_ApplyTransientNone
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressureHead As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return OPT_InitialPressureHead
        End Get
    End Property
    Public ReadOnly Property cOPT_InitialPressurePressure As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return OPT_InitialPressurePressure
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt1 As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return OPT_SpecialCondition_Alt1
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt2 As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return OPT_SpecialCondition_Alt2
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_Alt3 As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_Alt3
        Get
            Return OPT_SpecialCondition_Alt3
        End Get
    End Property
    Public ReadOnly Property cOPT_SpecialCondition_None As RadioButton Implements Junction_Mod.iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return OPT_SpecialCondition_None
        End Get
    End Property
    ''' <summary>
    ''' Hands over the specifications page, which holds the visible table of rows.
    ''' </summary>
    Public ReadOnly Property cTab_Specs As AFTTabPage Implements Junction_Mod.iCommonJunctionForm.cTab_Specs
        Get
            Return TAB_Specs
        End Get
    End Property
    Public ReadOnly Property cTXT_DesignFactorJct As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return TXT_DesignFactorJct
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Elevation
        Get
            Return TXT_Elevation
        End Get
    End Property
    Public ReadOnly Property cTXT_ElevationOut As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return TXT_ElevationOut
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialPressure As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return TXT_InitialPressure
        End Get
    End Property
    Public ReadOnly Property cTXT_InitialTemperature As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return TXT_InitialTemperature
        End Get
    End Property
    Public ReadOnly Property cTXT_JctNumber As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property
    Public ReadOnly Property cTXT_Notes As TextBox Implements Junction_Mod.iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property
    ''' <summary>
    ''' Of the optimization members, the loss box, its caption, the curve button and the pipe labels
    ''' are the visible ones; the base area controls are never placed on the form.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants As Button Implements Junction_Mod.iSpecWinOptimization.cBTN_Constants
        Get
            Return BTN_Constants
        End Get
    End Property
    Public ReadOnly Property cCMB_BaseAreaType As AFTComboBox Implements Junction_Mod.iSpecWinOptimization.cCMB_BaseAreaType
        Get
            Return CMB_BaseAreaType
        End Get
    End Property
    Public ReadOnly Property cCMB_UserBaseAreaUnits As AFTUnitComboBox Implements Junction_Mod.iSpecWinOptimization.cCMB_UserBaseAreaUnits
        Get
            Return CMB_UserBaseAreaUnits
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream As Label Implements Junction_Mod.iSpecWinOptimization.cLBL_ConnectedPipe_Downstream
        Get
            Return LBL_ConnectedPipe_Downstream
        End Get
    End Property
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream As Label Implements Junction_Mod.iSpecWinOptimization.cLBL_ConnectedPipe_Upstream
        Get
            Return LBL_ConnectedPipe_Upstream
        End Get
    End Property
    Public ReadOnly Property cLBL_Loss As Label Implements Junction_Mod.iSpecWinOptimization.cLBL_Loss
        Get
            Return LBL_Loss
        End Get
    End Property
    Public ReadOnly Property cTXT_BaseArea As TextBox Implements Junction_Mod.iSpecWinOptimization.cTXT_BaseArea
        Get
            Return TXT_BaseArea
        End Get
    End Property
    Public ReadOnly Property cTXT_Loss As TextBox Implements Junction_Mod.iSpecWinOptimization.cTXT_Loss
        Get
            Return TXT_Loss
        End Get
    End Property
    Public ReadOnly Property cTXT_UserBaseArea As TextBox Implements Junction_Mod.iSpecWinOptimization.cTXT_UserBaseArea
        Get
            Return TXT_UserBaseArea
        End Get
    End Property
    Public ReadOnly Property cBTN_UpdateGraph As Button Implements Junction_Mod.iSpecWinCurveData.cBTN_UpdateGraph
        Get
            Return BTN_UpdateGraph
        End Get
    End Property
    ''' <summary>
    ''' Among the curve members, only the loss model group is shown; the graph, grid, equation image
    ''' and axis box are never placed on the form.
    ''' </summary>
    Public ReadOnly Property cFRM_LossModel As GroupBox Implements Junction_Mod.iSpecWinCurveData.cFRM_LossModel
        Get
            Return FRM_LossModel
        End Get
    End Property
    Public ReadOnly Property cGRA_Curve As AFTGraph Implements Junction_Mod.iSpecWinCurveData.cGRA_Curve
        Get
            Return GRA_Curve
        End Get
    End Property
    Public ReadOnly Property cGRD_Constants As C1FlexGridClassic Implements Junction_Mod.iSpecWinCurveData.cGRD_Constants
        Get
            Return GRD_Constants
        End Get
    End Property
    Public ReadOnly Property cIMG_Equation As PictureBox Implements Junction_Mod.iSpecWinCurveData.cIMG_Equation
        Get
            Return IMG_Equation
        End Get
    End Property
    Public ReadOnly Property cTXT_MaxAxisValue As TextBox Implements Junction_Mod.iSpecWinCurveData.cTXT_MaxAxisValue
        Get
            Return TXT_MaxAxisValue
        End Get
    End Property

#End Region
End Class

Option Strict Off
Option Explicit On

' The check valve force balance window's controls, their layout and events, and the state its
' code keeps: the junction edited (FormJctObj), the highlight and load flags, the field the mouse
' is over (the *Active flags that pick the diagram overlay) and the orientation angle shown.
Partial Public Class CheckValveForceBalance_Form

    Private FormJctObj As JunctionCommon
    Private LoadFlag, HighlightOn As Boolean
    Private Rotate As Integer
    Private BaseRefActive, CWRefActive, LengthActive, AreaActive, WeightActive, InertiaActive, ThetaActive, SpringActive,
        TorqueForceActive, CWLengthActive, CWWeightActive, CWInertiaActive, CWBetaActive, AlphaActive As Boolean

    Friend WithEvents BTN_OK, BTN_Cancel, BTN_Help_SubmergedWeight, BTN_Help_SwingCheckInertia, BTN_ShowCVThetaGraph, BTN_EditCvThetaGrid As Button
    Friend WithEvents FRM_SwingCheck_Model, FRM_ValveCvData, GRP_SpringProperties, GRP_CounterweightLever As GroupBox
    Friend WithEvents OPT_FluidMass_Calculated, OPT_FluidMass_None, OPT_ValveOrientation_Horizontal, OPT_ValveOrientation_Vertical As RadioButton
    Friend WithEvents CMB_LengthToCGUnits, CMB_DiskAreaUnits, CMB_DiskWeightUnits, CMB_DiskInertiaUnits, CMB_FluidMass_UserUnits,
        CMB_SpringConstantUnits, CMB_ValveClosedTorqueUnits, CMB_Counterweight_CGUnits, CMB_Counterweight_WeightUnits,
        CMB_Counterweight_InertiaUnits As AFTUnitComboBox
    Friend WithEvents LBL_FullyOpenDeg, LBL_FullyClosedDeg As Label
    Friend WithEvents PIC_ValveOrientationAngle As PictureBox
    Friend WithEvents FlyoutPanel1 As DevExpress.Utils.FlyoutPanel
    Friend WithEvents TIM_WaitToShow As Timer

    Friend Sub New(ByVal Jct As JunctionCommon)
        FormJctObj = Jct
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Text = "Check Valve Force Balance"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False : KeyPreview = True
        ClientSize = New Size(780, 700)

        OPT_SwingCheck = New RadioButton With {.Text = "Swing Check", .Location = New Point(12, 10), .AutoSize = True}
        OPT_TranslatingNozzlePlug = New RadioButton With {.Text = "Nozzle/Plug (Translating)", .Location = New Point(140, 10), .AutoSize = True}
        Controls.AddRange({OPT_SwingCheck, OPT_TranslatingNozzlePlug})

        ' Disk (or nozzle/plug) properties
        FRM_SwingCheck_Model = New GroupBox With {.Text = "Disk Properties", .Location = New Point(10, 35), .Size = New Size(420, 222)}
        LBL_LengthToCG = New Label With {.Text = "Distance to CG (L):"} : TXT_LengthToCG = New TextBox : CMB_LengthToCGUnits = New AFTUnitComboBox
        LBL_DiskArea = New Label With {.Text = "Area (A):"} : TXT_DiskArea = New TextBox : CMB_DiskAreaUnits = New AFTUnitComboBox
        LBL_DiskWeight = New Label With {.Text = "Weight (submerged, W):"} : TXT_DiskWeight = New TextBox : CMB_DiskWeightUnits = New AFTUnitComboBox
        LBL_DiskInertia = New Label With {.Text = "Inertia (I):"} : TXT_DiskInertia = New TextBox : CMB_DiskInertiaUnits = New AFTUnitComboBox
        AddRow(FRM_SwingCheck_Model, 20, LBL_LengthToCG, TXT_LengthToCG, CMB_LengthToCGUnits)
        AddRow(FRM_SwingCheck_Model, 47, LBL_DiskArea, TXT_DiskArea, CMB_DiskAreaUnits)
        AddRow(FRM_SwingCheck_Model, 74, LBL_DiskWeight, TXT_DiskWeight, CMB_DiskWeightUnits)
        AddRow(FRM_SwingCheck_Model, 101, LBL_DiskInertia, TXT_DiskInertia, CMB_DiskInertiaUnits)
        BTN_Help_SubmergedWeight = New Button With {.Text = "?", .Location = New Point(390, 73), .Size = New Size(22, 22)}
        BTN_Help_SwingCheckInertia = New Button With {.Text = "?", .Location = New Point(390, 100), .Size = New Size(22, 22)}
        OPT_FluidMass_Calculated = New RadioButton With {.Text = "Calculated (recommended)", .Location = New Point(10, 150), .AutoSize = True, .Checked = True}
        OPT_FluidMass_None = New RadioButton With {.Text = "None", .Location = New Point(10, 172), .AutoSize = True}
        OPT_FluidMass_User = New RadioButton With {.Text = "User Specified Fluid Mass:", .Location = New Point(10, 194), .AutoSize = True}
        TXT_FluidMass_User = New TextBox With {.Location = New Point(200, 192), .Width = 90, .Enabled = False}
        CMB_FluidMass_UserUnits = New AFTUnitComboBox With {.Location = New Point(295, 192), .Width = 90, .DropDownStyle = ComboBoxStyle.DropDownList}
        FRM_SwingCheck_Model.Controls.AddRange({New Label With {.Text = "Fluid Mass:", .Location = New Point(10, 132), .AutoSize = True}, BTN_Help_SubmergedWeight, BTN_Help_SwingCheckInertia, OPT_FluidMass_Calculated, OPT_FluidMass_None,
                                                OPT_FluidMass_User, TXT_FluidMass_User, CMB_FluidMass_UserUnits})

        ' Spring, its boxes shown when it is included (84 high, 20 with its check box alone), and
        ' the orientation 3 below it, as CHK_SwingIncludeSpring_CheckedChanged moves them; the
        ' counterweight lever (155 high, 24 closed) below the room they take at most
        GRP_SpringProperties = New GroupBox With {.Location = New Point(10, 262), .Size = New Size(420, 20)}
        CHK_SwingIncludeSpring = New CheckBox With {.Text = "Include Spring", .Location = New Point(10, 0), .AutoSize = True}
        LBL_SpringConstant = New Label With {.Text = "Spring Constant (k):"} : TXT_SpringConstant = New TextBox : CMB_SpringConstantUnits = New AFTUnitComboBox
        LBL_ValveClosedTorque = New Label With {.Text = "Spring Torque with" & ControlChars.NewLine & "Valve Closed (T):"} : TXT_ValveClosedTorque = New TextBox : CMB_ValveClosedTorqueUnits = New AFTUnitComboBox
        GRP_SpringProperties.Controls.Add(CHK_SwingIncludeSpring)
        AddRow(GRP_SpringProperties, 22, LBL_SpringConstant, TXT_SpringConstant, CMB_SpringConstantUnits)
        AddRow(GRP_SpringProperties, 49, LBL_ValveClosedTorque, TXT_ValveClosedTorque, CMB_ValveClosedTorqueUnits)
        HideUnhideGroupBoxControls(GRP_SpringProperties, False)

        ' Counterweight lever
        GRP_CounterweightLever = New GroupBox With {.Location = New Point(10, 455), .Size = New Size(420, 24)}
        CHK_SwingEnableCounterweight = New CheckBox With {.Text = "Counterweight Lever", .Location = New Point(10, 0), .AutoSize = True}
        LBL_Counterweight_CG = New Label With {.Text = "Distance to CG:"} : TXT_Counterweight_CG = New TextBox : CMB_Counterweight_CGUnits = New AFTUnitComboBox
        LBL_Counterweight_LeverWeight = New Label With {.Text = "Weight:"} : TXT_Counterweight_LeverWeight = New TextBox : CMB_Counterweight_WeightUnits = New AFTUnitComboBox
        LBL_Counterweight_LeverInertia = New Label With {.Text = "Inertia:"} : TXT_Counterweight_LeverInertia = New TextBox : CMB_Counterweight_InertiaUnits = New AFTUnitComboBox
        LBL_Counterweight_LeverAngle = New Label With {.Text = "Lever Angle (β, deg):"} : TXT_Counterweight_LeverAngle = New TextBox
        GRP_CounterweightLever.Controls.Add(CHK_SwingEnableCounterweight)
        AddRow(GRP_CounterweightLever, 25, LBL_Counterweight_CG, TXT_Counterweight_CG, CMB_Counterweight_CGUnits)
        AddRow(GRP_CounterweightLever, 52, LBL_Counterweight_LeverWeight, TXT_Counterweight_LeverWeight, CMB_Counterweight_WeightUnits)
        AddRow(GRP_CounterweightLever, 79, LBL_Counterweight_LeverInertia, TXT_Counterweight_LeverInertia, CMB_Counterweight_InertiaUnits)
        AddRow(GRP_CounterweightLever, 106, LBL_Counterweight_LeverAngle, TXT_Counterweight_LeverAngle, Nothing)
        HideUnhideGroupBoxControls(GRP_CounterweightLever, False)

        ' Orientation
        GRP_ValveOrientation = New AFTCheckedGroupBox With {.Location = New Point(10, 285), .Size = New Size(420, 24), .AFTText = "Custom Orientation (Horizontal Default)"}
        OPT_ValveOrientation_Horizontal = New RadioButton With {.Text = "Horizontal", .Location = New Point(10, 25), .AutoSize = True, .Checked = True, .Visible = False}
        OPT_ValveOrientation_Vertical = New RadioButton With {.Text = "Vertical", .Location = New Point(10, 48), .AutoSize = True}
        OPT_ValveOrientation_SpecifyAngle = New RadioButton With {.Text = "Angle (α, deg):", .Location = New Point(10, 71), .AutoSize = True}
        CMB_ValveOrientationAngle = New ComboBox With {.Location = New Point(140, 69), .Width = 80, .Enabled = False}
        CMB_ValveOrientationAngle.Items.AddRange({"0", "15", "30", "45", "60", "75", "90"})
        GRP_ValveOrientation.Controls.AddRange({OPT_ValveOrientation_Horizontal, OPT_ValveOrientation_Vertical, OPT_ValveOrientation_SpecifyAngle, CMB_ValveOrientationAngle})

        ' Diagram and the loss vs. position table
        PIC_CheckValveDiagram = New PictureBox With {.Location = New Point(440, 10), .Size = New Size(330, 250), .SizeMode = PictureBoxSizeMode.Zoom, .BorderStyle = BorderStyle.FixedSingle}
        FRM_ValveCvData = New GroupBox With {.Text = "Valve Loss vs. Position (Θ)", .Location = New Point(440, 265), .Size = New Size(330, 380)}
        LBL_FullyOpenAngle = New Label With {.Text = "Θ when Fully Open:", .Location = New Point(10, 25), .AutoSize = True}
        TXT_FullyOpenAngle = New TextBox With {.Location = New Point(150, 22), .Width = 70}
        LBL_FullyOpenDeg = New Label With {.Text = "deg", .Location = New Point(225, 25), .AutoSize = True}
        LBL_FullyClosedAngle = New Label With {.Text = "Θ when Fully Closed:", .Location = New Point(10, 52), .AutoSize = True}
        TXT_FullyClosedAngle = New TextBox With {.Location = New Point(150, 49), .Width = 70}
        LBL_FullyClosedDeg = New Label With {.Text = "deg", .Location = New Point(225, 52), .AutoSize = True}
        GRD_CvVsTheta = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Location = New Point(10, 80), .Size = New Size(310, 255)}
        BTN_EditCvThetaGrid = New Button With {.Text = "Edit...", .Location = New Point(10, 343), .Width = 80}
        BTN_ShowCVThetaGraph = New Button With {.Text = "Graph...", .Location = New Point(100, 343), .Width = 80}
        FRM_ValveCvData.Controls.AddRange({LBL_FullyOpenAngle, TXT_FullyOpenAngle, LBL_FullyOpenDeg, LBL_FullyClosedAngle, TXT_FullyClosedAngle, LBL_FullyClosedDeg,
                                           GRD_CvVsTheta, BTN_EditCvThetaGrid, BTN_ShowCVThetaGraph})

        mEditGrid = New ContextMenuStrip
        mPaste = New ToolStripMenuItem("Paste") With {.Name = "mPaste"}
        mClear = New ToolStripMenuItem("Clear") With {.Name = "mClear"}
        mImport = New ToolStripMenuItem("Import...") With {.Name = "mImport"}
        mCopy = New ToolStripMenuItem("Copy") With {.Name = "mCopy"}
        ToolStripSeparator1 = New ToolStripSeparator
        mAddTime = New ToolStripMenuItem("Add Time Offset...") With {.Name = "mAddTime"}
        mCvVsTime = New ToolStripMenuItem("Cv vs. Time...") With {.Name = "mCvVsTime"}
        mChangeMaxDataPoints = New ToolStripMenuItem("Change Maximum Data Points...") With {.Name = "mChangeMaxDataPoints"}
        mEditGrid.Items.AddRange({mPaste, mClear, mImport, mCopy, ToolStripSeparator1, mAddTime, mCvVsTime, mChangeMaxDataPoints})
        GRD_CvVsTheta.ContextMenuStrip = mEditGrid

        ' The orientation picture shown beside the angle option
        PIC_ValveOrientationAngle = New PictureBox With {.Visible = False}
        FlyoutPanel1 = New DevExpress.Utils.FlyoutPanel With {.Size = New Size(150, 100)}
        FlyoutPanel1.Controls.Add(PIC_ValveOrientationAngle)
        TIM_WaitToShow = New Timer With {.Interval = 600}

        BTN_OK = New Button With {.Text = "OK", .Location = New Point(600, 660), .Width = 80}
        BTN_Cancel = New Button With {.Text = "Cancel", .Location = New Point(690, 660), .Width = 80, .DialogResult = DialogResult.Cancel}
        CancelButton = BTN_Cancel
        Controls.AddRange({FRM_SwingCheck_Model, GRP_SpringProperties, GRP_CounterweightLever, GRP_ValveOrientation, PIC_CheckValveDiagram, FRM_ValveCvData,
                           FlyoutPanel1, BTN_OK, BTN_Cancel})
        FlyoutPanel1.Visible = False

        ' Events
        AddHandler Load, AddressOf CheckValveInertiaModel_Load
        AddHandler KeyDown, AddressOf CheckValveInertiaModel_KeyDown
        AddHandler OPT_TranslatingNozzlePlug.CheckedChanged, AddressOf OPT_TranslatingDiskPlug_CheckedChanged
        AddHandler OPT_SwingCheck.CheckedChanged, AddressOf OPT_SwingCheck_CheckedChanged
        AddHandler GRP_CounterweightLever.MouseEnter, AddressOf GRP_CounterweightLever_MouseEnter
        AddHandler GRP_CounterweightLever.MouseLeave, AddressOf GRP_CounterweightLever_MouseLeave
        AddHandler FRM_SwingCheck_Model.MouseEnter, AddressOf FRM_SwingCheckModel_MouseEnter
        AddHandler FRM_SwingCheck_Model.MouseLeave, AddressOf FRM_SwingCheckModel_MouseLeave
        AddHandler FRM_ValveCvData.MouseEnter, AddressOf FRM_ValveCvData_MouseEnter
        AddHandler FRM_ValveCvData.MouseLeave, AddressOf FRM_ValveCvData_MouseLeave
        AddHandler TXT_LengthToCG.MouseEnter, AddressOf TXT_LengthToCG_MouseEnter
        AddHandler TXT_LengthToCG.MouseLeave, AddressOf TXT_LengthToCG_MouseLeave
        AddHandler TXT_DiskArea.MouseEnter, AddressOf TXT_DiskArea_MouseEnter
        AddHandler TXT_DiskArea.MouseLeave, AddressOf TXT_DiskArea_MouseLeave
        AddHandler TXT_DiskWeight.MouseEnter, AddressOf TXT_DiskWeight_MouseEnter
        AddHandler TXT_DiskWeight.MouseLeave, AddressOf TXT_DiskWeight_MouseLeave
        AddHandler TXT_DiskInertia.MouseEnter, AddressOf TXT_DiskInertia_MouseEnter
        AddHandler TXT_DiskInertia.MouseLeave, AddressOf TXT_DiskInertia_MouseLeave
        AddHandler TXT_FullyClosedAngle.MouseEnter, AddressOf TXT_FullyClosedAngle_MouseEnter
        AddHandler TXT_FullyClosedAngle.MouseLeave, AddressOf TXT_FullyClosedAngle_MouseLeave
        AddHandler TXT_FullyOpenAngle.MouseEnter, AddressOf TXT_FullyOpenAngle_MouseEnter
        AddHandler TXT_FullyOpenAngle.MouseLeave, AddressOf TXT_FullyOpenAngle_MouseLeave
        AddHandler TXT_SpringConstant.MouseEnter, AddressOf TXT_SpringConstant_MouseEnter
        AddHandler TXT_SpringConstant.MouseLeave, AddressOf TXT_SpringConstant_MouseLeave
        AddHandler TXT_ValveClosedTorque.MouseEnter, AddressOf TXT_ValveClosedTorque_MouseEnter
        AddHandler TXT_ValveClosedTorque.MouseLeave, AddressOf TXT_ValveClosedTorque_MouseLeave
        AddHandler TXT_Counterweight_CG.MouseEnter, AddressOf TXT_Counterweight_CG_MouseEnter
        AddHandler TXT_Counterweight_CG.MouseLeave, AddressOf TXT_Counterweight_CG_MouseLeave
        AddHandler TXT_Counterweight_LeverWeight.MouseEnter, AddressOf TXT_Counterweight_LeverWeight_MouseEnter
        AddHandler TXT_Counterweight_LeverWeight.MouseLeave, AddressOf TXT_Counterweight_LeverWeight_MouseLeave
        AddHandler TXT_Counterweight_LeverInertia.MouseEnter, AddressOf TXT_Counterweight_LeverInertia_MouseEnter
        AddHandler TXT_Counterweight_LeverInertia.MouseLeave, AddressOf TXT_Counterweight_LeverInertia_MouseLeave
        AddHandler TXT_Counterweight_LeverAngle.MouseEnter, AddressOf TXT_Counterweight_LeverAngle_MouseEnter
        AddHandler TXT_Counterweight_LeverAngle.MouseLeave, AddressOf TXT_Counterweight_LeverAngle_MouseLeave
        AddHandler CMB_ValveOrientationAngle.MouseEnter, AddressOf CMB_ValveOrientationAngle_MouseEnter
        AddHandler CMB_ValveOrientationAngle.MouseLeave, AddressOf CMB_ValveOrientationAngle_MouseLeave
        AddHandler OPT_ValveOrientation_SpecifyAngle.MouseHover, AddressOf OPT_ValveOrientation_SpecifyAngle_MouseHover
        AddHandler OPT_ValveOrientation_SpecifyAngle.CheckedChanged, AddressOf OPT_ValveOrientation_SpecifyAngle_CheckedChanged
        AddHandler GRP_ValveOrientation.CheckedChanged, Sub(s, e) GRP_ValveOrientation_CheckedChanged()
        AddHandler CHK_SwingEnableCounterweight.CheckedChanged, Sub(s, e) CHK_SwingEnableCounterweight_CheckedChanged()
        AddHandler OPT_FluidMass_User.CheckedChanged, AddressOf OPT_FluidMass_User_CheckedChanged
        AddHandler OPT_FluidMass_None.CheckedChanged, AddressOf OPT_FluidMass_None_CheckedChanged
        AddHandler CHK_SwingIncludeSpring.CheckedChanged, AddressOf CHK_SwingIncludeSpring_CheckedChanged
        AddHandler CMB_LengthToCGUnits.SelectedIndexChanged, AddressOf CMB_LengthToCGUnits_SelectedIndexChanged
        AddHandler BTN_ShowCVThetaGraph.Click, AddressOf BTN_ShowCVThetaGraph_Click
        AddHandler BTN_EditCvThetaGrid.Click, AddressOf BTN_EditCvThetaGrid_Click
        AddHandler mEditGrid.ItemClicked, AddressOf mEditGrid_ItemClicked
        AddHandler BTN_OK.Click, AddressOf BTN_OK_Click
        AddHandler BTN_Cancel.Click, AddressOf BTN_Cancel_Click
        AddHandler TIM_WaitToShow.Tick, Sub(s, e)
                                            TIM_WaitToShow.Enabled = False
                                            ShowPicture()
                                        End Sub
    End Sub

    ' A label, a value box and (when given) a unit list on one line of a group box.
    Private Shared Sub AddRow(ByVal Group As Control, ByVal Y As Integer, ByVal Lbl As Label, ByVal Box As TextBox, ByVal Units As ComboBox)
        Lbl.Location = New Point(10, Y + 3) : Lbl.AutoSize = True
        Box.Location = New Point(200, Y) : Box.Width = 90
        Group.Controls.Add(Lbl) : Group.Controls.Add(Box)
        If Units IsNot Nothing Then
            Units.Location = New Point(295, Y) : Units.Width = 90 : Units.DropDownStyle = ComboBoxStyle.DropDownList
            Group.Controls.Add(Units)
        End If
    End Sub

    ' Pressing F2 twice re-applies the highlight to the boxes now shown, leaving it as it was.
    Private Sub ToggleHighlightTwice()
        CheckValveInertiaModel_KeyDown(Me, New KeyEventArgs(Keys.F2))
        CheckValveInertiaModel_KeyDown(Me, New KeyEventArgs(Keys.F2))
    End Sub

    ' The loss table's headers: the point, the position (Θ for a swing check, the travel length
    ' for a nozzle/plug) and the loss by the valve's loss type, with Kv beside Cv for a swing
    ' check; the table holds the most data points allowed.
    Private Sub LoadValveCvDataGridHeaders()
        Dim LossName As String
        Select Case FormJctObj.JCheckValve.LossType
            Case ValveObjectClass.ValveLossTypes.CV : LossName = "Cv"
            Case ValveObjectClass.ValveLossTypes.Kv : LossName = "Kv"
            Case Else : LossName = "K"
        End Select
        With GRD_CvVsTheta
            .Cols = 4
            .Rows = Math.Max(ComponentData.GeneralPref.MaxDataPointsInTables, 20) + 1
            .FixedRows = 1
            .FixedCols = 1
            .TextMatrix(0, 0) = "Point"
            If OPT_SwingCheck.Checked Then
                .TextMatrix(0, 1) = "Θ" & vbCrLf & "(deg)"
                .TextMatrix(0, 3) = If(LossName = "Cv", "Kv", "")
            Else
                .TextMatrix(0, 1) = "Travel Length (L)" & vbCrLf & AddParen(CStr(CMB_LengthToCGUnits.SelectedItem?.Name), False)
                .TextMatrix(0, 3) = ""
            End If
            .TextMatrix(0, 2) = LossName
            For r As Integer = 1 To .Rows - 1
                .TextMatrix(r, 0) = CStr(r)
            Next
        End With
    End Sub

    ' The diagram layers, each the size of the valve picture: the valve drawn (with or without the
    ' counterweight) and transparent overlays for the references and the field highlights,
    ' which the program draws no marks on here.
    Private Sub SetValveBitmaps()
        Dim Valve As Bitmap = My.Resources.swing_check_valve
        DiagBase = New Bitmap(Valve)
        DiagBaseCW = New Bitmap(Valve)
        Dim Blank As Func(Of Bitmap) = Function() New Bitmap(Valve.Width, Valve.Height)
        DiagLength = Blank() : DiagArea = Blank() : DiagWeight = Blank() : DiagInertia = Blank() : DiagTheta = Blank()
        DiagSpring = Blank() : DiagTorqueForce = Blank() : DiagAlpha = Blank() : DiagSpringInputs = Blank()
        DiagWeightCW = Blank() : DiagBeta = Blank() : DiagInertiaCW = Blank() : DiagLengthCW = Blank()
        DiagCWRefs = Blank() : DiagBaseRefs = Blank()
    End Sub

End Class

' The loss types of a valve (its LossType) as the check valve windows name them.
Friend NotInheritable Class ValveObjectClass
    Friend Enum ValveLossTypes
        CV = checkvalveLossType.Cvfactor
        Kv = checkvalveLossType.KvFactor
        K = checkvalveLossType.LossCoeff
    End Enum
End Class

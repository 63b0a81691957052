' Holds the data-entry side of the check valve force balance form: the controls it reads, the
' diagram layer bitmaps, the close-time validation, the loss-table context menu and the diagram
' redraw. DataOnCloseOK reads the text boxes, option buttons and the GRD_CvVsTheta grid, and stops
' at the first invalid value. mEditGrid_ItemClicked sends menu commands to shared grid routines
' that act on GRD_CvVsTheta. UpdateValvePicture picks a base bitmap, draws the overlay layers onto
' it, and shows the result in PIC_CheckValveDiagram. The valve type options and the counterweight
' check box control both which checks run and which layers are drawn.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Linq
Imports CodeBase.ComponentData
Imports CodeBase.CommonControls
Imports CodeBase.CommonNumbers
Imports CodeBase.GlobalDeclarations
Imports CodeBase.Junction_Mod
Imports CodeBase.Common_Mod
Imports CodeBase.DataTableFunctions
Imports CodeBase.My.Resources

Partial Public Class CheckValveForceBalance_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents LBL_SpringConstant As System.Windows.Forms.Label
    Public WithEvents LBL_ValveClosedTorque As System.Windows.Forms.Label
    Public WithEvents TXT_SpringConstant As System.Windows.Forms.TextBox
    Public WithEvents TXT_ValveClosedTorque As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Loss table grid. Column 1 holds Θ (swing check) or travel length (translating nozzle/plug),
    ''' and column 2 holds the loss value. The validation and the menu commands read data from row 1
    ''' and column 1 onward.
    ''' </summary>
    Public WithEvents GRD_CvVsTheta As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TXT_FullyClosedAngle As System.Windows.Forms.TextBox
    Public WithEvents LBL_FullyClosedAngle As System.Windows.Forms.Label
    Public WithEvents TXT_FullyOpenAngle As System.Windows.Forms.TextBox
    Public WithEvents TXT_DiskArea As System.Windows.Forms.TextBox
    Public WithEvents LBL_DiskArea As System.Windows.Forms.Label
    Public WithEvents TXT_DiskWeight As System.Windows.Forms.TextBox
    Public WithEvents TXT_LengthToCG As System.Windows.Forms.TextBox
    Public WithEvents LBL_DiskWeight As System.Windows.Forms.Label
    Public WithEvents LBL_LengthToCG As System.Windows.Forms.Label
    Public WithEvents LBL_FullyOpenAngle As System.Windows.Forms.Label
    Public WithEvents OPT_ValveOrientation_SpecifyAngle As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Its text is range-checked during validation and compared with "90" and "0" when the diagram
    ''' is drawn.
    ''' </summary>
    Friend WithEvents CMB_ValveOrientationAngle As System.Windows.Forms.ComboBox
    Friend WithEvents PIC_CheckValveDiagram As System.Windows.Forms.PictureBox
    Public WithEvents OPT_TranslatingNozzlePlug As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SwingCheck As System.Windows.Forms.RadioButton
    Public WithEvents TXT_DiskInertia As System.Windows.Forms.TextBox
    Public WithEvents LBL_DiskInertia As System.Windows.Forms.Label
    ''' <summary>
    ''' Its AFTChecked state decides whether the orientation angle is validated at all.
    ''' </summary>
    Friend WithEvents GRP_ValveOrientation As AFTCheckedGroupBox
    Public WithEvents TXT_FluidMass_User As System.Windows.Forms.TextBox
    Public WithEvents OPT_FluidMass_User As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_SwingIncludeSpring As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Context menu for the loss grid. Items are matched by Name in mEditGrid_ItemClicked, and the
    ''' time-related items and separator are hidden when it is opened from the edit button.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCvVsTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When checked, the counterweight fields are validated and DiagBaseCW is used instead of
    ''' DiagBase as the diagram canvas.
    ''' </summary>
    Friend WithEvents CHK_SwingEnableCounterweight As CheckBox
    Public WithEvents TXT_Counterweight_CG As TextBox
    Public WithEvents LBL_Counterweight_CG As Label
    Public WithEvents TXT_Counterweight_LeverWeight As TextBox
    Public WithEvents LBL_Counterweight_LeverWeight As Label
    Public WithEvents LBL_Counterweight_LeverInertia As Label
    Public WithEvents TXT_Counterweight_LeverInertia As TextBox
    Public WithEvents LBL_Counterweight_LeverAngle As Label
    Public WithEvents TXT_Counterweight_LeverAngle As TextBox

#Region "Private Variables"

    ''' <summary>
    ''' Diagram layers. DiagBase or DiagBaseCW is the canvas that the other bitmaps are drawn onto
    ''' at the origin, so drawing changes the canvas bitmap itself.
    ''' </summary>
    Private DiagBase As Bitmap
    Private DiagLength As Bitmap
    Private DiagArea As Bitmap
    Private DiagWeight As Bitmap
    Private DiagInertia As Bitmap
    Private DiagTheta As Bitmap
    Private DiagSpring As Bitmap
    Private DiagTorqueForce As Bitmap
    Private DiagAlpha As Bitmap
    Private DiagSpringInputs As Bitmap
    Private DiagBaseCW As Bitmap
    Private DiagWeightCW As Bitmap
    Private DiagBeta As Bitmap
    Private DiagInertiaCW As Bitmap
    Private DiagLengthCW As Bitmap
    ''' <summary>
    ''' Reference overlays, drawn only for swing check valves; DiagBaseRefs takes precedence when
    ''' both flags are set.
    ''' </summary>
    Private DiagCWRefs As Bitmap
    Private DiagBaseRefs As Bitmap

#End Region

#Region "Data Handling"

    ''' <summary>
    ''' Runs the checks in a fixed order and returns False at the first failure, usually after
    ''' moving focus to the offending control. Numeric fields are checked only when they are not
    ''' empty, so a blank field passes here. True is returned only when every applicable check
    ''' passes.
    ''' </summary>
    Private Function DataOnCloseOK() As Boolean
        'Returns True if data on form is OK to close.

        Dim vWarn As Boolean = False
        Dim vCvVsThetaTable() As Single
        Dim vRow As Integer
        Dim vCol As Integer
        ' Row index of the last complete row of the loss table; -1 means no incomplete row has
        ' been found yet.
        Dim vLastValueRow As Integer
        Dim vMsg As String
        Dim msg As String

        'Check length to center of gravity parameter
        If TXT_LengthToCG.Text.Length > 0 Then
            ' Lower limit 0 (Greater_NotEqualTo) with no upper limit means the value must be
            ' strictly positive. The label text without its colon names the field in the warning.
            ' vWarn is read after each call to decide whether closing is refused.
            Call CheckParameterMagnitude(TXT_LengthToCG, LBL_LengthToCG.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
            If vWarn Then
                TXT_LengthToCG.Select()
                Return False
            End If
        End If

        'Check disk area parameter
        If TXT_DiskArea.Text.Length > 0 Then
            Call CheckParameterMagnitude(TXT_DiskArea, LBL_DiskArea.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
            If vWarn Then
                TXT_DiskArea.Select()
                Return False
            End If
        End If

        'Check disk weight parameter
        If TXT_DiskWeight.Text.Length > 0 Then
            Call CheckParameterMagnitude(TXT_DiskWeight, LBL_DiskWeight.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
            If vWarn Then
                TXT_DiskWeight.Select()
                Return False
            End If
        End If

        'Check disk inertia parameter
        If OPT_SwingCheck.Checked AndAlso TXT_DiskInertia.Text.Length > 0 Then
            ' Disk inertia applies only to swing check valves, so it is skipped for the
            ' translating type.
            Call CheckParameterMagnitude(TXT_DiskInertia, LBL_DiskInertia.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
            If vWarn Then
                TXT_DiskInertia.Select()
                Return False
            End If
        End If

        ' User Specified Mass of Displaced Fluid
        If OPT_SwingCheck.Checked AndAlso OPT_FluidMass_User.Checked = True AndAlso TXT_FluidMass_User.Text.Length > 0 Then
            ' Checked only when the swing type and the user mass option are both selected; the
            ' value must be strictly positive.
            Call CheckParameterMagnitude(TXT_FluidMass_User, "User Specified Mass of Displaced Fluid", 0.0#, magnitudeValueTypeEnum.Greater_NotEqualTo, 0.0#, magnitudeValueTypeEnum.NoLimit, vWarn, False)
            If vWarn Then
                TXT_FluidMass_User.Select()
                Return False
            End If
        End If

        'Check full open angle parameter
        If OPT_SwingCheck.Checked AndAlso TXT_FullyOpenAngle.Text.Length > 0 Then
            ' Both angle checks accept 0 through 90 inclusive.
            Call CheckParameterMagnitude(TXT_FullyOpenAngle, LBL_FullyOpenAngle.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.GreaterOrEqualTo, 90, magnitudeValueTypeEnum.LessOrEqualTo, vWarn, False)
            If vWarn Then
                TXT_FullyOpenAngle.Select()
                Return False
            End If
        End If

        'Check full closed angle parameter
        If OPT_SwingCheck.Checked AndAlso TXT_FullyClosedAngle.Text.Length > 0 Then
            Call CheckParameterMagnitude(TXT_FullyClosedAngle, LBL_FullyClosedAngle.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.GreaterOrEqualTo, 90, magnitudeValueTypeEnum.LessOrEqualTo, vWarn, False)
            If vWarn Then
                TXT_FullyClosedAngle.Select()
                Return False
            End If
        End If

        'Check that fully open angle < fully closed angle
        If OPT_SwingCheck.Checked AndAlso TXT_FullyOpenAngle.Text.Length > 0 AndAlso TXT_FullyClosedAngle.Text.Length > 0 _
            AndAlso CSingle(TXT_FullyOpenAngle.Text, False, False) >= CSingle(TXT_FullyClosedAngle.Text, False, False) Then
            ' Equal angles are rejected too. For example, open 10 and closed 80 passes, while open
            ' 80 and closed 80 fails here.
            msg = LBL_FullyOpenAngle.Text.Replace(":", "") & " must be less than " &
               LBL_FullyClosedAngle.Text.Replace(":", "") & "."
            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            TXT_FullyOpenAngle.Select()
            Return False
        End If

        'Check loss coefficient table
        ReDim vCvVsThetaTable(2)
        ' Stays -1 until the scan finds a row with a blank cell.
        vLastValueRow = -1
        With GRD_CvVsTheta
            ' A cell that is non-numeric and non-blank rejects the whole table. Blank cells are
            ' allowed and mark the end of the data. The scan covers every row, so bad text after a
            ' gap is still caught.
            For vRow = 1 To .Rows - 1
                For vCol = 1 To 2
                    If Not IsNumeric(.TextMatrix(vRow, vCol)) Then
                        If .TextMatrix(vRow, vCol) <> "" Then
                            msg = "All loss table values must be numeric."
                            ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            Return False
                        End If
                    End If
                Next vCol
                ' Only the first incomplete row sets the value; the row before it becomes the last
                ' data row. Example: rows 1–3 filled and row 4 blank gives 3. If row 1 itself is
                ' incomplete, the value is 1, which the Case 1 branch below rejects.
                If IsNumeric(.TextMatrix(vRow, 1)) = False Or IsNumeric(.TextMatrix(vRow, 2)) = False Then
                    If vLastValueRow < 0 Then
                        If vRow = 1 Then
                            vLastValueRow = 1
                        Else
                            vLastValueRow = vRow - 1
                        End If
                    End If
                End If
            Next vRow
            ' No incomplete row means every grid row holds data, so the last row is the final grid
            ' row. A grid with only row 0 leaves 0 here, which matches neither case below.
            If vLastValueRow < 0 Then
                vLastValueRow = .Rows - 1
            End If
        End With

        Dim vMsg3 As String  ' Figure out the right name to use for the dataset in user messages.
        ' Picks the table name used in the messages below, based on the valve type.
        If OPT_SwingCheck.Checked Then
            vMsg3 = "Valve Loss vs. Θ"
        ElseIf OPT_TranslatingNozzlePlug.Checked Then
            vMsg3 = "Valve Loss vs. Travel Length"
        End If
        With GRD_CvVsTheta
            ' 2 or more means at least two complete rows, so the first and last rows are checked.
            ' 1 means zero or one row and is always rejected for either valve type.
            Select Case vLastValueRow
                Case Is >= 2
                    ' Select Case True runs the branch of the first option that is checked.
                    Select Case True
                        Case OPT_SwingCheck.Checked  'swing check
                            If CDbl(.TextMatrix(1, 1)) < 0.0 Then
                                vMsg = "The first Θ entered in the " & vMsg3 & " table must greater than or equal to zero."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            ElseIf CSingle(.TextMatrix(1, 1), False, False) > 90.0 Then
                                vMsg = "The first Θ entered in the " & vMsg3 & " table must greaterless than or equal to 90 degrees."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            ElseIf Me.TXT_FullyOpenAngle.Text.Length > 0 AndAlso NearRealNumbers(CSingle(Me.TXT_FullyOpenAngle.Text, False, False), CSingle(.TextMatrix(1, 1), False, False), 0.99999) = False Then
                                vMsg = "The first Θ entered in the " & vMsg3 & " table must match the specified Θ When Fully Open value."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Me.TXT_FullyOpenAngle.Select()
                                Return False
                            ElseIf CDbl(.TextMatrix(vLastValueRow, 1)) < 0.0 Then
                                vMsg = "The last Θ entered in the " & vMsg3 & " table must greater than or equal to zero."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            ElseIf CSingle(.TextMatrix(vLastValueRow, 1), False, False) > 90.0 Then
                                vMsg = "The last Θ entered in the " & vMsg3 & " table must less than or equal to 90 degrees."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            ElseIf Me.TXT_FullyClosedAngle.Text.Length > 0 AndAlso NearRealNumbers(CSingle(Me.TXT_FullyClosedAngle.Text, False, False), CSingle(.TextMatrix(vLastValueRow, 1), False, False), 0.99999) = False Then
                                vMsg = "The last Θ entered in the " & vMsg3 & " table must match the specified Θ When Fully Closed value."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Me.TXT_FullyClosedAngle.Select()
                                Return False
                            ElseIf CSingle(.TextMatrix(vLastValueRow, 2), False, False) > 0.0 Then
                                vMsg = "The last Loss Value in the " & vMsg3 & " table must be zero (valve is closed)."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            End If

                        Case OPT_TranslatingNozzlePlug.Checked  'Translating Nozzle/Plug
                            ' The translating type has no angle range: only a positive first
                            ' length and a positive last loss value are rejected.
                            If CSingle(.TextMatrix(1, 1), False, False) > 0.0 Then
                                vMsg = "The first Length Value in the " & vMsg3 & " table must be zero (valve is open)."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            ElseIf CSingle(.TextMatrix(vLastValueRow, 2), False, False) > 0.0 Then
                                vMsg = "The last Loss Value in the " & vMsg3 & " table must be zero (valve is closed)."
                                ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                                Return False
                            End If
                    End Select
                ' The same message is shown for either valve type, because one row cannot hold
                ' both the open and the closed end.
                Case 1
                    Select Case True
                        Case OPT_SwingCheck.Checked  'swing check
                            vMsg = "The " & vMsg3 & " table must start with a Fully Open value and end with a Fully Closed value."
                            ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            Return False
                        Case OPT_TranslatingNozzlePlug.Checked  'Translating Nozzle/Plug
                            vMsg = "The " & vMsg3 & " table must start with a Fully Open value and end with a Fully Closed value."
                            ShowMessage(vMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            Return False
                    End Select
            End Select
        End With

        'Check spring fields
        If (OPT_SwingCheck.Checked AndAlso CHK_SwingIncludeSpring.Checked) Or OPT_TranslatingNozzlePlug.Checked Then

            'Check spring constant
            If TXT_SpringConstant.Text.Length > 0 Then
                Call CheckParameterMagnitude(TXT_SpringConstant, LBL_SpringConstant.Text.Replace(":", ""), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
                If vWarn Then
                    TXT_SpringConstant.Select()
                    Return False
                End If
            End If

            'Check valve closed torque
            If TXT_ValveClosedTorque.Text.Length > 0 Then
                ' Unlike the spring constant, zero torque is allowed (GreaterOrEqualTo). Line
                ' breaks in the label are turned into spaces for the message.
                Call CheckParameterMagnitude(TXT_ValveClosedTorque, LBL_ValveClosedTorque.Text.Replace(":", "").Replace(vbCrLf, " "), 0, magnitudeValueTypeEnum.GreaterOrEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
                If vWarn Then
                    TXT_ValveClosedTorque.Select()
                    Return False
                End If
            End If

        End If

        'Check user specified orientation angle
        If GRP_ValveOrientation.AFTChecked AndAlso OPT_ValveOrientation_SpecifyAngle.Checked AndAlso CMB_ValveOrientationAngle.Text.Length > 0 Then
            ' Checked only when the orientation group is enabled and the specify-angle option is
            ' chosen; the allowed range is 0 through 90 inclusive.
            Call CheckParameterMagnitude(CMB_ValveOrientationAngle, "User Specified Orientation Angle", 0, magnitudeValueTypeEnum.GreaterOrEqualTo, 90, magnitudeValueTypeEnum.LessOrEqualTo, vWarn, False)
            If vWarn Then
                CMB_ValveOrientationAngle.Select()
                Return False
            End If
        End If

        ' Counterweight checks depend only on this check box, not on the valve type option. CG,
        ' lever weight and lever inertia must be strictly positive, and the lever angle must be
        ' from -180 through 180 inclusive.
        If CHK_SwingEnableCounterweight.Checked = True Then
            'Check Counterweight parameters
            If TXT_Counterweight_CG.Text.Length > 0 Then
                Call CheckParameterMagnitude(TXT_Counterweight_CG, LBL_Counterweight_CG.Text.Replace(":", "").Replace(vbCrLf, " "), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
                If vWarn Then
                    TXT_Counterweight_CG.Select()
                    Return False
                End If
            End If
            If TXT_Counterweight_LeverWeight.Text.Length > 0 Then
                Call CheckParameterMagnitude(TXT_Counterweight_LeverWeight, LBL_Counterweight_LeverWeight.Text.Replace(":", "").Replace(vbCrLf, " "), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
                If vWarn Then
                    TXT_Counterweight_LeverWeight.Select()
                    Return False
                End If
            End If
            If TXT_Counterweight_LeverInertia.Text.Length > 0 Then
                Call CheckParameterMagnitude(TXT_Counterweight_LeverInertia, LBL_Counterweight_LeverInertia.Text.Replace(":", "").Replace(vbCrLf, " "), 0, magnitudeValueTypeEnum.Greater_NotEqualTo, 0, magnitudeValueTypeEnum.NoLimit, vWarn, False)
                If vWarn Then
                    TXT_Counterweight_LeverInertia.Select()
                    Return False
                End If
            End If
            If TXT_Counterweight_LeverAngle.Text.Length > 0 Then
                Call CheckParameterMagnitude(TXT_Counterweight_LeverAngle, LBL_Counterweight_LeverAngle.Text.Replace(":", "").Replace(vbCrLf, " "), -180, magnitudeValueTypeEnum.GreaterOrEqualTo, 180, magnitudeValueTypeEnum.LessOrEqualTo, vWarn, False)
                If vWarn Then
                    TXT_Counterweight_LeverAngle.Select()
                    Return False
                End If
            End If
        End If

        'All required variables have been set to valid values; Return True.
        Return True

    End Function

#End Region

#Region "mEditGrid (ContextMenuStrip)"
    ''' <summary>
    ''' Hides the time-related items before showing the menu. The y offset of the button's height
    ''' opens the menu just below its lower-left corner, and sender is assumed to be a Button.
    ''' </summary>
    Private Sub BTN_EditCvThetaGrid_Click(sender As Object, e As EventArgs)
        mAddTime.Visible = False
        mCvVsTime.Visible = False
        ToolStripSeparator1.Visible = False
        mEditGrid.Show(sender, 0, CType(sender, Button).Height)
    End Sub

    ''' <summary>
    ''' Hides the menu, then sends the command to the shared grid routine chosen by the clicked
    ''' item's Name. An item with no matching case, such as mAddTime, does nothing beyond the cursor
    ''' change.
    ''' </summary>
    Private Sub mEditGrid_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        '*** Edit Grid Menu ************************

        Me.Cursor = Cursors.WaitCursor
        Dim vGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = GRD_CvVsTheta

        mEditGrid.Hide()

        'view menu item clicked
        Select Case e.ClickedItem.Name
            Case mPaste.Name
                Call SpecWindowPasteMultipliers(vGrid, False)
            Case mClear.Name
                ' Clears the text of the scrollable cells only, so fixed header rows and columns
                ' and cell formatting are kept.
                vGrid.Clear(C1.Win.C1FlexGrid.Classic.ClearWhereSettings.flexClearScrollable,
                            C1.Win.C1FlexGrid.Classic.ClearWhatSettings.flexClearText)
            Case mImport.Name
                Dim vAxesIndex As Integer = 0
                Call SpecWindowImportMultipliers(vGrid, vAxesIndex, False)
            Case mCopy.Name
                Call SpecWindowCopyMultipliers(vGrid, False, False)
            Case mChangeMaxDataPoints.Name
                Call ChangeMaxAllowedDataPoints(vGrid, Me)
        End Select

        Me.Cursor = Cursors.Default

    End Sub
#End Region


    ''' <summary>
    ''' Builds the diagram by layering overlays onto one base bitmap. The overlay flags are read
    ''' from members not defined in this file, and at most one highlight layer is drawn per call.
    ''' </summary>
    Private Sub UpdateValvePicture()

        Dim origin As Point = New Point(0, 0)

        ' Runs before any layer field is read, because every bitmap drawn below comes from those
        ' fields.
        Call SetValveBitmaps()

        Dim g As System.Drawing.Graphics

        ' The Graphics object draws directly into the chosen base bitmap, which is the same bitmap
        ' assigned to the picture box at the end.
        If CHK_SwingEnableCounterweight.Checked Then
            g = System.Drawing.Graphics.FromImage(DiagBaseCW)
        Else
            g = System.Drawing.Graphics.FromImage(DiagBase)
        End If

        ' Under Option Strict Off, CheckState converts to Boolean, so both Checked and
        ' Indeterminate count as true.
        If OPT_SwingCheck.Checked = True And CHK_SwingIncludeSpring.CheckState Then
            g.DrawImage(DiagSpringInputs, origin)
        End If

        If OPT_SwingCheck.Checked Then
            If BaseRefActive Then
                g.DrawImage(DiagBaseRefs, origin)
            ElseIf CWRefActive Then
                g.DrawImage(DiagCWRefs, origin)
            End If
        End If

        ' Only the first flag that is true, in this order, draws its layer. The inertia and
        ' counterweight layers also require the swing type. The alpha layer is skipped when the
        ' orientation text is exactly "90" or "0"; this is a plain string comparison, so "90.0"
        ' still draws it.
        If LengthActive Then
            g.DrawImage(DiagLength, origin)
        ElseIf AreaActive Then
            g.DrawImage(DiagArea, origin)
        ElseIf WeightActive Then
            g.DrawImage(DiagWeight, origin)
        ElseIf InertiaActive And OPT_SwingCheck.Checked = True Then
            g.DrawImage(DiagInertia, origin)
        ElseIf ThetaActive Then
            g.DrawImage(DiagTheta, origin)
        ElseIf SpringActive Then
            g.DrawImage(DiagSpring, origin)
        ElseIf TorqueForceActive Then
            g.DrawImage(DiagTorqueForce, origin)
        ElseIf CWInertiaActive And OPT_SwingCheck.Checked = True Then
            g.DrawImage(DiagInertiaCW, origin)
        ElseIf CWWeightActive And OPT_SwingCheck.Checked = True Then
            g.DrawImage(DiagWeightCW, origin)
        ElseIf CWLengthActive And OPT_SwingCheck.Checked = True Then
            g.DrawImage(DiagLengthCW, origin)
        ElseIf CWBetaActive And OPT_SwingCheck.Checked = True Then
            g.DrawImage(DiagBeta, origin)
        ElseIf AlphaActive And CMB_ValveOrientationAngle.Text <> "90" And CMB_ValveOrientationAngle.Text <> "0" Then
            g.DrawImage(DiagAlpha, origin)
        End If

        ' Only the Graphics object is released; the base bitmap keeps the drawn layers.
        g.Dispose()

        ' Shows the same base that was drawn on, so the displayed image matches the counterweight
        ' setting used above.
        If CHK_SwingEnableCounterweight.Checked Then
            PIC_CheckValveDiagram.Image = DiagBaseCW
        Else
            PIC_CheckValveDiagram.Image = DiagBase
        End If

    End Sub

End Class

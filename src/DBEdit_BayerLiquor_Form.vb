' Dialog for entering or editing a fluid's name and its six Bayer liquor values (TA, TC, A, Cl,
' SO4, TOC). The caller first calls ShowEditFluid or ShowNewFluid to set the mode and fill the
' boxes, then shows the form. OK checks the name and then each value in turn, stops at the first
' failure with a message and focus on that box, and closes with DialogResult.OK only when every
' check passes. Nothing here writes the entered values back to the Fluid.
#Region "Usings"

Imports RenveviaUserControlsVb
Imports DevExpress.XtraEditors
Imports RENVEVIA.RTL

#End Region

Friend Class DBEdit_BayerLiquor_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to False on Load and set to True only by the Cancel button, so closing the form any
    ''' other way leaves it False.
    ''' </summary>
    Friend Cancelled As Boolean
    ''' <summary>
    ''' If neither Show method is called, this keeps its default, formusageNew, which is the enum's
    ''' first member.
    ''' </summary>
    Private FormUsage As BayerFormUsageEnum

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' LocalFluid is only read here, even though it is passed ByRef. The name box gets False as the
    ''' first flag, where ShowNewFluid passes True.
    ''' </summary>
    Friend Sub ShowEditFluid(ByRef LocalFluid As Fluid)

        FormUsage = BayerFormUsageEnum.formusageEdit

        With LocalFluid

            If Not (EmptyString(.FluidName)) Then TXT_FluidName.Text = .FluidName

            EnableTextBox(TXT_FluidName, False, True, False)

            ' Only positive values are copied, so a zero or negative field leaves its box's
            ' existing text untouched.
            If (.BayerTA > 0.0) Then TXT_BayerTA.Text = ToSTR(.BayerTA)
            If (.BayerTC > 0.0) Then TXT_BayerTC.Text = ToSTR(.BayerTC)
            If (.BayerA > 0.0) Then TXT_BayerA.Text = ToSTR(.BayerA)
            If (.BayerCl > 0.0) Then TXT_BayerCl.Text = ToSTR(.BayerCl)
            If (.BayerSO4 > 0.0) Then TXT_BayerSO4.Text = ToSTR(.BayerSO4)
            If (.BayerTOC > 0.0) Then TXT_BayerTOC.Text = ToSTR(.BayerTOC)

        End With

        CenterForm(Me)

    End Sub

    Friend Sub ShowNewFluid()

        FormUsage = BayerFormUsageEnum.formusageNew

        EnableTextBox(TXT_FluidName, True, True, False)

        CenterForm(Me)

    End Sub

    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click

        Cancelled = True

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        ' When EXE_Mode is on, a runtime error in this handler is skipped and execution carries on
        ' at the next statement.
        If EXE_Mode Then On Error Resume Next

        Dim OKToWriteOut As Boolean = True
        Dim Msg As String = ""

        ' The checks form one ElseIf chain, so a click reports at most one problem. An empty name
        ' is caught before any value is looked at.
        If (EmptyString(TXT_FluidName.Text)) Then

            OKToWriteOut = False
            Msg = "No name for the fluid was entered."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_FluidName
                If (.Enabled And .Visible) Then .Focus()
            End With

        ElseIf GetCustomFluidIndex(TXT_FluidName.Text) > 0 And FormUsage = BayerFormUsageEnum.formusageNew Then

            ' Reached only in New mode, because the chain condition tests FormUsage. In Edit mode
            ' a name that already has a custom-fluid index passes.
            OKToWriteOut = False
            Msg = "The name of the fluid entered is already used. Please select a different name."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_FluidName
                If (.Enabled And .Visible) Then .Focus()
            End With


        ElseIf CSingle(TXT_BayerTA.Text, False, False) < 0.0 Then

            ' Only a value below zero fails this check, so an entry of 0 is accepted.
            OKToWriteOut = False
            Msg = "Please enter a valid 'TA' value."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_BayerTA
                If (.Enabled And .Visible) Then .Focus()
            End With

        ElseIf CSingle(TXT_BayerTC.Text, False, False) < 0.0 Then

            OKToWriteOut = False
            Msg = "Please enter a valid 'TC' value."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_BayerTC
                If (.Enabled And .Visible) Then .Focus()
            End With

        ElseIf CSingle(TXT_BayerA.Text, False, False) < 0.0 Then

            OKToWriteOut = False
            Msg = "Please enter a valid 'A' value."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_BayerA
                If (.Enabled And .Visible) Then .Focus()
            End With

        ElseIf CSingle(TXT_BayerCl.Text, False, False) < 0.0 Then

            OKToWriteOut = False
            Msg = "Please enter a valid 'CL' value."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_BayerCl
                If (.Enabled And .Visible) Then .Focus()
            End With

        ElseIf CSingle(TXT_BayerSO4.Text, False, False) < 0.0 Then

            OKToWriteOut = False
            Msg = "Please enter a valid 'SO4' value."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_BayerSO4
                If (.Enabled And .Visible) Then .Focus()
            End With

        ElseIf CSingle(TXT_BayerTOC.Text, False, False) < 0.0 Then

            OKToWriteOut = False
            Msg = "Please enter a valid 'TOC' value."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me)

            With TXT_BayerTOC
                If (.Enabled And .Visible) Then .Focus()
            End With

        End If

        ' On any failed check the form stays open with DialogResult unset, so the user can correct
        ' the entry and press OK again.
        If (OKToWriteOut) Then

            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

        End If

    End Sub

    Private Sub BayerLiquorEditForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If eventArgs.Modifiers = Keys.Control Or eventArgs.KeyCode = Keys.K Then
        End If
    End Sub

    Private Sub BayerLiquorEditForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Pressing Enter acts as a click on OK only when the EnterToCloseForm preference is set.
        If (GeneralPref.EnterToCloseForm) Then
            Me.AcceptButton = Me.BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        SetFonts(Me)

        Cancelled = False

    End Sub

#Region "Enums"
    Private Enum BayerFormUsageEnum
        formusageNew
        formusageEdit
    End Enum

#End Region

End Class

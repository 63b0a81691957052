' Shows a small status window with a message label and an optional Cancel button, for
' knowledge-base work, file conversion, license checks and general messages. Each Show method
' stores a mode in FormUsage, then sets the title and label text. The knowledge-base methods open
' the form modally, ShowStartupMessage opens it modelessly, and ShowGenericMessage and
' ShowFileConversion do not open it themselves. ArangeForm sets the form height from either the
' label or the Cancel button, depending on CancelButtonShown. On its first activation after
' loading, the form moves itself only when in startup-message mode.
Option Strict Off
Option Explicit On
Friend Class Cancel_Form
	Inherits System.Windows.Forms.Form

	Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub CancelForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Activated fires every time the form regains focus, so NumFormLoad, reset to 0 in Load,
		' lets the block below run only on the first activation after each load.
		If NumFormLoad > 0 Then Exit Sub

		'	code only executes once even though event fires multiple times
		NumFormLoad = NumFormLoad + 1

		Select Case FormUsage
			Case formusageEnum.formusageStandardModeless
			Case formusageEnum.formusageStartupMessage
				' Centers horizontally and sits a third of the way down; with a 1920x1080 screen
				' and a 400x150 form, X = 760 and Y = 310, and the zero sizes are ignored because
				' only X and Y are specified.
				Me.SetBounds(CInt(((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)), CInt(((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 3)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
		End Select
	End Sub

	Friend Sub SetLabel(ByRef NewLabel As String)
		LBL_Info.Text = NewLabel
	End Sub
	''' <summary>
	''' ShowDialog is modal, so each of these three calls blocks until the form closes.
	''' </summary>
	Friend Sub ShowInitiateReadKbase()
		FormUsage = formusageEnum.formusageKbaseRead
		Me.ShowDialog()
	End Sub
	Friend Sub ShowKbaseValidate()
		FormUsage = formusageEnum.formusageKbaseValidate
		Me.ShowDialog()
	End Sub
	Friend Sub ShowInitiateBuildKbase()
		FormUsage = formusageEnum.formusageKbaseBuild
		Me.ShowDialog()
	End Sub
	Friend Sub ShowGenericMessage(ByVal FormTitle As String, ByVal LocalMsg As String, _
										ByVal ShowCancelButton As Boolean)
		FormUsage = formusageEnum.formusageGeneralMessage
        Me.Text = FormTitle
        LBL_Info.Text = LocalMsg
        ' AutoSize lets the label grow to fit the message, and ArangeForm then sizes the form from
        ' the label's new height.
        LBL_Info.AutoSize = True
        LBL_Info.Refresh()

        If ShowCancelButton = True Then
            BTN_Cancel.Visible = True
            CancelButtonShown = True
        Else
            BTN_Cancel.Visible = False
            CancelButtonShown = False
        End If

        ArangeForm()

		Me.BringToFront()
		' DoEvents processes pending messages so the form paints before the caller goes on to long
		' work on the UI thread.
		System.Windows.Forms.Application.DoEvents()
	End Sub

	Friend Sub ShowFileConversion(ByRef LocalFileName As String)
		'   input: LocalFileName = name of the file to be converted
		'   uses global AFTAppNameVer variable
        Me.Text = "File Conversion"

        LBL_Info.Text = "Converting '" & LocalFileName & "' to " & AFTAppNameVer & " format. Please wait."
        CancelButtonShown = True

        ArangeForm()

		System.Windows.Forms.Application.DoEvents()
	End Sub

    Private Sub ArangeForm()
        If CancelButtonShown Then
            ' Puts the Cancel button 5 pixels below the label, then sizes the form from the button
            ' with a margin of 10.
            BTN_Cancel.Top = LBL_Info.Top + LBL_Info.Height + 5
            SetFormHeight(Me, BTN_Cancel, 10)
        Else
            SetFormHeight(Me, LBL_Info, 10)
        End If
    End Sub

	Friend Sub ShowStartupMessage(ByRef LocalModule As ModuleEnum, ByRef AtStartup As Boolean)
		FormUsage = formusageEnum.formusageStartupMessage
		Select Case LocalModule
			Case ModuleEnum.ModuleGSC
				LBL_Info.Text = "Looking for GSC module license. This may take a minute or two. Please wait."
			Case ModuleEnum.ModuleSSL
				LBL_Info.Text = "Looking for SSL module license. This may take a minute or two. Please wait."
			Case ModuleEnum.ModulePFA
				LBL_Info.Text = "Looking for PFA module license. This may take a minute or two. Please wait."
			Case ModuleEnum.ModuleXTS
				LBL_Info.Text = "Looking for XTS module license. This may take a minute or two. Please wait."
			Case Else
				LBL_Info.Text = "Looking for application license. This may take a minute or two. Please wait."
		End Select

		If AtStartup = True Then
			Me.Text = AFTAppNameVer & " Startup"
		Else
			Me.Text = AFTAppNameVer & " Protection Check"
		End If
        BTN_Cancel.Visible = False

        SetFormHeight(Me, LBL_Info, 10)


		' Show is modeless, so the caller keeps running its license search while the message stays
		' on screen.
		Me.Show()

		System.Windows.Forms.Application.DoEvents()
	End Sub

    Private Enum formusageEnum
        formusageStandardModeless = 0
        formusageKbaseBuild
        formusageKbaseRead
        formusageKbaseValidate
        formusageStartupMessage
        formusageGeneralMessage
    End Enum
    Private FormUsage As formusageEnum = formusageEnum.formusageStandardModeless
    Friend HelpTopic As Integer
    Private NumFormLoad As Integer
    Private CancelButtonShown As Boolean
	Private Sub CancelForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'	See comment in SetFonts
		CodeBase.SetFonts(Me)

		' Resetting the counter lets Activated's one-time block run again after each load.
		NumFormLoad = 0
	End Sub
End Class

''' <summary>
''' Modal dialog that collects two import options before a force-set file is read: whether imported
''' sets replace the list or are appended, and the chosen file path. The caller shows it, checks for
''' DialogResult.OK, then reads OverwriteList and ImportFilePath. Load reads the parent control's
''' unit selections, so the form must be created through the constructor that takes that parent.
''' </summary>
Friend Class ForceSetsImportOptions_Form

#Region " Properties Region "

    Dim OverwriteListFlag As Boolean = False
    Dim FilePathToReturn As String = Nothing

    Friend Property OverwriteList() As Boolean
        Get
            Return OverwriteListFlag
        End Get
        Set(ByVal value As Boolean)
            OverwriteListFlag = value
        End Set
    End Property

    Friend Property ImportFilePath() As Object
        Get
            Return FilePathToReturn
        End Get
        Set(ByVal value As Object)
            FilePathToReturn = CStr(value)
        End Set
    End Property
#End Region


    Dim MyParentUC As AS_ForcesUC

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CommonControls.InitListControls(Me)

    End Sub

    Public Sub New(ByRef PassedParentUC As AS_ForcesUC)

        Me.New()
        MyParentUC = PassedParentUC

    End Sub

#Region " Form Events Region "

    Private Sub ForceSetsImportOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' With this preference on, pressing Enter triggers BTN_Import, which opens the file picker
        ' rather than closing the dialog directly.
        If (ComponentData.GeneralPref.EnterToCloseForm) Then
            Me.AcceptButton = BTN_Import
        Else
            Me.AcceptButton = Nothing
        End If

        CommonControls.SetFonts(Me)
        CommonControls.SetFormStyles(Me, 0)

        ' Starts in append mode; checking this button raises RDB_Append_CheckedChanged, which
        ' clears OverwriteList to match.
        RDB_Append.Checked = True

        'Set the length and ambient pressure units
        LBL_PipeLengthUnits.Text = LBL_PipeLengthUnits.Text & " " & MyParentUC.CMB_LengthUnits.SelectedItem.ToString
        LBL_AmbientPressureUnits.Text = LBL_AmbientPressureUnits.Text & " " & MyParentUC.CMB_AmbientPressureUnits.SelectedItem.ToString

    End Sub

    Private Sub RDB_Append_CheckedChanged(sender As Object, e As EventArgs) Handles RDB_Append.CheckedChanged
        OverwriteList = False
    End Sub

    Private Sub RDB_Overwrite_CheckedChanged(sender As Object, e As EventArgs) Handles RDB_Overwrite.CheckedChanged
        OverwriteList = True
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click

        'Prompt the user for the import file path.
        Dim FileSelect As New OpenFileDialog
        FileSelect.DefaultExt = "*.csv"
        FileSelect.Filter = "CSV Files (*.csv)|*.csv|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        Dim FileSelectResult As DialogResult = FileSelect.ShowDialog(Me)

        ' Cancelling the picker leaves this dialog open with no path set, so the user can pick
        ' again or cancel.
        If FileSelectResult = Windows.Forms.DialogResult.OK Then
            ImportFilePath = FileSelect.FileName
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
        ' Runs on both the OK and cancel paths, after Close has already been requested.
        FileSelect.Dispose()

    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class

''' <summary>
''' A dialog whose Apply button serves as a pending-change flag: a selection change in any of the
''' three pump lists, or checking either checkbox, enables it, and clicking Apply calls ApplyChanges
''' and disables it again. OK calls ApplyChanges only while Apply is still enabled, so right after
''' an Apply click with no later change it is not called a second time; OK then closes with
''' DialogResult.OK. Cancel closes with DialogResult.Cancel and never calls ApplyChanges. On Load,
''' GeneralPref.EnterToCloseForm decides whether Enter maps to OK, and then SetFonts runs.
''' </summary>
Friend Class ApplySuggestedPumpData_Form
    Inherits System.Windows.Forms.Form

    Private Sub ApplyChanges()

    End Sub

    'UPGRADE_NOTE: Parameter "ListRowNum" was upgraded to "ByRef". Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3BE2D6EB-4BE3-403F-9807-9FCC7E16AAE8"'
    Private Sub XferCustomFromSuggestForm(ByRef ListRowNum As Integer)

    End Sub

    Private Sub BTN_Apply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Apply.Click
        ApplyChanges()
        ' Turning Apply off marks the current state as handled until a list or checkbox event
        ' turns it back on.
        BTN_Apply.Enabled = False
    End Sub

    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click

        ' Setting DialogResult before Close lets a caller of ShowDialog read Cancel as the result.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click

        ' Apply is still enabled only if a list or checkbox event has enabled it since the last
        ' Apply click.
        If BTN_Apply.Enabled = True Then
            ApplyChanges()
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub CHK_Database_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_Database.CheckStateChanged

        If CHK_Database.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' The two branches differ only in the third EnableControlsInContainer argument.
            ' Unchecking leaves Apply as it was, so an edit flagged earlier stays pending.
            EnableControlsInContainer(Me, FRM_Database, True, False, True)
            BTN_Apply.Enabled = True
        Else
            EnableControlsInContainer(Me, FRM_Database, False, False, True)
        End If

    End Sub

    Private Sub CHK_Model_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_Model.CheckStateChanged

        If CHK_Model.CheckState = System.Windows.Forms.CheckState.Checked Then
            EnableControlsInContainer(Me, FRM_Model, True, False, True)
            BTN_Apply.Enabled = True
            ' The first suggested pump is selected only when AFTList has at least one entry.
            ' With an empty list nothing is selected.
            If LST_SuggestedPumps.AFTList.Count >= 1 Then LST_SuggestedPumps.SelectedIndex = 0
        Else
            EnableControlsInContainer(Me, FRM_Model, False, False, True)
        End If

    End Sub

    Private Sub ApplySuggestedPumpDataForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With the preference on, Enter clicks BTN_OK and takes the OK path; with it off, the form
        ' has no accept button.
        If GeneralPref.EnterToCloseForm Then
            Me.AcceptButton = BTN_OK
        Else
            Me.AcceptButton = Nothing
        End If

        SetFonts(Me)

    End Sub

    Private Sub LoadSuggestedPumps()

    End Sub

    Private Sub LST_PumpsInModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_PumpsInModel.SelectedIndexChanged
        ' Any selection change in this list, or in the two lists below, counts as an edit for the
        ' Apply and OK logic.
        BTN_Apply.Enabled = True
    End Sub

    Private Sub LST_SuggestedPumps_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_SuggestedPumps.SelectedIndexChanged
        BTN_Apply.Enabled = True
    End Sub

    Private Sub LST_SuggestedPumpsForDatabase_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_SuggestedPumpsForDatabase.SelectedIndexChanged
        BTN_Apply.Enabled = True
    End Sub

    Private Sub BTN_None_PumpsInModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_None_PumpsInModel.Click
        ' The None and Select All handlers differ only in the first ListSelect argument, 0 here
        ' and -1 below.
        ListSelect(0, LST_PumpsInModel, True)
    End Sub
    Private Sub BTN_None_PumpsForDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_None_PumpsForDB.Click
        ListSelect(0, LST_SuggestedPumpsForDatabase, True)
    End Sub

    Private Sub BTN_SelectAll_PumpsInModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectAll_PumpsInModel.Click
        ListSelect(-1, LST_PumpsInModel, True)
    End Sub

    Private Sub BTN_SelectAll_PumpsForDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectAll_PumpsForDB.Click
        ListSelect(-1, LST_SuggestedPumpsForDatabase, True)
    End Sub
End Class

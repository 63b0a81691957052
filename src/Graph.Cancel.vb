Option Strict Off
Option Explicit On

Namespace Graph

    ' The status window shown while a graph's curves are made point by point (a solver run for
    ' each point): it tells what is being done and lets the user cancel.
    Friend Module GraphCancel
        Friend ReadOnly FormGraphCancel As New GraphCancelStatus
    End Module

    Friend Class GraphCancelStatus
        Private Form As Cancel_Form

        ' True once the user has cancelled the window now shown.
        Friend ReadOnly Property DisplayStatusCancel As Boolean
            Get
                Return Form IsNot Nothing AndAlso Form.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End Get
        End Property

        ' Shows Status, with a cancel button when ShowCancel; an empty Status closes the window.
        Friend Sub DisplayStatus(ByVal Status As String, ByVal ShowCancel As Boolean)
            If String.IsNullOrEmpty(Status) Then
                If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
                Form = Nothing
                Exit Sub
            End If
            If Form Is Nothing OrElse Form.IsDisposed Then Form = New Cancel_Form
            Form.ShowGenericMessage("Graph", Status, ShowCancel)
            If Not Form.Visible Then Form.Show()
        End Sub
    End Class

End Namespace

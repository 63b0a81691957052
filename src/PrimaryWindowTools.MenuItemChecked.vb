' Finds the position of the first checked button among the items of a given item's owner strip, or
' -1 when there is none.
Imports System.Data.SqlClient
Imports C1.WIN.C1FLEXGRID
Imports DevEx = DevExpress

Module PrimaryWindowTools

    '0126-2023:	start .net
    '2021-11-09	start .net
    '2009-06-22:	created

#Region "Menu"

    '20091011:	add
    Friend Function GetMenuItemChecked(ByVal tsi As System.Windows.Forms.ToolStripItem) As Integer
        ' A null owner fails both type tests and falls through to -1.
        If TypeOf tsi.Owner Is System.Windows.Forms.ContextMenuStrip Then
            Dim cms As System.Windows.Forms.ContextMenuStrip = CType(tsi.Owner, System.Windows.Forms.ContextMenuStrip)
            For i As Integer = 0 To cms.Items.Count - 1
                Try
                    ' Items that are not buttons fail the cast and the empty Catch skips them, but
                    ' they still count, so a checked button after a separator at 0 returns 1.
                    If CType(cms.Items(i), System.Windows.Forms.ToolStripButton).Checked Then
                        Return i
                    End If
                Catch ex As Exception
                    'n.a.
                End Try
            Next
        ElseIf TypeOf tsi.Owner Is System.Windows.Forms.ToolStrip Then
            Dim ts As System.Windows.Forms.ToolStrip = tsi.Owner
            For i As Integer = 0 To ts.Items.Count - 1
                Try
                    If CType(ts.Items(i), System.Windows.Forms.ToolStripButton).Checked Then
                        Return i
                    End If
                Catch ex As Exception
                    'n.a.
                End Try
            Next
        End If
        ' Reached when no button is checked or the owner is neither strip type.
        Return -1
    End Function

#End Region

End Module

' Hosts a 100-row grid for editing one x/y table, with RawDataSet carrying the data in and out. A
' caller opens it through ShowPAmbientTable or ShowVariableG, and each of these sets the titles
' and ends in LoadTable. Only the ambient pressure path shows the units bar and sets UsesUnits.
' That flag later decides whether XferGridRawData writes the chosen units back into the table. OK
' and Cancel close the window through their DialogResult. No AcceptButton is set, so Enter does
' not press OK.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' Edits an x/y table in a grid: the ambient pressure by elevation (ShowPAmbientTable) or the
''' gravity ratio by time (ShowVariableG). After OK the caller copies the grid back with
''' XferGridRawData. The ambient pressure table carries its elevation and pressure units.
''' </summary>
Friend Class General_Table_Form
    Inherits Form

    Friend WithEvents LBL_Header As New Label With {.Dock = DockStyle.Top, .Height = 22}
    Friend WithEvents PNL_Units As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30, .Visible = False}
    Friend WithEvents CMB_XUnits As New AFTComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}
    Friend WithEvents CMB_YUnits As New AFTComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}
    Friend WithEvents GRD_Table As New C1FlexGridClassic With {.Dock = DockStyle.Fill}
    Friend WithEvents BTN_OK As New Button With {.Text = "OK", .Width = 80, .DialogResult = DialogResult.OK}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Width = 80, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Set only by ShowPAmbientTable, so a gravity table's units are never written over by
    ''' XferGridRawData.
    ''' </summary>
    Private UsesUnits As Boolean

    Friend Sub New()
        Size = New Drawing.Size(380, 460)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_OK})
        PNL_Units.Controls.AddRange(New Control() {New Label With {.Text = "Units:", .AutoSize = True, .Margin = New Padding(3, 7, 3, 0)}, CMB_XUnits, CMB_YUnits})
        Controls.AddRange(New Control() {GRD_Table, PNL_Units, LBL_Header, Buttons})
        ' WinForms docks the front control last, so keeping the Fill grid at the front makes it
        ' take only the space that the header, units bar and buttons leave.
        GRD_Table.BringToFront()
        CancelButton = BTN_Cancel
        With GRD_Table
            ' Row 0 and column 0 are fixed headers; the 101 rows give 100 data rows, numbered 1 to
            ' 100 in column 0, with x in column 1 and y in column 2.
            .FixedRows = 1
            .FixedCols = 1
            .Rows = 101
            .Cols = 3
            .Editable = EditableSettings.flexEDKbdMouse
            For Row As Integer = 1 To .Rows - 1
                .set_TextMatrix(Row, 0, Row.ToString)
            Next
        End With
    End Sub

    Friend Sub ShowPAmbientTable(ByVal Table As RawDataSet)
        Text = "Ambient Pressure Table"
        LBL_Header.Text = "Ambient pressure at each elevation:"
        UsesUnits = True
        PNL_Units.Visible = True
        ' The unit lists are filled before the stored units are selected, because the selection
        ' needs the items to exist.
        Load_Length_Units(CMB_XUnits)
        Load_Pressure_Units(CMB_YUnits)
        If Table IsNot Nothing Then
            ' An empty stored unit name skips the selection and leaves the combo as the unit list
            ' left it.
            If Table.XUnits <> "" Then CMB_XUnits.AFTListSetSelectedItem(Table.XUnits)
            ' YUnits(1) is the first y column, the only one this form edits.
            If Table.YUnits(1) <> "" Then CMB_YUnits.AFTListSetSelectedItem(Table.YUnits(1))
        End If
        LoadTable(Table, "Elevation", "Ambient Pressure")
    End Sub

    Friend Sub ShowVariableG(ByVal Table As RawDataSet)
        Text = "Variable Gravity"
        LBL_Header.Text = "Gravity as a ratio of standard gravity over time:"
        LoadTable(Table, "Time (seconds)", "Gravity Ratio (g/g0)")
    End Sub

    Private Sub LoadTable(ByVal Table As RawDataSet, ByVal XTitle As String, ByVal YTitle As String)
        ' A missing or empty table leaves the grid's blank rows. Cols is then forced back to 3
        ' whatever LoadDataIntoGrid did, so the titles and widths always land on x and one y
        ' column.
        If Table IsNot Nothing AndAlso Table.NumDataPoints > 0 Then Table.LoadDataIntoGrid(GRD_Table)
        With GRD_Table
            .Cols = 3
            .set_TextMatrix(0, 1, XTitle)
            .set_TextMatrix(0, 2, YTitle)
            .set_ColWidth(1, 140)
            .set_ColWidth(2, 140)
        End With
    End Sub

    ''' <summary>Copies the grid (x in column 1 and NumYColumns columns of y) and the units into the table.</summary>
    Friend Sub XferGridRawData(ByVal Table As RawDataSet, ByVal NumYColumns As Integer, ByVal SortDirection As Integer)
        ' Reads x from grid column 1 and NumYColumns y columns after it; SortDirection and the
        ' final 0 pass straight through to RawDataSet.
        Table.TransferDataFromGrid(GRD_Table, 1, NumYColumns, SortDirection, 0)
        If UsesUnits Then
            Table.XUnits = CMB_XUnits.AFTListSelectedNameText
            Table.YUnits(1) = CMB_YUnits.AFTListSelectedNameText
        End If
    End Sub
End Class

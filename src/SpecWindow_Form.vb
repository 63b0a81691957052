Option Strict Off
Option Explicit On

''' <summary>
''' The plain specification window that the pipe window and the windows of the junction types
''' without a window of their own build on: one line a value (its name, a box and, where it has
''' units, a unit list), a transient table where the object has one, OK and Cancel. In data review
''' (the Viewer) it shows the same data read-only.
''' </summary>
Friend Class SpecWindow_Form
    Inherits System.Windows.Forms.Form

    ' One value line: the member it shows, its box and its unit list (Nothing without units)
    Friend Class SpecField
        Friend Member As String
        Friend Title As String
        Friend TXT_Value As TextBox
        Friend CMB_Units As AFTUnitComboBox
        ' The least value it takes (exclusive when MinExclusive); no check when NoMin
        Friend NoMin As Boolean = True
        Friend MinExclusive As Boolean
        ' A whole number (a type or a count); a type's highest code listed (0 none)
        Friend IsInteger As Boolean
        Friend MaxCode As Integer
    End Class

    Friend ReadOnly Fields As New List(Of SpecField)
    Friend GRD_Transient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents BTN_OK As New Button
    Friend WithEvents BTN_Cancel As New Button
    Friend TXT_Number As New TextBox
    Friend CMB_Name As New AFTComboBox
    Friend Cancelled As Boolean
    Private mvarFormUsage As specwinUsageEnum
    Private NextTop As Integer = 12

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        ShowInTaskbar = False
        KeyPreview = True
        BTN_OK.Text = "OK"
        BTN_Cancel.Text = "Cancel"
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        AddLine("Number", TXT_Number, Nothing)
        AddLine("Name", CMB_Name, Nothing)
        CMB_Name.Width = 215
    End Sub

    Friend Property FormUsage() As specwinUsageEnum
        Get
            Return mvarFormUsage
        End Get
        Set(ByVal value As specwinUsageEnum)
            mvarFormUsage = value
        End Set
    End Property

    Friend ReadOnly Property IsReadOnly() As Boolean
        Get
            Return mvarFormUsage = specwinUsageEnum.specwinUsageDataReview Or mvarFormUsage = specwinUsageEnum.specwinUsageCustomJctReview
        End Get
    End Property

    Private Sub AddLine(ByVal Title As String, ByVal Box As Control, ByVal Units As Control)
        Controls.Add(New Label With {.Text = Title, .Left = 12, .Top = NextTop + 3, .Width = 190, .AutoEllipsis = True})
        Box.SetBounds(205, NextTop, 100, 21)
        Controls.Add(Box)
        If Units IsNot Nothing Then
            Units.SetBounds(310, NextTop, 110, 21)
            Controls.Add(Units)
        End If
        NextTop += 27
    End Sub

    ''' <summary>
    ''' Adds a value line: Value in the box and, for a unit family of 0 or more, its units listed
    ''' with Units selected (a blank Value leaves the preferred unit).
    ''' </summary>
    Friend Function AddField(ByVal Member As String, ByVal Title As String, ByVal Value As String, Optional ByVal UnitFamily As Integer = -1, Optional ByVal Units As String = "") As SpecField
        Dim F As New SpecField With {.Member = Member, .Title = Title, .TXT_Value = New TextBox With {.Name = "TXT_" & Member, .Text = Value}}
        If UnitFamily >= 0 Then
            F.CMB_Units = New AFTUnitComboBox With {.Name = "CMB_" & Member & "Units", .DropDownStyle = ComboBoxStyle.DropDownList}
            LoadUnitsInCombo(F.CMB_Units, UnitFamily)
            If UnitsExist(Units) Then F.CMB_Units.Change_ComboBox_ListIndex(Units)
        End If
        AddLine(Title, F.TXT_Value, F.CMB_Units)
        Fields.Add(F)
        Return F
    End Function

    ''' <summary>
    ''' Adds the transient table: time and one value a row, from Data.
    ''' </summary>
    Friend Sub AddTable(ByVal Data As RawDataSet, ByVal XTitle As String, ByVal YTitle As String)
        GRD_Transient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_Transient"}
        With GRD_Transient
            .SetBounds(12, NextTop, 408, 180)
            .Rows = 21 : .Cols = 3
            .FixedRows = 1 : .FixedCols = 1
            .TextMatrix(0, 1) = XTitle
            .TextMatrix(0, 2) = YTitle
            .ColWidth(0) = 30
            .ColWidth(1) = 150 : .ColWidth(2) = 200
            .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
            If Data.NumDataPoints + 1 > .Rows Then .Rows = Data.NumDataPoints + 6
            Data.LoadDataIntoGrid(GRD_Transient)
            .TextMatrix(0, 1) = XTitle
            .TextMatrix(0, 2) = YTitle
        End With
        Controls.Add(GRD_Transient)
        NextTop += 190
    End Sub

    ''' <summary>
    ''' Puts OK and Cancel below the lines and sizes the window; in data review the data cannot be
    ''' changed and Cancel becomes Close.
    ''' </summary>
    Friend Sub FinishLayout()
        BTN_OK.SetBounds(230, NextTop + 6, 90, 26)
        BTN_Cancel.SetBounds(330, NextTop + 6, 90, 26)
        Controls.Add(BTN_OK) : Controls.Add(BTN_Cancel)
        ClientSize = New Size(435, NextTop + 44)
        If Not IsReadOnly Then Exit Sub
        BTN_OK.Visible = False
        BTN_Cancel.Text = "Close"
        For Each C As Control In Controls
            If TypeOf C Is TextBox Then DirectCast(C, TextBox).ReadOnly = True
            If TypeOf C Is ComboBox Then C.Enabled = False
        Next
        If GRD_Transient IsNot Nothing Then GRD_Transient.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
    End Sub

    ' The number in a field's box (0 when blank)
    Friend Function FieldValue(ByVal F As SpecField) As Single
        If String.IsNullOrWhiteSpace(F.TXT_Value.Text) Then Return 0
        Return CSingle(F.TXT_Value.Text, False, False)
    End Function

    ' The units of a field: the one listed, "None" when its box is blank
    Friend Function FieldUnits(ByVal F As SpecField) As String
        If String.IsNullOrWhiteSpace(F.TXT_Value.Text) Or F.CMB_Units Is Nothing Then Return "None"
        Return F.CMB_Units.AFTListSelectedNameText
    End Function

    ''' <summary>
    ''' Checks each filled box for a number (a whole one where asked) within its least value and
    ''' highest code, with the program's own message for the first one that is not; True when all
    ''' are good.
    ''' </summary>
    Friend Function FieldsOK() As Boolean
        Dim ErrorFlag As Boolean
        For Each F As SpecField In Fields
            If String.IsNullOrWhiteSpace(F.TXT_Value.Text) Then Continue For
            CheckParameterMagnitude(F.TXT_Value, F.Title, 0, If(F.NoMin, magnitudeValueTypeEnum.magnitudeNoLimit, If(F.MinExclusive, magnitudeValueTypeEnum.magnitudeExclusive, magnitudeValueTypeEnum.magnitudeInclusive)), F.MaxCode, magnitudeValueTypeEnum.magnitudeInclusive, ErrorFlag)
            If Not ErrorFlag AndAlso F.IsInteger AndAlso FieldValue(F) <> Int(FieldValue(F)) Then ErrorFlag = True : ShowMessage(F.Title & " must be a whole number.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : F.TXT_Value.Focus()
            If ErrorFlag Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Takes the table into Data: the rows with a time and a value, time in the preferred time
    ''' units.
    ''' </summary>
    Friend Sub TableToData(ByVal Data As RawDataSet, ByVal YUnits As String)
        Data.TransferDataFromGrid(GRD_Transient, 1, 1, 1, 0)
        Data.XUnits = ParameterData.PreferredUnits(24)
        Data.YUnits(1) = YUnits
    End Sub

    ' Takes the window's data into its object; False keeps the window open.
    Protected Overridable Function SaveData() As Boolean
        Return True
    End Function

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_OK.Click
        If Not FieldsOK() OrElse Not SaveData() Then Exit Sub
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class

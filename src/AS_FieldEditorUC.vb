Option Strict Off
Option Explicit On

Imports System.Reflection

''' <summary>
''' The small analysis setup panels (modules, cavitation, PD pump, tolerance, iterations,
''' threading): a row for each named field of their data, labelled as the program's own texts name
''' it (Rows), with a check box for a flag, a list for a choice (the number stored is the entry's
''' place) and a box for a number, beside the list of its units where it has units; ReadFields
''' takes the rows back into the data.
''' </summary>
Friend Class AS_FieldEditorUC
    Inherits UserControl

    ' How a field shows: its label; a flag or a choice of entries; a number's units field, listed by
    ' the units routine of the entry of UnitsBy (head or pressure units, say); the choice field and
    ' its entries under which the row can be changed.
    Private Class FieldRow
        Friend Title As String
        Friend IsFlag As Boolean
        Friend Entries() As String
        Friend UnitsField As String
        Friend UnitsBy As String
        Friend LoadUnits() As Action(Of Object)
        Friend EnabledBy As String
        Friend EnabledFor() As Integer

        Friend Function Under(ByVal Field As String, ByVal ParamArray Entries() As Integer) As FieldRow
            EnabledBy = Field : EnabledFor = Entries
            Return Me
        End Function
    End Class

    Private Shared Function Flag(ByVal Title As String) As FieldRow
        Return New FieldRow With {.Title = Title, .IsFlag = True}
    End Function
    Private Shared Function Choice(ByVal Title As String, ByVal ParamArray Entries() As String) As FieldRow
        Return New FieldRow With {.Title = Title, .Entries = Entries}
    End Function
    Private Shared Function Number(ByVal Title As String) As FieldRow
        Return New FieldRow With {.Title = Title}
    End Function
    Private Shared Function Number(ByVal Title As String, ByVal UnitsField As String, ByVal UnitsBy As String, ByVal ParamArray LoadUnits() As Action(Of Object)) As FieldRow
        Return New FieldRow With {.Title = Title, .UnitsField = UnitsField, .UnitsBy = UnitsBy, .LoadUnits = LoadUnits}
    End Function

    ' The solver's tolerance kinds (SolutionDataClass.ConvergenceEnum, as its progress window words them)
    Private Shared ReadOnly ToleranceTypes() As String = {"Absolute Change", "Relative Change", "Absolute Or Relative Change", "Absolute And Relative Change"}

    ' Each field as the output, the model file keys and the data's comments name it. The absolute
    ' tolerances are head (length units) or pressure, volumetric or mass flow (SetupSolutionControl);
    ' relaxation 0 is automatic, 1 user defined; the cavitation models are GetCavitationModelText's,
    ' of which only the gas cavity model uses Psi and the void fraction.
    Private Shared ReadOnly Rows As New Dictionary(Of String, FieldRow) From {
        {"PressureType", Choice("Pressure/Head Tolerance", ToleranceTypes)},
        {"AbsPressureType", Choice("Absolute Change In", "Head", "Pressure").Under("PressureType", 0, 2, 3)},
        {"AbsPressure", Number("Absolute Change", "PressureUnits", "AbsPressureType", AddressOf Load_Length_Units, AddressOf Load_Pressure_Units).Under("PressureType", 0, 2, 3)},
        {"RelPressure", Number("Relative Change").Under("PressureType", 1, 2, 3)},
        {"UseExhaustivePressureTolerance", Flag("Use Exhaustive Pressure Tolerance (relative change / 100)").Under("PressureType", 1, 2, 3)},
        {"FlowType", Choice("Flow Rate Tolerance", ToleranceTypes)},
        {"AbsFlowType", Choice("Absolute Change In", "Volumetric Flow Rate", "Mass Flow Rate").Under("FlowType", 0, 2, 3)},
        {"AbsFlow", Number("Absolute Change", "FlowUnits", "AbsFlowType", AddressOf Load_VolumetricFlowRate_Units, AddressOf Load_MassFlowRate_Units).Under("FlowType", 0, 2, 3)},
        {"RelFlow", Number("Relative Change").Under("FlowType", 1, 2, 3)},
        {"MaxIterations", Number("Maximum Iterations")},
        {"KeepHistory", Flag("Keep Iteration History")},
        {"RelaxationType", Choice("Relaxation", "Automatic", "User Defined")},
        {"FlowRelaxation", Number("Flow Relaxation").Under("RelaxationType", 1)},
        {"PressureRelaxation", Number("Pressure Relaxation").Under("RelaxationType", 1)},
        {"ResistanceRelaxation", Number("Resistance Relaxation")},
        {"GSC_ON", Flag("Goal Seek and Control (GSC)")},
        {"XTS_ON", Flag("Time Simulation (XTS)")},
        {"SSL_ON", Flag("Settling Slurry (SSL)")},
        {"ANS_ON", Flag("Automated Sizing (ANS)")},
        {"PFA_ON", Flag("Pulsation Frequency Analysis (PFA)")},
        {"CavitationModel", Choice("Transient Cavitation Model", "Ignore Cavitation", "Discrete Vapor Cavity Model", "Discrete Gas Cavity Model")},
        {"PSI", Number("Psi").Under("CavitationModel", 2)},
        {"VoidFraction", Number("Initial Void Fraction").Under("CavitationModel", 2)},
        {"VoidFractionReferencePressure", Number("Initial Void Fraction Reference Pressure", "VoidFractionReferencePressureUnits", Nothing, AddressOf Load_Pressure_Units).Under("CavitationModel", 2)},
        {"PFAPumpMinRPM", Number("Minimum Pump Speed", "PFAPumpMinRPMUnits", Nothing, Sub(Combo) LoadUnitsInCombo(Combo, 27))}, ' rotational speed
        {"PFAPumpBore", Number("Bore", "PFAPumpBoreUnits", Nothing, AddressOf Load_Diameter_Units)},
        {"PFAPumpStroke", Number("Stroke", "PFAPumpStrokeUnits", Nothing, AddressOf Load_Length_Units)},
        {"PFAPumpRodLength", Number("Rod Length", "PFAPumpRodLengthUnits", Nothing, AddressOf Load_Length_Units)},
        {"PFAPumpClearance", Number("Clearance", "PFAPumpClearanceUnits", Nothing, Sub(Combo) Load_Percent_Units(Combo, True))}, ' read as a percent
        {"PFAPumpSuctionPress", Number("Suction Pressure", "PFAPumpSuctionPressUnits", Nothing, AddressOf Load_Pressure_Units)},
        {"PFAPumpDischargePress", Number("Discharge Pressure", "PFAPumpDischargePressUnits", Nothing, AddressOf Load_Pressure_Units)},
        {"UseThreads", Flag("Transient Solver Threading (Automatic)")}}

    Private ReadOnly Table As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 3, .Padding = New Padding(8)}
    Private ReadOnly Editors As New Dictionary(Of String, Control)
    Private ReadOnly UnitLists As New Dictionary(Of String, AFTUnitComboBox)
    Private ReadOnly Labels As New Dictionary(Of String, Label)
    Private Source As Object

    Friend Sub New()
        AutoScroll = True
        Controls.Add(Table)
    End Sub

    Private Shared Function FieldOf(ByVal Data As Object, ByVal Name As String) As FieldInfo
        Return Data.GetType.GetField(Name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
    End Function

    Private Function RowOf(ByVal Name As String) As FieldRow
        Dim Row As FieldRow = Nothing
        If Not Rows.TryGetValue(Name, Row) Then Row = Number(Name)
        Return Row
    End Function

    ' The entry of a choice field: as listed when it has a row, else as kept in the data
    Private Function ChoiceOf(ByVal Name As String) As Integer
        If Editors.ContainsKey(Name) AndAlso TypeOf Editors(Name) Is ComboBox Then Return DirectCast(Editors(Name), ComboBox).SelectedIndex
        Return CInt(FieldOf(Source, Name).GetValue(Source))
    End Function

    ''' <summary>Adds a row for each of Names, a field of Source (an object or a boxed structure).</summary>
    Protected Sub AddFields(ByVal Source As Object, ByVal ParamArray Names() As String)
        Me.Source = Source
        For Each Name As String In Names
            Dim F As FieldInfo = FieldOf(Source, Name)
            If F Is Nothing Then Continue For
            Dim Row As FieldRow = RowOf(Name)
            Dim Value As Object = F.GetValue(Source)
            Dim Line As Integer = Table.RowCount
            Table.RowCount += 1
            Dim Editor As Control
            If Row.IsFlag OrElse F.FieldType Is GetType(Boolean) Then
                Editor = New CheckBox With {.Text = Row.Title, .Checked = CBool(Value), .AutoSize = True}
                Table.Controls.Add(Editor, 0, Line) : Table.SetColumnSpan(Editor, 3)
            Else
                Labels(Name) = New Label With {.Text = Row.Title & ":", .AutoSize = True, .Anchor = AnchorStyles.Left}
                Table.Controls.Add(Labels(Name), 0, Line)
                If Row.Entries IsNot Nothing Then
                    Dim List As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 210, .Tag = Name}
                    List.Items.AddRange(Row.Entries)
                    If CInt(Value) >= 0 AndAlso CInt(Value) < Row.Entries.Length Then List.SelectedIndex = CInt(Value)
                    AddHandler List.SelectedIndexChanged, AddressOf ChoiceChanged
                    Editor = List
                Else
                    Dim Units As String = If(Row.UnitsField Is Nothing, "", CStr(FieldOf(Source, Row.UnitsField).GetValue(Source)))
                    ' A value without units is not given: its box stays blank (the pipe window's way)
                    Editor = New TextBox With {.Width = 100, .Text = If(Value Is Nothing OrElse (Row.UnitsField IsNot Nothing AndAlso Not UnitsExist(Units)), "", ToSTR(Value))}
                    If Row.UnitsField IsNot Nothing Then
                        UnitLists(Name) = New AFTUnitComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}
                        LoadUnitList(Name)
                        If UnitsExist(Units) Then UnitLists(Name).Change_ComboBox_ListIndex(Units)
                        Table.Controls.Add(UnitLists(Name), 2, Line)
                    End If
                End If
                Table.Controls.Add(Editor, 1, Line)
                If Row.Entries IsNot Nothing Then Table.SetColumnSpan(Editor, 2)
            End If
            Editors(Name) = Editor
        Next
        EnableRows()
    End Sub

    ' Lists the units of a number's row, of the family its UnitsBy entry picks
    Private Sub LoadUnitList(ByVal Name As String)
        Dim Row As FieldRow = RowOf(Name)
        Dim Pick As Integer = If(Row.UnitsBy Is Nothing, 0, ChoiceOf(Row.UnitsBy))
        Row.LoadUnits(Math.Max(0, Math.Min(Pick, Row.LoadUnits.Length - 1)))(UnitLists(Name))
    End Sub

    Private Sub ChoiceChanged(ByVal sender As Object, ByVal e As EventArgs)
        For Each Name As String In UnitLists.Keys
            If RowOf(Name).UnitsBy = CStr(DirectCast(sender, Control).Tag) Then LoadUnitList(Name)
        Next
        EnableRows()
    End Sub

    ' Rows with a choice over them can be changed only under its entries that use them
    Private Sub EnableRows()
        For Each Name As String In Editors.Keys
            Dim Row As FieldRow = RowOf(Name)
            If Row.EnabledBy IsNot Nothing Then EnableField(Name, Array.IndexOf(Row.EnabledFor, ChoiceOf(Row.EnabledBy)) >= 0)
        Next
    End Sub

    ''' <summary>Enables or disables the row of field Name.</summary>
    Protected Sub EnableField(ByVal Name As String, ByVal Enabled As Boolean)
        If Editors.ContainsKey(Name) Then Editors(Name).Enabled = Enabled
        If Labels.ContainsKey(Name) Then Labels(Name).Enabled = Enabled
        If UnitLists.ContainsKey(Name) Then UnitLists(Name).Enabled = Enabled
    End Sub

    ' A number, an entry's place or a flag as the field keeps it
    Private Shared Function Stored(ByVal F As FieldInfo, ByVal Value As Double) As Object
        If F.FieldType.IsEnum Then Return [Enum].ToObject(F.FieldType, CLng(Value))
        Return Convert.ChangeType(Value, F.FieldType)
    End Function

    ' Sets a field of an object or, when Box holds it, of a boxed structure in its box: held as
    ' ValueType the box itself is changed (VB hands a method a copy of a box held as Object)
    Private Shared Sub SetField(ByVal F As FieldInfo, ByVal Target As Object, ByVal Box As ValueType, ByVal Value As Object)
        If Box IsNot Nothing Then F.SetValue(Box, Value) Else F.SetValue(Target, Value)
    End Sub

    ''' <summary>
    ''' Writes the rows back into Target (an object, or a boxed structure that is returned changed);
    ''' a number left blank keeps its value and takes no units ("None").
    ''' </summary>
    Protected Function ReadFields(ByVal Target As Object) As Object
        Dim Box As ValueType = TryCast(Target, ValueType)
        For Each Pair In Editors
            Dim F As FieldInfo = FieldOf(Target, Pair.Key)
            If TypeOf Pair.Value Is CheckBox Then
                Dim Checked As Boolean = DirectCast(Pair.Value, CheckBox).Checked
                SetField(F, Target, Box, If(F.FieldType Is GetType(Boolean), Checked, Stored(F, If(Checked, 1, 0))))
            ElseIf TypeOf Pair.Value Is ComboBox Then
                If DirectCast(Pair.Value, ComboBox).SelectedIndex >= 0 Then SetField(F, Target, Box, Stored(F, DirectCast(Pair.Value, ComboBox).SelectedIndex))
            ElseIf F.FieldType Is GetType(String) Then
                SetField(F, Target, Box, Pair.Value.Text)
            ElseIf IsNumeric(Pair.Value.Text) Then
                SetField(F, Target, Box, Stored(F, CDbl(Pair.Value.Text)))
            End If
            If UnitLists.ContainsKey(Pair.Key) Then
                SetField(FieldOf(Target, RowOf(Pair.Key).UnitsField), Target, Box, If(String.IsNullOrWhiteSpace(Pair.Value.Text), "None", UnitLists(Pair.Key).AFTListSelectedNameText))
            End If
        Next
        Return Target
    End Function

End Class

' Reads an EPANET input file into an in-memory model for the workspace to place. Typing or
' browsing to a file name runs ReadInputFile at once. It groups the lines by section, builds node
' junctions, pipes, pump and valve devices with their connector pipes, and check valve splits. It
' then numbers everything against the workspace's existing junctions and pipes and scales the
' coordinates. The form keeps the resulting EPA_Info and the two correction dictionaries until
' Import hands all three to the workspace. Option Compare Text makes every string = and Select
' Case below ignore case, so "cv", "Units" or "d-w" match.
Option Compare Text
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Imports an EPANET input file (.inp) into the workspace. The file's junctions, reservoirs, tanks
''' and emitters become junctions; its pumps and valves, which EPANET draws as links, become pump and
''' valve junctions halfway between their two nodes, joined to them by two short pipes; a pipe with a
''' check valve (status CV) becomes a check valve junction at its middle with the pipe split in two.
''' IDs that are not free whole numbers get new numbers, which the workspace reports after placing
''' everything (Workspace_Form.EPA_PlaceComponents).
''' </summary>
Friend Class TransferEPA_Form
    Inherits Form

#Region "The EPANET model"

    Friend Enum EPA_JunctionTypes
        Jct
        Pump
        Reservoir
        Tank
        Valve
        Emitter
    End Enum

    ''' <summary>
    ''' Filled from the type column of [VALVES] by a case-insensitive Enum.TryParse; a name that
    ''' does not parse leaves PRV, the zero value. CV is also given to the junctions that replace
    ''' check valve pipes.
    ''' </summary>
    Friend Enum EPA_ValveTypes
        PRV
        PSV
        PBV
        FCV
        TCV
        GPV
        CV
    End Enum

    ''' <summary>
    ''' Open is the zero value, so a pipe row without a status column stays Open.
    ''' </summary>
    Friend Enum EPA_PipeStatus
        Open
        Closed
        CV
    End Enum

    ''' <summary>
    ''' These defaults stand when [OPTIONS] has no UNITS or HEADLOSS row; values read from the file
    ''' are upper-cased.
    ''' </summary>
    Friend Class EPA_Options
        Friend Units As String = "GPM"
        Friend HeadLossModel As String = "H-W"
    End Class

    Friend Class EPA_JctData
        Friend Elevation As Single
        Friend BaseDemand As Single
    End Class

    Friend Class EPA_PumpData
        Friend Elevation As Single
        Friend CurveID As String = ""
    End Class

    Friend Class EPA_ReservoirData
        Friend Head As Single
    End Class

    Friend Class EPA_TankData
        Friend BottomElevation As Single
        Friend InitWaterLvl As Single
        Friend MaxWaterLvl As Single
        Friend Diameter As Single
        Friend CurveID As String = ""
    End Class

    Friend Class EPA_ValveData
        Friend Elevation As Single
        Friend ValveType As EPA_ValveTypes
        Friend ValveSetting As Single
    End Class

    Friend Class EPA_EmitterData
        Friend FlowCoefficient As Single
    End Class

    ''' <summary>A node of the model, or a pump or valve link turned into a junction.</summary>
    Friend Class EPA_CommonJct
        Friend ID As String
        Friend Name As String
        ''' <summary>
        ''' The workspace number given by GiveNumbers, which may differ from the ID.
        ''' </summary>
        Friend Number As Integer
        Friend Type As EPA_JunctionTypes
        ''' <summary>
        ''' Model coordinates until PlaceOnWorkspace, workspace coordinates after it.
        ''' </summary>
        Friend X As Single
        Friend Y As Single
        Friend HasCoordinates As Boolean
        ''' <summary>
        ''' Every junction carries all six data objects; only the one matching Type is filled.
        ''' </summary>
        Friend jct As New EPA_JctData
        Friend pump As New EPA_PumpData
        Friend reservoir As New EPA_ReservoirData
        Friend tank As New EPA_TankData
        Friend valve As New EPA_ValveData
        Friend emitter As New EPA_EmitterData
        ''' <summary>True for a pump or valve made from a link.</summary>
        Friend IsFormerLink As Boolean
    End Class

    Friend Class EPA_Pipe
        Friend ID As String
        Friend Name As String
        Friend Number As Integer
        ''' <summary>
        ''' Stays 0 when the node ID is unknown, and for a check valve pipe, which joins nothing.
        ''' </summary>
        Friend UpstreamNumber As Integer
        Friend DownstreamNumber As Integer
        ''' <summary>
        ''' Set on the inlet and outlet pipes to mark which end meets a pump or valve junction.
        ''' </summary>
        Friend isUpstreamFormerLink As Boolean
        Friend isDownstreamFormerLink As Boolean
        Friend Length As Single
        Friend Diameter As Single
        Friend Roughness As Single
        Friend MinorLoss As Single
        Friend Status As EPA_PipeStatus
        ''' <summary>The bends of the pipe in workspace coordinates, from index 1.</summary>
        Friend vertices() As PointF = {PointF.Empty}
    End Class

    Friend Class EPA_Curve
        Friend CurveID As String
        ''' <summary>The points from index 1.</summary>
        Friend XValues() As Single = {0}
        ''' <summary>
        ''' Same layout as XValues: slot 0 holds a placeholder and points are appended after it.
        ''' </summary>
        Friend YValues() As Single = {0}
    End Class

    ''' <summary>What is read from a file; the arrays are used from index 1.</summary>
    Friend Class EPA_Info
        Friend options As New EPA_Options
        ''' <summary>
        ''' The Nothing entries fill slot 0, so Count is one more than the items; the summary
        ''' subtracts 1 for that reason.
        ''' </summary>
        Friend CommonJcts As New List(Of EPA_CommonJct) From {Nothing}
        Friend Pipes As New List(Of EPA_Pipe) From {Nothing}
        Friend Curves As New List(Of EPA_Curve) From {Nothing}
        Friend Function GetCommonJcts() As EPA_CommonJct()
            Return CommonJcts.ToArray
        End Function
        Friend Function GetPipes() As EPA_Pipe()
            Return Pipes.ToArray
        End Function
        Friend Function GetCurves() As EPA_Curve()
            Return Curves.ToArray
        End Function
        ''' <summary>The length of GetPipes (the pipes plus the unused slot 0).</summary>
        Friend Function GetNumPipes() As Integer
            Return Pipes.Count
        End Function
    End Class

#End Region

    Friend WithEvents TXT_FileName As New TextBox With {.Left = 12, .Top = 30, .Width = 420}
    Friend WithEvents BTN_Browse As New Button With {.Left = 440, .Top = 28, .Width = 80, .Text = "&Browse..."}
    Friend WithEvents LBL_Summary As New Label With {.Left = 12, .Top = 62, .Width = 508, .Height = 120}
    Friend WithEvents BTN_Import As New Button With {.Left = 344, .Top = 190, .Width = 85, .Text = "&Import", .Enabled = False}
    Friend WithEvents BTN_Cancel As New Button With {.Left = 435, .Top = 190, .Width = 85, .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' Nothing until a file has been read without error; the corrections map original IDs to the
    ''' numbers given instead.
    ''' </summary>
    Private Import As EPA_Info
    Private JctCorrections As Dictionary(Of String, Integer)
    Private PipeCorrections As Dictionary(Of String, Integer)

    Friend Sub New()
        Text = "Import EPANET Model"
        ClientSize = New Size(532, 226)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {New Label With {.Left = 12, .Top = 10, .Width = 420, .Text = "EPANET input file (.inp):"},
                                         TXT_FileName, BTN_Browse, LBL_Summary, BTN_Import, BTN_Cancel})
        AcceptButton = BTN_Import
        CancelButton = BTN_Cancel
    End Sub

    Private Sub BTN_Browse_Click(sender As Object, e As EventArgs) Handles BTN_Browse.Click
        Using Dlg As New OpenFileDialog With {.Filter = "EPANET Input Files (*.inp)|*.inp|All Files (*.*)|*.*", .Title = Text}
            If FileIO_Mod.LastEPAImportDirectory <> "" AndAlso Directory.Exists(FileIO_Mod.LastEPAImportDirectory) Then Dlg.InitialDirectory = FileIO_Mod.LastEPAImportDirectory
            If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            FileIO_Mod.LastEPAImportDirectory = Path.GetDirectoryName(Dlg.FileName)
            TXT_FileName.Text = Dlg.FileName
        End Using
    End Sub

    ' Reads the file as soon as its name is given and shows what it holds.
    Private Sub TXT_FileName_TextChanged(sender As Object, e As EventArgs) Handles TXT_FileName.TextChanged
        ' Cleared first so a missing or unreadable file cannot leave the previous model
        ' importable.
        Import = Nothing
        BTN_Import.Enabled = False
        If Not File.Exists(TXT_FileName.Text) Then
            LBL_Summary.Text = ""
            Exit Sub
        End If
        Try
            Import = ReadInputFile(TXT_FileName.Text)
        Catch ex As Exception
            LBL_Summary.Text = "The file could not be read: " & ex.Message
            Exit Sub
        End Try
        ' Count skips the Nothing in slot 0 and counts junctions of one type.
        Dim Count = Function(t As EPA_JunctionTypes) Import.CommonJcts.Where(Function(j) j IsNot Nothing AndAlso j.Type = t).Count
        ' Emitters come from [JUNCTIONS] rows, so they are counted with the junctions.
        LBL_Summary.Text = "Flow units: " & Import.options.Units & ", head loss: " & Import.options.HeadLossModel & vbNewLine &
            "Junctions: " & Count(EPA_JunctionTypes.Jct) + Count(EPA_JunctionTypes.Emitter) & ", reservoirs: " & Count(EPA_JunctionTypes.Reservoir) &
            ", tanks: " & Count(EPA_JunctionTypes.Tank) & vbNewLine &
            "Pumps: " & Count(EPA_JunctionTypes.Pump) & ", valves: " & Count(EPA_JunctionTypes.Valve) & vbNewLine &
            "Pipes: " & Import.Pipes.Count - 1 & " (including those joining pumps and valves)" & vbNewLine &
            "Curves: " & Import.Curves.Count - 1
        ' More than one entry means at least one junction beyond slot 0.
        BTN_Import.Enabled = Import.CommonJcts.Count > 1
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        If Import Is Nothing Then Exit Sub
        ' The dialog is hidden while the workspace places the model, receives itself as the last
        ' argument, and is closed afterwards.
        Hide()
        Dim Me2 As TransferEPA_Form = Me
        FORMWorkspace.EPA_PlaceComponents(Import, JctCorrections, PipeCorrections, Me2)
        Close()
    End Sub

#Region "Reading the file"

    ' The text after ';' is a comment.
    Private Shared Function Fields(ByVal Line As String) As String()
        ' Example: "J1   100  ;note" gives {"J1", "100"}; a whole-line comment gives an empty
        ' array, which the reader drops.
        Dim i As Integer = Line.IndexOf(";"c)
        If i >= 0 Then Line = Line.Substring(0, i)
        Return Line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Num(ByVal F() As String, ByVal i As Integer) As Single
        Dim v As Double
        ' A missing or unparsable field gives 0. The invariant culture means "12.5" reads as 12.5
        ' whatever the user's locale.
        If i < F.Length AndAlso Double.TryParse(F(i), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then Return CSng(v)
        Return 0
    End Function

    ''' <summary>Reads an EPANET input file into the model to place, with workspace numbers and coordinates.</summary>
    Private Function ReadInputFile(ByVal FileName As String) As EPA_Info
        Dim Info As New EPA_Info
        Dim Sections As New Dictionary(Of String, List(Of String()))
        Dim Section As String = ""
        ' Lines before the first header are ignored. A header "[Pipes]" becomes key "PIPES", and a
        ' repeated section appends to the same list.
        For Each Line As String In File.ReadAllLines(FileName)
            Dim t As String = Line.Trim
            If t.StartsWith("[") AndAlso t.Contains("]") Then
                Section = t.Substring(1, t.IndexOf("]"c) - 1).ToUpperInvariant
                If Not Sections.ContainsKey(Section) Then Sections.Add(Section, New List(Of String()))
            ElseIf Section <> "" Then
                Dim F() As String = Fields(Line)
                If F.Length > 0 Then Sections(Section).Add(F)
            End If
        Next
        ' An absent section yields an empty list, so its loop runs zero times.
        Dim Rows = Function(Name As String) If(Sections.ContainsKey(Name), Sections(Name), New List(Of String()))

        For Each F As String() In Rows("OPTIONS")
            ' Under Option Compare Text, "units" in the file matches "UNITS" here.
            If F.Length > 1 AndAlso F(0) = "UNITS" Then Info.options.Units = F(1).ToUpperInvariant
            If F.Length > 1 AndAlso F(0) = "HEADLOSS" Then Info.options.HeadLossModel = F(1).ToUpperInvariant
        Next

        ' Nodes
        Dim Nodes As New Dictionary(Of String, EPA_CommonJct)(StringComparer.OrdinalIgnoreCase)
        ' A repeated node ID replaces the earlier node in the dictionary.
        Dim AddNode = Function(ID As String, Type As EPA_JunctionTypes) As EPA_CommonJct
                          Dim J As New EPA_CommonJct With {.ID = ID, .Name = ID, .Type = Type}
                          Nodes(ID) = J
                          Return J
                      End Function
        For Each F As String() In Rows("JUNCTIONS")
            With AddNode(F(0), EPA_JunctionTypes.Jct)
                .jct.Elevation = Num(F, 1) : .jct.BaseDemand = Num(F, 2)
            End With
        Next
        For Each F As String() In Rows("RESERVOIRS")
            AddNode(F(0), EPA_JunctionTypes.Reservoir).reservoir.Head = Num(F, 1)
        Next
        For Each F As String() In Rows("TANKS")
            With AddNode(F(0), EPA_JunctionTypes.Tank).tank
                ' Columns are elevation, initial level, max level and diameter; column 3 is not
                ' read, and "*" in column 7 is not taken as a curve ID.
                .BottomElevation = Num(F, 1) : .InitWaterLvl = Num(F, 2) : .MaxWaterLvl = Num(F, 4) : .Diameter = Num(F, 5)
                If F.Length > 7 AndAlso F(7) <> "*" Then .CurveID = F(7)
            End With
        Next
        For Each F As String() In Rows("EMITTERS")
            ' Only plain junctions with a positive coefficient become emitters; rows naming
            ' reservoirs, tanks or unknown IDs are ignored.
            If Nodes.ContainsKey(F(0)) AndAlso Nodes(F(0)).Type = EPA_JunctionTypes.Jct AndAlso Num(F, 1) > 0 Then
                Nodes(F(0)).Type = EPA_JunctionTypes.Emitter
                Nodes(F(0)).emitter.FlowCoefficient = Num(F, 1)
            End If
        Next
        For Each F As String() In Rows("COORDINATES")
            ' Rows for unknown IDs are skipped. A node without a row keeps HasCoordinates False
            ' and is later put in the row below the model.
            If F.Length > 2 AndAlso Nodes.ContainsKey(F(0)) Then
                With Nodes(F(0))
                    .X = Num(F, 1) : .Y = Num(F, 2) : .HasCoordinates = True
                End With
            End If
        Next
        Dim Bends As New Dictionary(Of String, List(Of PointF))(StringComparer.OrdinalIgnoreCase)
        ' Bends are keyed by link ID and kept in file order.
        For Each F As String() In Rows("VERTICES")
            If F.Length < 3 Then Continue For
            If Not Bends.ContainsKey(F(0)) Then Bends.Add(F(0), New List(Of PointF))
            Bends(F(0)).Add(New PointF(Num(F, 1), Num(F, 2)))
        Next
        ' A reservoir's elevation is its head, a tank's its bottom; junctions and emitters use
        ' jct.Elevation, and unknown IDs give 0.
        Dim Elevation = Function(ID As String) As Single
                            If Not Nodes.ContainsKey(ID) Then Return 0
                            With Nodes(ID)
                                Select Case .Type
                                    Case EPA_JunctionTypes.Reservoir : Return .reservoir.Head
                                    Case EPA_JunctionTypes.Tank : Return .tank.BottomElevation
                                    Case Else : Return .jct.Elevation
                                End Select
                            End With
                        End Function

        ' Pipes, and the pumps and valves between two nodes
        Dim Links As New List(Of Tuple(Of String, EPA_Pipe, String, String))   ' ID, pipe, from node, to node
        ' Decided once from the flow units and used for roughness and the default connector sizes
        ' below.
        Dim Metric As Boolean = Workspace_Form.EPA_GetUnitType(Info.options.Units) = Workspace_Form.EPA_UnitType.Metric
        For Each F As String() In Rows("PIPES")
            If F.Length < 6 Then Continue For
            ' Roughness is divided below for D-W. For example, 0.15 mm in metric units becomes
            ' 0.15 / 304.8, about 0.00049 ft, and 0.5 millifeet becomes 0.0005 ft.
            Dim P As New EPA_Pipe With {.ID = F(0), .Name = F(0), .Length = Num(F, 3), .Diameter = Num(F, 4), .Roughness = Num(F, 5), .MinorLoss = Num(F, 6)}
            ' Any status other than CV or CLOSED, such as OPEN, gives Open.
            If F.Length > 7 Then P.Status = If(F(7) = "CV", EPA_PipeStatus.CV, If(F(7) = "CLOSED", EPA_PipeStatus.Closed, EPA_PipeStatus.Open))
            ' Darcy-Weisbach roughness is given in millifeet or millimetres; the workspace takes feet.
            If Info.options.HeadLossModel = "D-W" Then P.Roughness /= If(Metric, 304.8F, 1000)
            ' Node IDs stay as strings here; they become numbers only after numbering.
            Links.Add(Tuple.Create(F(0), P, F(1), F(2)))
        Next
        ' The device sits at the midpoint of its two nodes. It counts as having coordinates only
        ' if both nodes do; an unknown node leaves it at 0,0 and unplaced.
        Dim Middle = Function(A As String, B As String) As EPA_CommonJct
                         Dim J As New EPA_CommonJct With {.IsFormerLink = True}
                         If Nodes.ContainsKey(A) AndAlso Nodes.ContainsKey(B) Then
                             J.X = (Nodes(A).X + Nodes(B).X) / 2 : J.Y = (Nodes(A).Y + Nodes(B).Y) / 2
                             J.HasCoordinates = Nodes(A).HasCoordinates And Nodes(B).HasCoordinates
                         End If
                         Return J
                     End Function
        Dim Devices As New List(Of Tuple(Of EPA_CommonJct, String, String, Single))  ' junction, from node, to node, diameter
        For Each F As String() In Rows("PUMPS")
            If F.Length < 3 Then Continue For
            Dim J As EPA_CommonJct = Middle(F(1), F(2))
            J.ID = F(0) : J.Name = F(0) : J.Type = EPA_JunctionTypes.Pump
            ' The average of the two node elevations; with a reservoir this uses its head.
            J.pump.Elevation = (Elevation(F(1)) + Elevation(F(2))) / 2
            ' Scans keyword/value pairs and stops one short of the end so F(i + 1) exists; a later
            ' HEAD replaces an earlier one.
            For i As Integer = 3 To F.Length - 2
                If F(i) = "HEAD" Then J.pump.CurveID = F(i + 1)
            Next
            ' A diameter of 0 makes the pump's connectors take a neighbouring pipe's size.
            Devices.Add(Tuple.Create(J, F(1), F(2), 0.0F))
        Next
        For Each F As String() In Rows("VALVES")
            ' Valve rows need six fields: column 3 is the diameter, 4 the type and 5 the setting.
            If F.Length < 6 Then Continue For
            Dim J As EPA_CommonJct = Middle(F(1), F(2))
            J.ID = F(0) : J.Name = F(0) : J.Type = EPA_JunctionTypes.Valve
            J.valve.Elevation = (Elevation(F(1)) + Elevation(F(2))) / 2
            [Enum].TryParse(F(4), True, J.valve.ValveType)
            J.valve.ValveSetting = Num(F, 5)
            Devices.Add(Tuple.Create(J, F(1), F(2), Num(F, 3)))
        Next

        ' Pumps and valves take the size and roughness of a pipe at either of their nodes.
        Dim Neighbour = Function(A As String, B As String) As EPA_Pipe
                            ' Returns the first pipe, in file order, touching either node, or
                            ' Nothing when none does.
                            For Each L In Links
                                If L.Item3 = A Or L.Item4 = A Or L.Item3 = B Or L.Item4 = B Then Return L.Item2
                            Next
                            Return Nothing
                        End Function
        Dim Connectors As New List(Of Tuple(Of EPA_Pipe, String, EPA_CommonJct, Boolean))   ' pipe, node, device, device is downstream
        For Each D In Devices
            Dim Near As EPA_Pipe = Neighbour(D.Item2, D.Item3)
            For Each Downstream As Boolean In {True, False}
                ' Each device gets an inlet from its from-node and an outlet to its to-node. For
                ' example, pump "P7" from A to B gives "P7 Inlet" A to P7 and "P7 Outlet" P7 to B.
                ' Diameter comes from the device's own value, then the neighbour, then 300 or 12.
                Dim P As New EPA_Pipe With {.ID = D.Item1.ID & If(Downstream, " Inlet", " Outlet"), .Length = If(Metric, 1, 3),
                    .Diameter = If(D.Item4 > 0, D.Item4, If(Near IsNot Nothing, Near.Diameter, If(Metric, 300, 12))),
                    .Roughness = If(Near IsNot Nothing, Near.Roughness, If(Info.options.HeadLossModel = "H-W", 130, 0.0005F))}
                P.Name = P.ID
                Connectors.Add(Tuple.Create(P, If(Downstream, D.Item2, D.Item3), D.Item1, Downstream))
            Next
        Next
        ' A check valve pipe is replaced by a check valve at its middle and the two halves of the pipe.
        For Each L In Links.Where(Function(k) k.Item2.Status = EPA_PipeStatus.CV).ToList
            ' This runs after the connector loop, so the check valve junctions added here get only
            ' the two halves below. The original pipe stays in Links and is still numbered.
            Dim J As EPA_CommonJct = Middle(L.Item3, L.Item4)
            J.ID = L.Item1 & " CV" : J.Name = J.ID : J.Type = EPA_JunctionTypes.Valve
            J.valve.ValveType = EPA_ValveTypes.CV
            J.valve.Elevation = (Elevation(L.Item3) + Elevation(L.Item4)) / 2
            Devices.Add(Tuple.Create(J, L.Item3, L.Item4, L.Item2.Diameter))
            For Each Downstream As Boolean In {True, False}
                ' For example, pipe "12" of length 100 gives "12-1" and "12-2", each 50 long. Only
                ' "12-1" keeps the minor loss, so it is not counted twice.
                Dim P As New EPA_Pipe With {.ID = L.Item1 & If(Downstream, "-1", "-2"), .Length = L.Item2.Length / 2, .Diameter = L.Item2.Diameter,
                    .Roughness = L.Item2.Roughness, .MinorLoss = If(Downstream, L.Item2.MinorLoss, 0)}
                P.Name = P.ID
                Connectors.Add(Tuple.Create(P, If(Downstream, L.Item3, L.Item4), J, Downstream))
            Next
        Next

        ' Numbers: a whole-number ID keeps its value when free, else it takes the lowest free number
        ' and the change is reported.
        JctCorrections = New Dictionary(Of String, Integer)
        ' Both dictionaries are replaced on each read, so corrections from an earlier file do not
        ' carry over.
        PipeCorrections = New Dictionary(Of String, Integer)
        Dim UsedJcts As New HashSet(Of Integer), UsedPipes As New HashSet(Of Integer)
        ' Numbers already in the workspace are marked used so imported ones cannot collide with
        ' them.
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) IsNot Nothing Then UsedJcts.Add(JctObj(i).Number)
        Next
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) IsNot Nothing Then UsedPipes.Add(PipeObj(i).Number)
        Next
        ' Nodes come first, then devices including check valve junctions; JctNumbers lines up with
        ' this list by index.
        Dim NewJcts As List(Of EPA_CommonJct) = Nodes.Values.Concat(Devices.Select(Function(d) d.Item1)).ToList
        Dim JctNumbers As List(Of Integer) = GiveNumbers(NewJcts.Select(Function(j) j.ID).ToList, UsedJcts, JctCorrections)
        For i As Integer = 0 To NewJcts.Count - 1
            NewJcts(i).Number = JctNumbers(i)
            Info.CommonJcts.Add(NewJcts(i))
        Next
        ' Pipe IDs are listed Links first, then Connectors, in the same order as the two loops
        ' below.
        Dim PipeNumbers As List(Of Integer) = GiveNumbers(Links.Select(Function(k) k.Item1).Concat(Connectors.Select(Function(c) c.Item1.ID)).ToList, UsedPipes, PipeCorrections)
        For Each L In Links
            Dim P As EPA_Pipe = L.Item2
            ' Slot 0 makes Info.Pipes.Count one ahead of the pipes added, so the first link reads
            ' PipeNumbers(0).
            P.Number = PipeNumbers(Info.Pipes.Count - 1)
            ' A check valve pipe is not placed, so it joins no junction.
            If P.Status <> EPA_PipeStatus.CV Then
                If Nodes.ContainsKey(L.Item3) Then P.UpstreamNumber = Nodes(L.Item3).Number
                If Nodes.ContainsKey(L.Item4) Then P.DownstreamNumber = Nodes(L.Item4).Number
            End If
            ' The empty point is put in front to keep the bends from index 1.
            If Bends.ContainsKey(L.Item1) Then P.vertices = {PointF.Empty}.Concat(Bends(L.Item1)).ToArray
            Info.Pipes.Add(P)
        Next
        For Each C In Connectors
            Dim P As EPA_Pipe = C.Item1
            P.Number = PipeNumbers(Info.Pipes.Count - 1)
            ' A connector to an unknown node gets end number 0.
            Dim NodeNumber As Integer = If(Nodes.ContainsKey(C.Item2), Nodes(C.Item2).Number, 0)
            ' True means the connector runs from the node into the device, as the inlet.
            If C.Item4 Then
                P.UpstreamNumber = NodeNumber : P.DownstreamNumber = C.Item3.Number : P.isDownstreamFormerLink = True
            Else
                P.UpstreamNumber = C.Item3.Number : P.DownstreamNumber = NodeNumber : P.isUpstreamFormerLink = True
            End If
            Info.Pipes.Add(P)
        Next

        ' Curves
        Dim CurvePoints As New Dictionary(Of String, EPA_Curve)(StringComparer.OrdinalIgnoreCase)
        ' Points gather per curve ID in file order; the curve joins Info.Curves at its first
        ' point.
        For Each F As String() In Rows("CURVES")
            If F.Length < 3 Then Continue For
            If Not CurvePoints.ContainsKey(F(0)) Then
                CurvePoints.Add(F(0), New EPA_Curve With {.CurveID = F(0)})
                Info.Curves.Add(CurvePoints(F(0)))
            End If
            With CurvePoints(F(0))
                .XValues = .XValues.Concat({Num(F, 1)}).ToArray
                .YValues = .YValues.Concat({Num(F, 2)}).ToArray
            End With
        Next

        ' Runs after every junction and pipe is in Info, since it scales both the junctions and
        ' the bends.
        PlaceOnWorkspace(Info)
        Return Info
    End Function

    ''' <summary>
    ''' The numbers for the IDs in order: whole-number IDs not yet used keep their value, the others
    ''' take the lowest free numbers and are added to Corrections.
    ''' </summary>
    Private Shared Function GiveNumbers(ByVal IDs As List(Of String), ByVal Used As HashSet(Of Integer), ByVal Corrections As Dictionary(Of String, Integer)) As List(Of Integer)
        ' The first pass claims free whole-number IDs before any reassignment, so a new number
        ' cannot take a value a later ID keeps.
        Dim Numbers As New List(Of Integer)
        For Each ID As String In IDs
            Dim N As Integer
            ' Used.Add fails for a number already taken. For example, with 1 and 2 used, IDs "2",
            ' "5", "A", "5" give 0, 5, 0, 0; the second pass makes them 3, 5, 4, 6.
            If Integer.TryParse(ID, N) AndAlso N > 0 AndAlso Used.Add(N) Then Numbers.Add(N) Else Numbers.Add(0)
        Next
        Dim NextFree As Integer = 1
        For i As Integer = 0 To IDs.Count - 1
            If Numbers(i) > 0 Then Continue For
            ' NextFree only moves forward because every number below it is already used.
            Do While Used.Contains(NextFree)
                NextFree += 1
            Loop
            Used.Add(NextFree)
            Numbers(i) = NextFree
            Corrections(IDs(i)) = NextFree
        Next
        Return Numbers
    End Function

    ''' <summary>
    ''' Scales the model's coordinates to the workspace (about 3000 wide, y downwards); junctions
    ''' without coordinates go in a row below the rest.
    ''' </summary>
    Private Shared Sub PlaceOnWorkspace(ByVal Info As EPA_Info)
        ' The bounding box covers placed junctions and pipe bends, but not unplaced junctions.
        Dim Points As New List(Of PointF)
        For Each J As EPA_CommonJct In Info.CommonJcts.Skip(1)
            If J.HasCoordinates Then Points.Add(New PointF(J.X, J.Y))
        Next
        For Each P As EPA_Pipe In Info.Pipes.Skip(1)
            Points.AddRange(P.vertices.Skip(1))
        Next
        Dim MinX As Single = If(Points.Count > 0, Points.Min(Function(p) p.X), 0), MaxX As Single = If(Points.Count > 0, Points.Max(Function(p) p.X), 0)
        Dim MinY As Single = If(Points.Count > 0, Points.Min(Function(p) p.Y), 0), MaxY As Single = If(Points.Count > 0, Points.Max(Function(p) p.Y), 0)
        ' The larger extent maps to 3000; the floor of 1 keeps a single point or a line from
        ' dividing by zero. Example: x from 0 to 1500 and y from 0 to 600 give Scale 2.
        Dim Scale As Single = 3000 / Math.Max(1.0F, Math.Max(MaxX - MinX, MaxY - MinY))
        ' Y is flipped so the model's top is the workspace's top. With that example, (1500, 0)
        ' goes to (3100, 1300).
        Dim ToWorkspace = Function(p As PointF) New PointF(100 + (p.X - MinX) * Scale, 100 + (MaxY - p.Y) * Scale)
        Dim Column As Integer = 0
        For Each J As EPA_CommonJct In Info.CommonJcts.Skip(1)
            If J.HasCoordinates Then
                Dim W As PointF = ToWorkspace(New PointF(J.X, J.Y))
                J.X = W.X : J.Y = W.Y
            Else
                ' Unplaced junctions go 100 apart in a row 100 below the lowest placed point,
                ' which lies at 100 + (MaxY - MinY) * Scale.
                J.X = 100 + 100 * Column : J.Y = 200 + (MaxY - MinY) * Scale
                Column += 1
            End If
        Next
        For Each P As EPA_Pipe In Info.Pipes.Skip(1)
            ' Index 0 is the placeholder and is not moved.
            For i As Integer = 1 To P.vertices.Length - 1
                P.vertices(i) = ToWorkspace(P.vertices(i))
            Next
        Next
    End Sub

#End Region

End Class

Partial Class Workspace_Form
    ''' <summary>EPANET flow units in cubic feet or gallons are imperial; litres and cubic metres are metric.</summary>
    Friend Shared Function EPA_GetUnitType(ByVal FlowUnits As String) As EPA_UnitType
        ' Any flow unit not listed, such as GPM or CFS, counts as imperial; the match ignores case
        ' under Option Compare Text.
        Select Case FlowUnits
            Case "LPS", "LPM", "MLD", "CMH", "CMD"
                Return EPA_UnitType.Metric
            Case Else
                Return EPA_UnitType.Imperial
        End Select
    End Function
End Class

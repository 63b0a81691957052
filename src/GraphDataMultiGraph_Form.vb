' Keeps the graph list as a two-level tree: each root node is one graph's Y1 axis, and an optional
' single child is its Y2 axis. Each node stores its parameter value, units and Max/Min/Steady
' State/Design Alerts flags in columns. The two tables of ParametersAndUnits hold the offered
' parameters and units, filled through ParametersAdd and UnitsAdd; CheckUnits then reconciles
' every node against them and refreshes the shown text and editors. Callers rebuild the tree with
' SetGraphs, read it back with GetGraphs or AddParametersToGraphInstruction, and check it with
' ValidateMe. The editor row writes into the selected node, and the Loading flag keeps code-driven
' updates from counting as user edits.
Option Compare Text
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' The parameter tree of the graph window's profile, transient and XTS tabs. Each top node is one
''' graph and holds its Y1 parameter and units, and the Maximum, Minimum, Steady State and Design
''' Alerts choices; its one child node, when present, holds the Y2 parameter of that graph. A
''' checked node is graphed. The window fills the offered parameters (ParametersAdd) and their units
''' (UnitsAdd, by unit type); the editors under the tree change the selected node.
''' </summary>
Friend Class GraphDataMultiGraph_Form
    Inherits UserControl

    ''' <summary>
    ''' Raised after user edits in the editors and buttons, and after check changes made while
    ''' Loading is false.
    ''' </summary>
    Friend Event Changed()

    ''' <summary>
    ''' A node's checked state is its Show flag (Y1Show/Y2Show in GetGraphs), so check boxes stay
    ''' on; HideSelection off keeps the edited node marked while focus is in the editors.
    ''' </summary>
    Friend WithEvents tvw_Params As New TreeList With {.Dock = DockStyle.Fill, .CheckBoxes = True, .HideSelection = False}
    ''' <summary>
    ''' The two text columns are display only and are rewritten by ShowNode from the hidden
    ''' clParameter and clUnits values, which are what GetGraphs and ValidateMe read.
    ''' </summary>
    Friend clParamText As New TreeListColumn With {.Name = "clParamText", .Caption = "Parameter"}
    Friend clUnitsText As New TreeListColumn With {.Name = "clUnitsText", .Caption = "Units"}
    Friend clParameter As New TreeListColumn With {.Name = "clParameter", .Caption = "Parameter", .Visible = False}
    Friend clUnits As New TreeListColumn With {.Name = "clUnits", .Caption = "Units", .Visible = False}
    ''' <summary>
    ''' Visibility of these four columns also drives the matching checkbox editors through
    ''' ShowEditors, and a hidden clSS makes GetGraphs report Steady State as on.
    ''' </summary>
    Friend clMax As New TreeListColumn With {.Name = "clMax", .Caption = "Max"}
    Friend clMin As New TreeListColumn With {.Name = "clMin", .Caption = "Min"}
    Friend clSS As New TreeListColumn With {.Name = "clSS", .Caption = "Steady State"}
    Friend clDA As New TreeListColumn With {.Name = "clDA", .Caption = "Design Alerts"}
    ''' <summary>
    ''' ValidateMe sets its message here, or clears it with an empty string.
    ''' </summary>
    Friend ErrorProvider1 As New ErrorProvider With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}

    ''' <summary>
    ''' Items are added in the same order as the rows of table 0, so SelectedIndex is used directly
    ''' as a row index in LoadEditors and Editors_Changed.
    ''' </summary>
    Friend WithEvents CMB_Parameter As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 170}
    Friend WithEvents CMB_Units As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 90}
    Friend WithEvents CHK_Max As New CheckBox With {.Text = "Max", .AutoSize = True}
    Friend WithEvents CHK_Min As New CheckBox With {.Text = "Min", .AutoSize = True}
    Friend WithEvents CHK_SS As New CheckBox With {.Text = "Steady State", .AutoSize = True}
    Friend WithEvents CHK_DA As New CheckBox With {.Text = "Design Alerts", .AutoSize = True}
    Friend WithEvents BTN_AddGraph As New Button With {.Text = "Add Graph", .AutoSize = True}
    Friend WithEvents BTN_AddY2 As New Button With {.Text = "Add Y2", .AutoSize = True}
    Friend WithEvents BTN_Remove As New Button With {.Text = "Remove", .AutoSize = True}

    ''' <summary>When set, ValidateMe asks each graph for Maximum, Minimum or Steady State.</summary>
    Friend AFTNeedsChecks As Boolean
    ''' <summary>The parameter new graphs start with.</summary>
    Friend RENVEVIADefaultParameter As Integer = -1
    ''' <summary>Table 0: offered parameters (Name, Value, UnitType); table 1: units (Name, ID, UnitType).</summary>
    Friend ReadOnly ParametersAndUnits As New DataSet
    ''' <summary>
    ''' True while the tree or editors are filled from code; Editors_Changed and
    ''' tvw_Params_AfterCheck then neither write back nor raise Changed.
    ''' </summary>
    Private Loading As Boolean

    Friend Sub New()
        ' Node value arrays in TreeAddY1, AddY2 and SetGraphs follow this column order: text,
        ' units text, parameter, units, Max, Min, SS, DA.
        tvw_Params.Columns.AddRange({clParamText, clUnitsText, clParameter, clUnits, clMax, clMin, clSS, clDA})
        ' Column 1 (Value) is the integer compared with a node's clParameter; column 2 (UnitType)
        ' is matched against column 2 of the units table to list a parameter's units.
        Dim Params As DataTable = ParametersAndUnits.Tables.Add("Parameters")
        Params.Columns.Add("Name", GetType(String)) : Params.Columns.Add("Value", GetType(Integer)) : Params.Columns.Add("UnitType", GetType(Integer))
        Dim UnitRows As DataTable = ParametersAndUnits.Tables.Add("Units")
        UnitRows.Columns.Add("Name", GetType(String)) : UnitRows.Columns.Add("ID", GetType(Integer)) : UnitRows.Columns.Add("UnitType", GetType(Integer))
        Dim Editors As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 58}
        'The two boxes edit the selected row's columns; each takes its column's caption
        Editors.Controls.AddRange(New Control() {New Label With {.Text = clParamText.Caption & ":", .AutoSize = True, .Margin = New Padding(3, 7, 0, 0)}, CMB_Parameter,
            New Label With {.Text = clUnitsText.Caption & ":", .AutoSize = True, .Margin = New Padding(3, 7, 0, 0)}, CMB_Units, CHK_Max, CHK_Min, CHK_SS, CHK_DA, BTN_AddGraph, BTN_AddY2, BTN_Remove})
        Controls.Add(tvw_Params)
        Controls.Add(Editors)
        Size = New Size(420, 200)
        ' Brings the checkbox editors in line with the starting visibility of their columns.
        ShowEditors()
    End Sub

    ''' <summary>
    ''' Reads and writes the same field as RENVEVIADefaultParameter.
    ''' </summary>
    Friend Property AFTDefaultParameter As Integer
        Get
            Return RENVEVIADefaultParameter
        End Get
        Set(value As Integer)
            RENVEVIADefaultParameter = value
        End Set
    End Property

    ''' <summary>
    ''' Each Show property hides or shows the tree column and its checkbox editor together.
    ''' </summary>
    Friend Property RENVEVIAShowMaximum As Boolean
        Get
            Return clMax.Visible
        End Get
        Set(value As Boolean)
            clMax.Visible = value : ShowEditors()
        End Set
    End Property

    Friend Property RENVEVIAShowMinimum As Boolean
        Get
            Return clMin.Visible
        End Get
        Set(value As Boolean)
            clMin.Visible = value : ShowEditors()
        End Set
    End Property

    Friend Property RENVEVIAShowSteadyState As Boolean
        Get
            Return clSS.Visible
        End Get
        Set(value As Boolean)
            clSS.Visible = value : ShowEditors()
        End Set
    End Property

    Friend Property RENVEVIAShowDesignAlerts As Boolean
        Get
            Return clDA.Visible
        End Get
        Set(value As Boolean)
            clDA.Visible = value : ShowEditors()
        End Set
    End Property

    Private Sub ShowEditors()
        CHK_Max.Visible = clMax.Visible : CHK_Min.Visible = clMin.Visible
        CHK_SS.Visible = clSS.Visible : CHK_DA.Visible = clDA.Visible
    End Sub

    ''' <summary>Starts the tree with one graph of the default parameter when it has none.</summary>
    Friend Sub GraphDatMultiGraph_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The graph is added only when the tree is empty, so graphs already placed by SetGraphs
        ' are kept.
        If tvw_Params.Nodes.Count = 0 Then TreeAddY1(RENVEVIADefaultParameter)
        ShowEditors()
    End Sub

#Region "Parameters and units"

    ''' <summary>
    ''' Table rows and combo items are cleared together to keep their indexes aligned; nodes are
    ''' untouched, so CheckUnits is needed afterwards to move nodes off parameters no longer
    ''' offered.
    ''' </summary>
    Friend Sub ParametersClear()
        ParametersAndUnits.Tables(0).Rows.Clear()
        CMB_Parameter.Items.Clear()
    End Sub

    Friend Sub ParametersAdd(ByVal Name As String, ByVal Value As Integer, ByVal UnitType As Integer)
        ParametersAndUnits.Tables(0).Rows.Add(Name, Value, UnitType)
        CMB_Parameter.Items.Add(Name)
    End Sub

    Friend Sub UnitsClear()
        ParametersAndUnits.Tables(1).Rows.Clear()
    End Sub

    ''' <summary>Adds a unit of a unit type; parameters sharing the type add it once.</summary>
    Friend Sub UnitsAdd(ByVal Name As String, ByVal ID As Integer, ByVal UnitType As Integer)
        ' Duplicates are judged by the (UnitType, ID) pair, and the name is ignored: UnitsAdd("a",
        ' 3, 1) followed by UnitsAdd("b", 3, 1) keeps only "a", while ID 3 under unit type 2
        ' becomes a second row.
        For Each Row As DataRow In ParametersAndUnits.Tables(1).Rows
            If CInt(Row(2)) = UnitType AndAlso CInt(Row(1)) = ID Then Exit Sub
        Next
        ParametersAndUnits.Tables(1).Rows.Add(Name, ID, UnitType)
    End Sub

    Private Function ParameterRow(ByVal Value As Object) As DataRow
        ' Nothing or DBNull finds no row; otherwise the first row whose Value equals the number is
        ' returned, so -1 matches only if a parameter was offered with that value.
        If Value Is Nothing OrElse IsDBNull(Value) Then Return Nothing
        For Each Row As DataRow In ParametersAndUnits.Tables(0).Rows
            If CInt(Row(1)) = CInt(Value) Then Return Row
        Next
        Return Nothing
    End Function

    Private Function UnitType(ByVal Value As Object) As Integer
        Dim Row As DataRow = ParameterRow(Value)
        ' -1 for a parameter that is not offered; UnitNames then matches only units stored with
        ' unit type -1.
        Return If(Row Is Nothing, -1, CInt(Row(2)))
    End Function

    Private Function UnitNames(ByVal Value As Object) As List(Of String)
        Dim Names As New List(Of String)
        Dim UType As Integer = UnitType(Value)
        For Each Row As DataRow In ParametersAndUnits.Tables(1).Rows
            If CInt(Row(2)) = UType Then Names.Add(CStr(Row(0)))
        Next
        Return Names
    End Function

    ''' <summary>
    ''' Gives every node a parameter that is offered (else the default) and units of that
    ''' parameter (the preferred units when its own are not among them), and refreshes its text.
    ''' </summary>
    Friend Sub CheckUnits()
        ' Runs after every edit, add and restore, so each node always holds an offered parameter
        ' and units valid for it.
        For Each Node As TreeListNode In tvw_Params.GetNodeList()
            ' A parameter that is no longer offered falls back to the default parameter.
            If ParameterRow(Node.GetValue(clParameter)) Is Nothing Then Node.SetValue(clParameter, RENVEVIADefaultParameter)
            Dim Names As List(Of String) = UnitNames(Node.GetValue(clParameter))
            Dim Units As String = Convert.ToString(Node.GetValue(clUnits))
            ' Units still offered for the parameter are kept. Otherwise the first offered unit is
            ' used, replaced by the preferred unit of the type when that is offered. With names
            ' {"ft","m"}: preferred "m" gives "m", preferred "in" gives "ft", and no names gives
            ' "".
            If Not Names.Contains(Units) Then
                Dim UType As Integer = UnitType(Node.GetValue(clParameter))
                Units = If(Names.Count = 0, "", Names(0))
                If UType >= 0 AndAlso Names.Contains(ComponentData.ParameterData.PreferredUnits(UType)) Then Units = ComponentData.ParameterData.PreferredUnits(UType)
                Node.SetValue(clUnits, Units)
            End If
            ShowNode(Node)
        Next
        ' Reloads the editors so the selected node's new parameter or units show in the combo
        ' boxes.
        LoadEditors()
    End Sub

    Private Sub ShowNode(ByVal Node As TreeListNode)
        Dim Row As DataRow = ParameterRow(Node.GetValue(clParameter))
        ' A Y2 child is prefixed "Y2: ", and a parameter with no row shows "(none)".
        Node.SetValue(clParamText, If(Node.ParentNode Is Nothing, "", "Y2: ") & If(Row Is Nothing, "(none)", CStr(Row(0))))
        Node.SetValue(clUnitsText, Convert.ToString(Node.GetValue(clUnits)))
    End Sub

#End Region

#Region "Graphs"

    ''' <summary>Adds a checked graph of the parameter with its preferred units.</summary>
    Friend Function TreeAddY1(ByVal Parameter As Integer) As TreeListNode
        ' Max, Min and SS start false, and Design Alerts starts on only when its column is
        ' visible; the empty units are filled by CheckUnits below.
        Dim Node As TreeListNode = tvw_Params.AppendNode(New Object() {"", "", Parameter, "", False, False, False, clDA.Visible}, Nothing)
        Node.Checked = True
        CheckUnits()
        Return Node
    End Function

    Private Function AddY2(ByVal Graph As TreeListNode, ByVal Parameter As Integer) As TreeListNode
        ' A Y2 child always starts with Design Alerts off. CheckUnits is not called here, so
        ' callers call it after adding.
        Dim Node As TreeListNode = tvw_Params.AppendNode(New Object() {"", "", Parameter, "", False, False, False, False}, Graph)
        Node.Checked = True
        Graph.Expanded = True
        Return Node
    End Function

    ''' <summary>
    ''' Shared, so the control is passed in as Tree to reach its columns.
    ''' </summary>
    Private Shared Sub SetAxis(ByVal Node As TreeListNode, ByVal Tree As GraphDataMultiGraph_Form, ByVal Parameter As Integer, ByVal Units As String, ByVal Show As Boolean,
                               ByVal Max As Boolean, ByVal Min As Boolean, ByVal SS As Boolean, ByVal DA As Boolean)
        Node.SetValue(Tree.clParameter, Parameter) : Node.SetValue(Tree.clUnits, Units)
        Node.SetValue(Tree.clMax, Max) : Node.SetValue(Tree.clMin, Min) : Node.SetValue(Tree.clSS, SS) : Node.SetValue(Tree.clDA, DA)
        Node.Checked = Show
    End Sub

    ''' <summary>Sets a graph node (and its Y2 child) from saved parameters.</summary>
    Friend Sub TreeNodeSetData(ByVal Node As TreeListNode, ByVal Graph As GraphMultiParms)
        SetAxis(Node, Me, Graph.Y1, Graph.Y1Units, Graph.Y1Show, Graph.Y1Maximum, Graph.Y1Minimum, Graph.Y1SteadyState, Graph.Y1DesignAlerts)
        If Graph.Y2 > -1 Then
            ' The first existing child is reused, so a graph never gets a second Y2.
            Dim Child As TreeListNode = If(Node.Nodes.Count > 0, Node.Nodes(0), AddY2(Node, Graph.Y2))
            SetAxis(Child, Me, Graph.Y2, Graph.Y2Units, Graph.Y2Show, Graph.Y2Maximum, Graph.Y2Minimum, Graph.Y2SteadyState, Graph.Y2DesignAlerts)
        Else
            ' A Y2 of -1 or less means the graph has no Y2, and any child is dropped.
            Node.Nodes.Clear()
        End If
        ' Saved parameters or units that are not offered now are replaced here.
        CheckUnits()
    End Sub

    ''' <summary>Rebuilds the tree from saved graphs.</summary>
    Friend Sub SetGraphs(ByVal Graphs As IEnumerable(Of GraphMultiParms))
        ' Keeps check changes during the rebuild from raising Changed.
        Loading = True
        tvw_Params.Nodes.Clear()
        For Each Graph As GraphMultiParms In Graphs
            ' The placeholder parameter -1 is overwritten at once by TreeNodeSetData.
            TreeNodeSetData(tvw_Params.AppendNode(New Object() {"", "", -1, "", False, False, False, False}, Nothing), Graph)
        Next
        ' An empty saved list still leaves one graph of the default parameter.
        If tvw_Params.Nodes.Count = 0 Then TreeAddY1(RENVEVIADefaultParameter)
        Loading = False
        ResizeTree()
    End Sub

    ''' <summary>The graphs in tree order; with OnlyShown, the checked ones only.</summary>
    Friend Function GetGraphs(ByVal OnlyShown As Boolean) As List(Of GraphMultiParms)
        Dim Graphs As New List(Of GraphMultiParms)
        For Each Node As TreeListNode In tvw_Params.Nodes
            ' With OnlyShown, an unchecked graph is skipped together with its Y2.
            If OnlyShown And Not Node.Checked Then Continue For
            Dim Graph As New GraphMultiParms
            With Graph
                .Y1 = CInt(Node.GetValue(clParameter)) : .Y1Show = Node.Checked
                .Y1Units = Convert.ToString(Node.GetValue(clUnits)) : .Y1UnitsDisplay = DisplayUnits(.Y1, .Y1Units)
                .Y1Maximum = CBool(Node.GetValue(clMax)) : .Y1Minimum = CBool(Node.GetValue(clMin))
                'With the Steady-State column hidden (a steady analysis) every graph is of the steady state
                .Y1SteadyState = CBool(Node.GetValue(clSS)) Or Not clSS.Visible : .Y1DesignAlerts = CBool(Node.GetValue(clDA))
                ' Y2 stays -1 when there is no child, or when the child is unchecked and OnlyShown
                ' is set; the other Y2 fields then keep their defaults.
                .Y2 = -1
                If Node.Nodes.Count > 0 AndAlso (Node.Nodes(0).Checked Or Not OnlyShown) Then
                    Dim Child As TreeListNode = Node.Nodes(0)
                    .Y2 = CInt(Child.GetValue(clParameter)) : .Y2Show = Child.Checked
                    .Y2Units = Convert.ToString(Child.GetValue(clUnits)) : .Y2UnitsDisplay = DisplayUnits(.Y2, .Y2Units)
                    .Y2Maximum = CBool(Child.GetValue(clMax)) : .Y2Minimum = CBool(Child.GetValue(clMin))
                    .Y2SteadyState = CBool(Child.GetValue(clSS)) Or Not clSS.Visible : .Y2DesignAlerts = CBool(Child.GetValue(clDA))
                End If
            End With
            Graphs.Add(Graph)
        Next
        Return Graphs
    End Function

    Private Function DisplayUnits(ByVal Parameter As Integer, ByVal Units As String) As String
        Dim UType As Integer = UnitType(Parameter)
        ' Units of a parameter that is not offered are returned as stored.
        Return If(UType >= 0, Units_Mod.GetCustomDisplayUnit(UType, Units), Units)
    End Function

    ''' <summary>
    ''' Adds one parameter per checked graph to the instruction (its Y2 as a linked parameter), with
    ''' the X units and their unit family.
    ''' </summary>
    Friend Sub AddParametersToGraphInstruction(ByVal Instruction As AFTGraphFunctions.AFTGraphInstruction_Standard, ByVal XUnits As String, ByVal XUnitFamily As Integer)
        ' FormatIndex counts only the graphs added, so a Y1 and its linked Y2 share one index:
        ' three checked graphs get 0, 1 and 2.
        Dim FormatIndex As Integer = 0
        For Each Graph As GraphMultiParms In GetGraphs(True)
            Dim Info As New AFTGraphFunctions.AFTGraphParameterInfo(ParameterName(Graph.Y1), Graph.Y1, XUnits, XUnitFamily, Graph.Y1Units, UnitType(Graph.Y1))
            Info.UpdateParameterSettings(Graph.Y1DesignAlerts, Graph.Y1Maximum, Graph.Y1Minimum, Graph.Y1SteadyState)
            Info.FormatIndex = FormatIndex
            ' GetGraphs(True) gives a Y2 only for a checked child, so unchecked Y2 axes are not
            ' linked.
            If Graph.Y2 > -1 Then
                Dim Linked As New AFTGraphFunctions.AFTGraphParameterInfo(ParameterName(Graph.Y2), Graph.Y2, XUnits, XUnitFamily, Graph.Y2Units, UnitType(Graph.Y2))
                Linked.UpdateParameterSettings(Graph.Y2DesignAlerts, Graph.Y2Maximum, Graph.Y2Minimum, Graph.Y2SteadyState)
                Linked.FormatIndex = FormatIndex
                Info.LinkedParameters.Add(Linked)
            End If
            Instruction.Parameters.Add(Info)
            FormatIndex += 1
        Next
    End Sub

    Private Function ParameterName(ByVal Parameter As Integer) As String
        Dim Row As DataRow = ParameterRow(Parameter)
        ' Returns "" for a parameter that is not offered.
        Return If(Row Is Nothing, "", CStr(Row(0)))
    End Function

    ''' <summary>
    ''' True when at least one graph is checked and every checked graph has a parameter (and, with
    ''' AFTNeedsChecks, Maximum, Minimum or Steady State); otherwise the error is shown on the tree.
    ''' </summary>
    Friend Function ValidateMe() As Boolean
        Dim Message As String = ""
        Dim AnyShown As Boolean = False
        For Each Node As TreeListNode In tvw_Params.Nodes
            If Not Node.Checked Then Continue For
            AnyShown = True
            ' A missing Y1 parameter, or a missing parameter on a checked Y2, fails the graph; an
            ' unchecked Y2 is not looked at.
            If ParameterRow(Node.GetValue(clParameter)) Is Nothing OrElse (Node.Nodes.Count > 0 AndAlso Node.Nodes(0).Checked AndAlso ParameterRow(Node.Nodes(0).GetValue(clParameter)) Is Nothing) Then
                Message = "A parameter is required for each graph."
            ElseIf AFTNeedsChecks And Message = "" And Not (CBool(Node.GetValue(clMax)) Or CBool(Node.GetValue(clMin)) Or CBool(Node.GetValue(clSS))) Then
                Message = "Max, Min or Steady-State selection required."
            End If
        Next
        ' Having no checked graph at all replaces any other message.
        If Not AnyShown Then Message = "A parameter selection is required."
        ErrorProvider1.SetError(tvw_Params, Message)
        Return Message = ""
    End Function

    ''' <summary>Shows every graph's Y2 and fits the parameter column to the tree.</summary>
    Friend Sub ResizeTree()
        tvw_Params.ExpandAll()
        ' The parameter column takes the width left after the units column and 8 pixels, but at
        ' least 60: a client width of 400 with units at 90 gives 302.
        clParamText.Width = Math.Max(60, tvw_Params.ClientSize.Width - clUnitsText.Width - 8)
    End Sub

#End Region

#Region "Editing the selected node"

    Private Function SelectedNode() As TreeListNode
        If tvw_Params.SelectedNode Is Nothing Then Return Nothing
        ' The selected view node's Tag holds the TreeListNode being edited; any other tag, or no
        ' selection, gives Nothing.
        Return TryCast(tvw_Params.SelectedNode.Tag, TreeListNode)
    End Function

    ' Selects the tree view node that shows the tree list node.
    Private Sub SelectNode(ByVal Node As TreeListNode)
        ' Depth-first search over the view nodes with a stack, matching tags by reference; the
        ' first match is selected.
        Dim Views As New Stack(Of TreeNode)(CType(tvw_Params, TreeView).Nodes.Cast(Of TreeNode))
        Do While Views.Count > 0
            Dim View As TreeNode = Views.Pop()
            If View.Tag Is Node Then tvw_Params.SelectedNode = View : Exit Sub
            For Each Child As TreeNode In View.Nodes
                Views.Push(Child)
            Next
        Loop
    End Sub

    ' Shows the selected node's values in the editors.
    Private Sub LoadEditors()
        Dim Node As TreeListNode = SelectedNode()
        Loading = True
        ' The units list is rebuilt for each selection from the parameter's unit type.
        CMB_Units.Items.Clear()
        If Node IsNot Nothing Then
            Dim Row As DataRow = ParameterRow(Node.GetValue(clParameter))
            ' The row's index in table 0 is also its combo index, because ParametersAdd fills both
            ' in step.
            CMB_Parameter.SelectedIndex = If(Row Is Nothing, -1, ParametersAndUnits.Tables(0).Rows.IndexOf(Row))
            CMB_Units.Items.AddRange(UnitNames(Node.GetValue(clParameter)).ToArray)
            CMB_Units.SelectedItem = Convert.ToString(Node.GetValue(clUnits))
            CHK_Max.Checked = CBool(Node.GetValue(clMax)) : CHK_Min.Checked = CBool(Node.GetValue(clMin))
            CHK_SS.Checked = CBool(Node.GetValue(clSS)) : CHK_DA.Checked = CBool(Node.GetValue(clDA))
        End If
        ' Add Y2 is enabled only on a graph node without a child. Remove is enabled on any Y2
        ' child, or on a graph while more than one graph exists, so at least one graph always
        ' remains.
        BTN_AddY2.Enabled = Node IsNot Nothing AndAlso Node.ParentNode Is Nothing AndAlso Node.Nodes.Count = 0
        BTN_Remove.Enabled = Node IsNot Nothing AndAlso (Node.ParentNode IsNot Nothing Or tvw_Params.Nodes.Count > 1)
        ' Loading is cleared only after all editors are set, so their change events above did not
        ' write back.
        Loading = False
    End Sub

    Private Sub tvw_Params_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvw_Params.AfterSelect
        LoadEditors()
    End Sub

    Private Sub tvw_Params_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvw_Params.AfterCheck
        ' Raises Changed only when Loading is false.
        If Not Loading Then RaiseEvent Changed()
    End Sub

    Private Sub Editors_Changed(sender As Object, e As EventArgs) Handles CMB_Parameter.SelectedIndexChanged, CMB_Units.SelectedIndexChanged,
        CHK_Max.CheckedChanged, CHK_Min.CheckedChanged, CHK_SS.CheckedChanged, CHK_DA.CheckedChanged
        Dim Node As TreeListNode = SelectedNode()
        If Loading Or Node Is Nothing Then Exit Sub
        ' Only the sender's combo value is written, but all four flags are copied from the
        ' checkboxes on any change.
        If sender Is CMB_Parameter And CMB_Parameter.SelectedIndex >= 0 Then
            Node.SetValue(clParameter, CInt(ParametersAndUnits.Tables(0).Rows(CMB_Parameter.SelectedIndex)(1)))
        ElseIf sender Is CMB_Units And CMB_Units.SelectedIndex >= 0 Then
            Node.SetValue(clUnits, CStr(CMB_Units.SelectedItem))
        End If
        Node.SetValue(clMax, CHK_Max.Checked) : Node.SetValue(clMin, CHK_Min.Checked)
        Node.SetValue(clSS, CHK_SS.Checked) : Node.SetValue(clDA, CHK_DA.Checked)
        ' CheckUnits picks new units when the old ones do not suit a newly chosen parameter, and
        ' reloads the editors under Loading, so this handler is not re-entered.
        CheckUnits()
        RaiseEvent Changed()
    End Sub

    Private Sub BTN_AddGraph_Click(sender As Object, e As EventArgs) Handles BTN_AddGraph.Click
        ' Selecting the new graph loads its values into the editors.
        SelectNode(TreeAddY1(RENVEVIADefaultParameter))
        RaiseEvent Changed()
    End Sub

    Private Sub BTN_AddY2_Click(sender As Object, e As EventArgs) Handles BTN_AddY2.Click
        Dim Node As TreeListNode = SelectedNode()
        ' Same conditions as BTN_AddY2.Enabled, repeated here so the click does nothing on other
        ' nodes.
        If Node Is Nothing OrElse Node.ParentNode IsNot Nothing OrElse Node.Nodes.Count > 0 Then Exit Sub
        SelectNode(AddY2(Node, RENVEVIADefaultParameter))
        ' Gives the new Y2 units and text, which AddY2 leaves unset.
        CheckUnits()
        RaiseEvent Changed()
    End Sub

    Private Sub BTN_Remove_Click(sender As Object, e As EventArgs) Handles BTN_Remove.Click
        Dim Node As TreeListNode = SelectedNode()
        If Node Is Nothing Then Exit Sub
        ' A Y2 child is always removable; a graph is removed only while another graph remains.
        If Node.ParentNode IsNot Nothing Then
            Node.ParentNode.Nodes.Remove(Node)
        ElseIf tvw_Params.Nodes.Count > 1 Then
            tvw_Params.Nodes.Remove(Node)
        End If
        ' Refreshes the editors and button states after the removal.
        LoadEditors()
        RaiseEvent Changed()
    End Sub

#End Region

End Class

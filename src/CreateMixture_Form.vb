Option Compare Text
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' Creates or edits a mixture of library fluids (Chempak or REFPROP). The calling fluid panel fills
''' LVW_AvailableFluids, the default name and the fraction heading; the user picks fluids with their
''' fractions (in percent, summing to 100), and OK writes the mixture into the panel's project fluid
''' tree the way the panels store mixtures: a parent node keyed MixKey(1, n) with the text
''' "Name (Mixture)", one child per fluid keyed MixKey(2, n) &amp; IR, shown "Fluid (25%)", whose Tag
''' holds the fraction (0 to 1). The panel's tree is FluidUC's, else that of the panel whose button
''' opened the window.
''' </summary>
Friend Class CreateMixture_Form
    Inherits Form

    Friend Enum MixtureTypeEnum
        Chempak = 0
        REFPROP = 1
    End Enum

    ''' <summary>A classic grid whose Text is the current cell, as the panels set the fraction heading.</summary>
    Friend Class MixtureGrid
        Inherits C1FlexGridClassic
        Public Overrides Property Text As String
            Get
                If Row < 0 Or Col < 0 Then Return MyBase.Text
                Return TextMatrix(Row, Col)
            End Get
            Set(value As String)
                If Row < 0 Or Col < 0 Then MyBase.Text = value Else TextMatrix(Row, Col) = value
            End Set
        End Property
    End Class

    Friend WithEvents TXT_NewMixtureName As New TextBox With {.Left = 110, .Top = 12, .Width = 300}
    Friend WithEvents LVW_AvailableFluids As New ListView With {.Left = 12, .Top = 64, .Width = 300, .Height = 300, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Friend WithEvents LBL_Fraction As New Label With {.Left = 322, .Top = 64, .Width = 110, .Text = "Mass &Fraction:"}
    Friend WithEvents TXT_Fraction As New TextBox With {.Left = 322, .Top = 86, .Width = 80}
    Friend WithEvents BTN_Add As New Button With {.Left = 322, .Top = 116, .Width = 110, .Text = "&Add >>"}
    Friend WithEvents BTN_Remove As New Button With {.Left = 322, .Top = 148, .Width = 110, .Text = "<< &Remove"}
    Friend WithEvents GRD_Data As New MixtureGrid With {.Left = 442, .Top = 64, .Width = 330, .Height = 300}
    Friend WithEvents LBL_Total As New Label With {.Left = 442, .Top = 370, .Width = 330}
    Friend WithEvents BTN_OK As New Button With {.Left = 596, .Top = 400, .Width = 85, .Text = "OK"}
    Friend WithEvents BTN_Cancel As New Button With {.Left = 687, .Top = 400, .Width = 85, .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    ''' <summary>The fluid panel that opened the window (the liquid panel sets it).</summary>
    Friend FluidUC As AS_Fluid_LiquidUC
    ''' <summary>True to edit the mixture named in TXT_NewMixtureName (SetupEditMixtures loads it).</summary>
    Friend EditMode As Boolean
    ''' <summary>The mixture being created or edited; OK fills it.</summary>
    Friend TempMixFluid As Fluid
    Private mMixtureType As MixtureTypeEnum = MixtureTypeEnum.Chempak
    Private ProjectTree As TreeView
    Private EditNode As TreeNode
    ' The fluid key (MixKey(0, 0) & IR) of each grid row from row 1.
    Private ReadOnly RowKeys As New List(Of String)

    Friend Sub New()
        Text = "Create Mixture"
        ClientSize = New Drawing.Size(784, 436)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Dim LBL_Name As New Label With {.Left = 12, .Top = 15, .Width = 95, .Text = "Mixture &Name:"}
        Dim LBL_Available As New Label With {.Left = 12, .Top = 44, .Width = 300, .Text = "Available Fluids:"}
        Dim LBL_Mixture As New Label With {.Left = 442, .Top = 44, .Width = 300, .Text = "Fluids in Mixture:"}
        Controls.AddRange(New Control() {LBL_Name, TXT_NewMixtureName, LBL_Available, LVW_AvailableFluids, LBL_Fraction, TXT_Fraction,
                                         BTN_Add, BTN_Remove, LBL_Mixture, GRD_Data, LBL_Total, BTN_OK, BTN_Cancel})
        With GRD_Data
            .Cols = 3 : .Rows = 1 : .FixedRows = 1 : .FixedCols = 0
            .TextMatrix(0, 0) = "#" : .TextMatrix(0, 1) = "Fluid" : .TextMatrix(0, 2) = "Mass" & vbNewLine & "Fraction (%)"
            .set_ColWidth(0, 30) : .set_ColWidth(1, 200) : .set_ColWidth(2, 90)
            .set_RowHeight(0, 34)
        End With
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ProjectTree = FindProjectTree(Form.ActiveForm)
    End Sub

    Friend Property MixtureType As MixtureTypeEnum
        Get
            Return mMixtureType
        End Get
        Set(value As MixtureTypeEnum)
            mMixtureType = value
            Text = If(EditMode, "Edit", "Create") & If(value = MixtureTypeEnum.REFPROP, " REFPROP", " Chempak") & " Mixture"
        End Set
    End Property

    ' The tree of the innermost panel along the active control chain of the window that opened
    ' this one: the panel whose Create or Edit Mixture button was pressed.
    Private Shared Function FindProjectTree(ByVal Start As Control) As TreeView
        Dim Found As TreeView = Nothing
        Dim c As Control = Start
        Do While c IsNot Nothing
            Dim Hits() As Control = c.Controls.Find("TVW_ProjectFluids", True)
            If Hits.Length > 0 AndAlso TypeOf Hits(0) Is TreeView Then Found = CType(Hits(0), TreeView)
            If TypeOf c Is ContainerControl Then c = CType(c, ContainerControl).ActiveControl Else c = Nothing
        Loop
        Return Found
    End Function

    Private Function Tree() As TreeView
        If FluidUC IsNot Nothing Then Return FluidUC.TVW_ProjectFluids
        Return ProjectTree
    End Function

    ''' <summary>
    ''' Loads the mixture whose name is in TXT_NewMixtureName from the project tree into the grid
    ''' and TempMixFluid.
    ''' </summary>
    Friend Sub SetupEditMixtures()
        EditNode = Nothing
        If Tree() Is Nothing Then Exit Sub
        For Each Node As TreeNode In Tree().Nodes
            If Node.Nodes.Count > 0 AndAlso CommonStrings.RemoveEndParentheticalString(Node.Text) = TXT_NewMixtureName.Text.Trim Then
                EditNode = Node
                Exit For
            End If
        Next
        If EditNode Is Nothing Then Exit Sub
        If TempMixFluid Is Nothing Then TempMixFluid = New Fluid
        Do While GRD_Data.Rows > 1
            GRD_Data.RemoveItem()
        Loop
        RowKeys.Clear()
        For Each Child As TreeNode In EditNode.Nodes
            SetComponent(Fluid_Mod.MixKey(0, 0) & CStr(Fluid_Mod.SysPropGetIR(Child.Name)),
                         CommonStrings.RemoveEndParentheticalString(Child.Text), 100 * CSng(Val(CStr(Child.Tag))))
        Next
        ShowTotal()
    End Sub

    ' Adds the fluid to the grid, or sets its fraction when it is there already.
    Private Sub SetComponent(ByVal Key As String, ByVal Name As String, ByVal Percent As Single)
        Dim r As Integer = RowKeys.IndexOf(Key) + 1
        If r = 0 Then
            RowKeys.Add(Key)
            GRD_Data.AddItem("")
            r = GRD_Data.Rows - 1
        End If
        GRD_Data.TextMatrix(r, 0) = CStr(r)
        GRD_Data.TextMatrix(r, 1) = Name
        GRD_Data.TextMatrix(r, 2) = CommonStrings.ToSTR(Percent)
    End Sub

    Private Function TotalPercent() As Single
        Dim Total As Single = 0
        For r As Integer = 1 To GRD_Data.Rows - 1
            Total += CSng(Val(GRD_Data.TextMatrix(r, 2)))
        Next
        Return Total
    End Function

    Private Sub ShowTotal()
        LBL_Total.Text = "Total: " & CommonStrings.ToSTR(TotalPercent()) & " %"
    End Sub

    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click, LVW_AvailableFluids.DoubleClick
        If LVW_AvailableFluids.SelectedItems.Count = 0 Then Exit Sub
        Dim Item As ListViewItem = LVW_AvailableFluids.SelectedItems(0)
        If Item.Tag Is Nothing OrElse Fluid_Mod.SysPropGetIR(CStr(Item.Tag)) <= 0 Then Exit Sub
        Dim Percent As Single = CSng(Val(TXT_Fraction.Text))
        If Percent <= 0 Or Percent > 100 Then
            MessageBox.Show(Me, "Enter a fraction greater than 0 and at most 100 %.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TXT_Fraction.Focus()
            Exit Sub
        End If
        SetComponent(CStr(Item.Tag), Item.Text.Trim, Percent)
        TXT_Fraction.Text = ""
        ShowTotal()
    End Sub

    Private Sub BTN_Remove_Click(sender As Object, e As EventArgs) Handles BTN_Remove.Click
        Dim r As Integer = GRD_Data.Row
        If r < 1 Or r >= GRD_Data.Rows Then Exit Sub
        GRD_Data.RemoveItem(r)
        RowKeys.RemoveAt(r - 1)
        For i As Integer = 1 To GRD_Data.Rows - 1
            GRD_Data.TextMatrix(i, 0) = CStr(i)
        Next
        ShowTotal()
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Dim MixName As String = TXT_NewMixtureName.Text.Trim
        Dim Problem As String = ""
        If MixName = "" Then
            Problem = "Enter a name for the mixture."
        ElseIf RowKeys.Count < 2 Then
            Problem = "A mixture needs at least two fluids."
        ElseIf Math.Abs(TotalPercent() - 100) > 0.01 Then
            Problem = "The fractions add up to " & CommonStrings.ToSTR(TotalPercent()) & " %. They must add up to 100 %."
        ElseIf Tree() Is Nothing Then
            Problem = "There is no project fluid list to add the mixture to."
        Else
            For Each Node As TreeNode In Tree().Nodes
                If Node IsNot EditNode AndAlso CommonStrings.RemoveEndParentheticalString(Node.Text) = MixName Then Problem = "The project already has a fluid named '" & MixName & "'."
            Next
        End If
        If Problem <> "" Then
            MessageBox.Show(Me, Problem, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The project list holds one fluid unless the panel groups fluids; as when a fluid is added,
        ' the fluids already there make way for the new mixture once the user agrees.
        Dim Nodes As TreeNodeCollection = Tree().Nodes
        If EditNode Is Nothing And Nodes.Count > 0 Then
            If MessageBox.Show(Me, "If you add the mixture '" & MixName & "' you must first remove the previous fluid '" & Nodes(0).Text & "'. Would you like it removed?",
                               Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            Nodes.Clear()
        End If

        ' The mixture keeps its number when edited; a new one takes the next free number.
        Dim MixNumber As Integer = 0
        If EditNode IsNot Nothing Then
            MixNumber = Fluid_Mod.SysPropGetMixNum(EditNode.Name)
        Else
            For Each Node As TreeNode In Nodes
                If Fluid_Mod.SysPropFluidType(Node.Name) = Fluid_Mod.CPFLUID_MIX_PARENT Then MixNumber = Math.Max(MixNumber, Fluid_Mod.SysPropGetMixNum(Node.Name))
            Next
            MixNumber += 1
        End If

        If TempMixFluid Is Nothing Then TempMixFluid = New Fluid
        With TempMixFluid
            .FluidName = MixName
            .CPFluid_IR = 0
            .CPMixtureNumber = MixNumber
            .ClearAllMixtures()
        End With

        Dim ParentKey As String = Fluid_Mod.MixKey(Fluid_Mod.CPFLUID_MIX_PARENT, MixNumber)
        Dim Parent As TreeNode = EditNode
        If Parent Is Nothing Then
            Parent = New TreeNode
            Nodes.Insert(0, Parent)
        End If
        Parent.Nodes.Clear()
        Parent.Name = ParentKey
        Parent.Tag = ParentKey
        Parent.Text = MixName & " " & My.Resources.FluidUI_Text_Fluid_Mixture_Descriptor
        For r As Integer = 1 To GRD_Data.Rows - 1
            Dim IR As Long = Fluid_Mod.SysPropGetIR(RowKeys(r - 1))
            Dim Fraction As Single = CSng(Val(GRD_Data.TextMatrix(r, 2))) / 100
            Dim Child As TreeNode = Parent.Nodes.Add(Fluid_Mod.MixKey(Fluid_Mod.CPFLUID_MIX_CHILD, MixNumber) & CStr(IR),
                                                     GRD_Data.TextMatrix(r, 1) & " (" & CommonStrings.ToSTR(100 * Fraction) & "%)")
            Child.Tag = Fraction
            With TempMixFluid
                .AddMixtureItem()
                .CPMixture(.CPNumFluidsInMixture).Fluidname = GRD_Data.TextMatrix(r, 1)
                .CPMixture(.CPNumFluidsInMixture).FluidNameAlias = GRD_Data.TextMatrix(r, 1)
                .CPMixture(.CPNumFluidsInMixture).Fluid_IR = IR
                .CPMixture(.CPNumFluidsInMixture).MixtureFraction = Fraction
            End With
        Next
        Parent.Expand()
        Tree().SelectedNode = Parent
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class

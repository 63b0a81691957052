Option Strict Off
Option Explicit On

''' <summary>
''' A pipe's fittings and losses: entries of category, reference number (LossID), quantity,
''' value (the K of a special loss, the angle of a fitting) and area ratio, each pointing at its
''' library item (LossIndex, 0 for none). Read from and written to the pipe's loss string in the
''' form CAddLossMgr describes. Indexing the losses gives an entry's category.
''' </summary>
Friend Class PipeFittingLoss

    Private Class LossEntry
        Public Category As FittingLossItem.addlossCatEnum
        Public LossID As Integer
        Public Quantity As Integer
        Public Angle As Single
        Public AreaRatio As Single
        Public LossIndex As Integer
    End Class

    Private mvarLosses As New List(Of LossEntry)

    Public ReadOnly Property NumAddLosses() As Integer
        Get
            Return mvarLosses.Count
        End Get
    End Property

    Default Public ReadOnly Property Fittings(ByVal N As Integer) As FittingLossItem.addlossCatEnum
        Get
            Return mvarLosses(N - 1).Category
        End Get
    End Property

    Public ReadOnly Property LossCategory(ByVal N As Integer) As FittingLossItem.addlossCatEnum
        Get
            Return mvarLosses(N - 1).Category
        End Get
    End Property

    Public ReadOnly Property LossCat(ByVal N As Integer) As FittingLossItem.addlossCatEnum
        Get
            Return mvarLosses(N - 1).Category
        End Get
    End Property

    Public ReadOnly Property LossID(ByVal N As Integer) As Integer
        Get
            Return mvarLosses(N - 1).LossID
        End Get
    End Property

    Public ReadOnly Property Quantity(ByVal N As Integer) As Integer
        Get
            Return mvarLosses(N - 1).Quantity
        End Get
    End Property

    Public ReadOnly Property Angle(ByVal N As Integer) As Single
        Get
            Return mvarLosses(N - 1).Angle
        End Get
    End Property

    Public ReadOnly Property AreaRatio(ByVal N As Integer) As Single
        Get
            Return mvarLosses(N - 1).AreaRatio
        End Get
    End Property

    Public Property LossIndex(ByVal N As Integer) As Integer
        Get
            Return mvarLosses(N - 1).LossIndex
        End Get
        Set(ByVal Value As Integer)
            mvarLosses(N - 1).LossIndex = Value
        End Set
    End Property

    Public Sub AddNewLoss(ByVal Category As FittingLossItem.addlossCatEnum, ByVal RefID As Integer, ByVal Quantity As Integer, ByVal Angle As Single, ByVal AreaRatio As Single, ByVal LossIndex As Integer)
        mvarLosses.Add(New LossEntry With {.Category = Category, .LossID = RefID, .Quantity = Quantity, .Angle = Angle, .AreaRatio = AreaRatio, .LossIndex = LossIndex})
    End Sub

    Public Sub RemoveLoss(ByVal N As Integer)
        mvarLosses.RemoveAt(N - 1)
    End Sub

    Public Sub ClearAllAddLosses()
        mvarLosses.Clear()
    End Sub

    Public Function BuildLossString() As String
        Return String.Join(" ", mvarLosses.ConvertAll(Function(L) ToSTR(L.LossID) & ":" & ToSTR(L.Quantity) & ":" & CDecimalWrite(CDbl(L.Angle)) & ":" & CDecimalWrite(CDbl(L.AreaRatio))))
    End Function

    ''' <summary>
    ''' Reads a loss string, adding to the losses held (Append) or replacing them.
    ''' </summary>
    Public Sub ParseLossString(ByVal LossString As String, ByVal Append As Boolean)
        If Not Append Then mvarLosses.Clear()
        If String.IsNullOrEmpty(LossString) Then Exit Sub
        For Each Entry As String In LossString.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim F() As String = Entry.Split(":"c)
            If F.Length < 2 OrElse Val(F(0)) <= 0 Then Continue For
            Dim RefID As Integer = CInt(Val(F(0)))
            AddNewLoss(ComponentData.AddLossMgr.GetAddLossCatFromRef(RefID), RefID, CInt(Val(F(1))), If(F.Length > 2, CSng(Val(F(2))), 0), If(F.Length > 3, CSng(Val(F(3))), 0), ComponentData.AddLossMgr.GetAddLossIndex(RefID))
        Next
    End Sub

    ''' <summary>
    ''' A special loss's K for its whole quantity (its value is the K of one).
    ''' </summary>
    Public Function CalcSpecialAddLoss(ByVal N As Integer) As Single
        With mvarLosses(N - 1)
            Return .Quantity * .Angle
        End With
    End Function

    ''' <summary>
    ''' The pipe's total K: each library item's K (at the pipe, for a flow-dependent one) times its
    ''' quantity, and the special losses; when DynamicOnly (the solver's K at the flow, which takes
    ''' the 3-K items from CalcPipe3KLoss) all but the 3-K items. An entry naming no library item
    ''' gives UndefinedValue as the total when that is not 0.
    ''' </summary>
    Public Function CalcTotalK(ByVal DynamicOnly As Boolean, ByVal PipeIndex As Integer, ByVal IDFeet As Single, ByVal UndefinedValue As Single) As Single
        Dim Total As Single
        For N As Integer = 1 To mvarLosses.Count
            With mvarLosses(N - 1)
                Dim L As FittingLossItem = ComponentData.AddLossMgr.AddLossItem(.LossIndex)
                If L Is Nothing Then
                    If .Category = FittingLossItem.addlossCatEnum.addlossCatSpecial Then
                        Total += CalcSpecialAddLoss(N)
                    ElseIf UndefinedValue <> 0 Then
                        Return UndefinedValue
                    End If
                ElseIf Not (L.IsDynamicK And DynamicOnly) Then
                    Total += .Quantity * L.CalcLossForItem(PipeIndex, IDFeet, 0)
                End If
            End With
        Next
        Return Total
    End Function

    ''' <summary>
    ''' The K of the pipe's 3-K (flow-dependent) fittings, at the mass flow Mdot (the pipe's when 0).
    ''' </summary>
    Public Function CalcPipe3KLoss(ByVal PipeIndex As Integer, ByVal IDFeet As Single, ByVal Mdot As Single) As Single
        Dim Total As Single
        For Each E As LossEntry In mvarLosses
            Dim L As FittingLossItem = ComponentData.AddLossMgr.AddLossItem(E.LossIndex)
            If L IsNot Nothing AndAlso L.IsDynamicK Then Total += E.Quantity * L.CalcLossForItem(PipeIndex, IDFeet, Mdot)
        Next
        Return Total
    End Function

End Class

Option Strict Off
Option Explicit On

''' <summary>
''' One fitting or loss of the fittings and losses library: its reference number, category, type
''' and name, where its data comes from, and its loss: a constant K, or Darby's 3-K method
''' (K = K1/Re + Ki (1 + Kd/D^0.3), D in inches), which changes with the flow.
''' Library line: RefID, category, source, type, name, K, 3-K geometry.
''' </summary>
Friend Class FittingLossItem

    'Special (0) holds losses by number only (800 the user's additional K); the library
    'categories run from elbows to other, the count of them being nadlossCats - 1.
    Friend Enum addlossCatEnum
        addlossCatSpecial = 0
        addlossCatElbow = 1
        addlossCatValve = 2
        addlossCatVariableAreaFitting = 3
        addlossCatSynthetic = 4
        addlossCatOther = 5
        nadlossCats = 6
        addlosscatCustomItem = 7
    End Enum

    Friend Enum addlossSourceEnum
        addlossSourceUser = 0
        addlossSourceDarby3K = 1
    End Enum

    'How a custom item's loss is given (its LossID).
    Friend Const LOSS_TYPE_XI As Integer = 1
    Friend Const LOSS_TYPE_KL As Integer = 2
    Friend Const LOSS_TYPE_DP As Integer = 3
    Friend Const LOSS_TYPE_FORMULA As Integer = 4
    Friend Const LOSS_TYPE_TABLE As Integer = 5

    Public RefID As Integer
    Public Category As addlossCatEnum
    Public Source As addlossSourceEnum
    Public AddLossType As String = ""
    Public Name As String = ""
    Public K As Single
    Public AddLossGeometryValue As Integer

    Public ReadOnly Property IsDynamicK() As Boolean
        Get
            Return Source = addlossSourceEnum.addlossSourceDarby3K
        End Get
    End Property

    ''' <summary>
    ''' Name as shown: 0 the name, 1 type and name, 2 "type - name" (with the reference number
    ''' when WithRef).
    ''' </summary>
    Public Function GetDisplayName(ByVal Format As Integer, ByVal WithRef As Boolean) As String
        Dim S As String = Name
        If Format >= 1 And Not String.IsNullOrEmpty(AddLossType) Then S = AddLossType & If(Format = 2, " - ", " ") & Name
        If WithRef Then S &= " (" & ToSTR(RefID) & ")"
        Return S
    End Function

    ''' <summary>
    ''' The item's K in a pipe. A 3-K item uses the pipe's diameter (IDFeet, or the pipe's own
    ''' when 0) and its Reynolds number from the mass flow Mdot (the pipe's when 0); with no flow
    ''' the Reynolds term drops.
    ''' </summary>
    Public Function CalcLossForItem(ByVal PipeIndex As Integer, ByVal IDFeet As Single, ByVal Mdot As Single) As Single
        If Not IsDynamicK Then Return K
        Dim K1, Ki, Kd As Single
        If Category = addlossCatEnum.addlossCatElbow Then
            Darby3KLossTypeValues_Elbows(AddLossGeometryValue, K1, Ki, Kd)
        Else
            Darby3KLossTypeValues_Valves(AddLossGeometryValue, K1, Ki, Kd)
        End If
        Dim D As Double = IDFeet
        Dim Re As Double
        If PipeIndex > 0 And PipeIndex <= MaxPipeIndex Then
            With PipeObj(PipeIndex)
                If D <= 0 Then D = .IDFeet()
                If D > 0 And .mu > 0 Then Re = 4 * Math.Abs(If(Mdot <> 0, Mdot, .OutputFlowPipe)) / (Math.PI * D * .mu)
            End With
        End If
        If D <= 0 Then Return 0
        Dim Result As Double = Ki * (1 + Kd / (D * 12) ^ 0.3)
        If Re > 0 Then Result += K1 / Re
        Return CSng(Result)
    End Function

    Public Function BuildData() As String
        Return String.Join(",", ToSTR(RefID), ToSTR(CInt(Category)), ToSTR(CInt(Source)), AddFluidComma(AddLossType, False), AddFluidComma(Name, False), CDecimalWrite(CDbl(K)), ToSTR(AddLossGeometryValue))
    End Function

    Public Sub ParseData(ByVal Data As String)
        Dim F() As String = Data.Split(","c)
        If F.Length < 7 Then Exit Sub
        RefID = CInt(Val(F(0))) : Category = CInt(Val(F(1))) : Source = CInt(Val(F(2)))
        AddLossType = AddFluidComma(F(3).Trim, True) : Name = AddFluidComma(F(4).Trim, True)
        K = CSng(Val(F(5))) : AddLossGeometryValue = CInt(Val(F(6)))
    End Sub

End Class

''' <summary>
''' The library items of one category as the grids and favorites see it: the types found among
''' the items (SetTypeInfo), and the user's favorite items by reference number.
''' </summary>
Friend Class FittingLossCategory

    Public ReadOnly Category As FittingLossItem.addlossCatEnum
    Private mvarTypes As New List(Of String)
    Public ReadOnly Favorites As New List(Of Integer)

    Public Sub New(ByVal Category As FittingLossItem.addlossCatEnum)
        Me.Category = Category
    End Sub

    Public ReadOnly Property NumTypes() As Integer
        Get
            Return mvarTypes.Count
        End Get
    End Property

    ''' <summary>
    ''' The 1-based type name ("" outside the list).
    ''' </summary>
    Public ReadOnly Property TypeName(ByVal Index As Integer) As String
        Get
            If Index < 1 Or Index > mvarTypes.Count Then Return ""
            Return mvarTypes(Index - 1)
        End Get
    End Property

    Public Sub SetTypeInfo()
        mvarTypes.Clear()
        For I As Integer = 1 To ComponentData.AddLossMgr.NumAddLossItems
            With ComponentData.AddLossMgr.AddLossItem(I)
                If .Category = Category AndAlso Not mvarTypes.Contains(.AddLossType) Then mvarTypes.Add(.AddLossType)
            End With
        Next
        mvarTypes.Sort(StringComparer.OrdinalIgnoreCase)
    End Sub

    Public Function BuildFavoriteString() As String
        Return String.Join(" ", Favorites.ConvertAll(Function(R) ToSTR(R)))
    End Function

    Public Sub ParseFavoriteString(ByVal Data As String)
        Favorites.Clear()
        For Each S As String In Data.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            If Val(S) > 0 Then Favorites.Add(CInt(Val(S)))
        Next
    End Sub

End Class

Option Strict Off
Option Explicit On

''' <summary>
''' The fittings and losses library: its items (1-based, found by reference number), the
''' categories with their favorites, and the reading of pipe loss strings. A pipe's loss string
''' (after the addLossVer marker in the model file) holds entries "RefID:Quantity:Value:AreaRatio"
''' separated by spaces; Value is the K of a special loss (800, the additional K) or the angle of
''' a fitting. The items the model uses are saved with it ([USER FITTINGS & LOSSES]).
''' </summary>
Friend Class CAddLossMgr

    Public ReadOnly addLossVer As String = "06 "
    Friend Const SPECIAL_ADDITIONAL_K As Integer = 800
    Private mvarItems As New List(Of FittingLossItem)
    Private mvarCategories As New Dictionary(Of Integer, FittingLossCategory)

    Public ReadOnly Property NumAddLossItems() As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property

    ''' <summary>
    ''' A library item by its 1-based index; Nothing for 0 or an index past the end.
    ''' </summary>
    Public ReadOnly Property AddLossItem(ByVal Index As Integer) As FittingLossItem
        Get
            If Index < 1 Or Index > mvarItems.Count Then Return Nothing
            Return mvarItems(Index - 1)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Category As Integer) As FittingLossCategory
        Get
            If Not mvarCategories.ContainsKey(Category) Then mvarCategories(Category) = New FittingLossCategory(CType(Category, FittingLossItem.addlossCatEnum))
            Return mvarCategories(Category)
        End Get
    End Property

    Public Function GetAddLossIndex(ByVal RefID As Integer) As Integer
        Return mvarItems.FindIndex(Function(L) L.RefID = RefID) + 1
    End Function

    Public Function GetAddLossCatFromRef(ByVal RefID As Integer) As FittingLossItem.addlossCatEnum
        Dim I As Integer = GetAddLossIndex(RefID)
        If I = 0 Then Return FittingLossItem.addlossCatEnum.addlossCatSpecial
        Return mvarItems(I - 1).Category
    End Function

    ''' <summary>
    ''' A category's name; for the special category with a loss number, that loss's name.
    ''' </summary>
    Public Function GetAddLossCatText(ByVal Category As FittingLossItem.addlossCatEnum, Optional ByVal LossID As Integer = 0) As String
        Select Case Category
            Case FittingLossItem.addlossCatEnum.addlossCatSpecial
                If LossID <> 0 Then Return GetSpecialTypeTextFrom(LossID)
                Return "Special"
            Case FittingLossItem.addlossCatEnum.addlossCatElbow : Return "Elbows"
            Case FittingLossItem.addlossCatEnum.addlossCatValve : Return "Valves"
            Case FittingLossItem.addlossCatEnum.addlossCatVariableAreaFitting : Return "Variable Area Fittings"
            Case FittingLossItem.addlossCatEnum.addlossCatSynthetic : Return "Combined Configurations"
            Case FittingLossItem.addlossCatEnum.addlossCatOther : Return "Other"
            Case FittingLossItem.addlossCatEnum.addlosscatCustomItem : Return "Custom"
        End Select
        Return ""
    End Function

    Public Function GetSpecialTypeTextFrom(ByVal LossID As Integer) As String
        Select Case LossID
            Case SPECIAL_ADDITIONAL_K : Return "Additional K"
            Case 1 : Return "Total K"
        End Select
        Return "Special " & ToSTR(LossID)
    End Function

    Public Sub ClearAllFavorties()
        For Each C As FittingLossCategory In mvarCategories.Values
            C.Favorites.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Reads the entry of a loss string that starts at BegSearch (1-based) and moves BegSearch
    ''' past it: its category, reference number (LossID, -1 when none is left) and quantity, and
    ''' its K at the given pipe (AddLossK, per item). ParseStatus is 0, or 1 for an entry that
    ''' cannot be read.
    ''' </summary>
    Public Sub ParseLossString(ByRef BegSearch As Integer, ByVal LossString As String, ByRef Category As FittingLossItem.addlossCatEnum, ByRef LossID As Integer, ByRef Quantity As Integer, ByRef Mdot As Single, ByRef AddLossK As Single, ByRef ParseStatus As Integer)
        LossID = -1 : Quantity = 0 : AddLossK = 0 : ParseStatus = 0
        If String.IsNullOrEmpty(LossString) Then Exit Sub
        Do While BegSearch <= LossString.Length AndAlso LossString(BegSearch - 1) = " "c
            BegSearch += 1
        Loop
        If BegSearch > LossString.Length Then Exit Sub
        Dim EndPos As Integer = LossString.IndexOf(" "c, BegSearch - 1)
        If EndPos < 0 Then EndPos = LossString.Length
        Dim F() As String = LossString.Substring(BegSearch - 1, EndPos - BegSearch + 1).Split(":"c)
        BegSearch = EndPos + 1
        If F.Length < 3 OrElse Val(F(0)) <= 0 Then ParseStatus = 1 : LossID = 0 : Exit Sub
        LossID = CInt(Val(F(0)))
        Quantity = CInt(Val(F(1)))
        Category = GetAddLossCatFromRef(LossID)
        Dim I As Integer = GetAddLossIndex(LossID)
        If I = 0 Then AddLossK = CSng(Val(F(2))) Else AddLossK = mvarItems(I - 1).K
    End Sub

    ''' <summary>
    ''' Points every pipe's losses at the library items they name, after the pipes or the library
    ''' changed.
    ''' </summary>
    Public Sub UpdateUsedLosses()
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P).AddLossObj
                For N As Integer = 1 To .NumAddLosses
                    .LossIndex(N) = GetAddLossIndex(.LossID(N))
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' Saves the library items that some pipe uses.
    ''' </summary>
    Public Sub WriteUsedLosses(ByRef StreamWriter As System.IO.StreamWriter)
        Dim Used As New List(Of FittingLossItem)
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P).AddLossObj
                For N As Integer = 1 To .NumAddLosses
                    Dim L As FittingLossItem = AddLossItem(GetAddLossIndex(.LossID(N)))
                    If L IsNot Nothing AndAlso Not Used.Contains(L) Then Used.Add(L)
                Next
            End With
        Next
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[USER FITTINGS & LOSSES]")
        StreamWriter.WriteLine("NumLosses=" & Used.Count.ToString)
        For I As Integer = 1 To Used.Count
            StreamWriter.WriteLine("Loss " & I.ToString & "=" & Used(I - 1).BuildData)
        Next
    End Sub

    ''' <summary>
    ''' Reads the items a model saved; those not in the library join it.
    ''' </summary>
    Public Sub ReadUsedLosses(ByRef FileNum As Integer)
        Dim Size, InputCount As Integer
        Dim ValStr As String = "", ErrLocation As String = ""
        NEWLoadHeadingData(FileNum, "[USER FITTINGS & LOSSES]", Size)
        If Size <= 0 Then Exit Sub
        GetInputLine("NumLosses", InputCount, ValStr, ErrLocation)
        If InputCount = 0 Then Exit Sub
        For I As Integer = 1 To CommonNumbers.CInteger(ValStr)
            GetInputLine("Loss " & I.ToString, InputCount, ValStr, ErrLocation)
            If InputCount = 0 Then Continue For
            Dim L As New FittingLossItem
            L.ParseData(ValStr)
            If L.RefID > 0 AndAlso GetAddLossIndex(L.RefID) = 0 Then mvarItems.Add(L)
        Next
        UpdateUsedLosses()
    End Sub

End Class

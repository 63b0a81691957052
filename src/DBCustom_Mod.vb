''' <summary>
''' The connected libraries (ComponentData.DatabaseObj) and what they hold: the program's own
''' static libraries, and the custom fluids and custom components looked up by name.
''' </summary>
Friend Module DBCustom_Mod

    ''' <summary>
    ''' Sets the connections back to the program's own libraries: 1 the program's library
    ''' (read only), 2 the user's local library, where the user's own fluids, solids and components
    ''' are kept.
    ''' </summary>
    Friend Sub SetStaticDatabases()
        ReDim DatabaseObj(2)
        DatabaseObj(1) = New DatabaseObject With {.Description = "Internal Library", .FileName = PathObj(4).FileNameAndPath,
            .DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypeInternal, .DBReadOnly = True}
        DatabaseObj(2) = New DatabaseObject With {.Description = "Local User Library", .FileName = PathObj(1).FileNameAndPath,
            .DBSourceType = DatabaseObject.dbsourcetypeEnum.dbsourcetypeLocalUser}
        NumDatabases = 2
        NumStaticDatabases = 2
    End Sub

    ''' <summary>The number of the connected library with this description, or 0.</summary>
    Friend Function GetDBIndex(ByVal Description As String) As Integer
        For i As Integer = 1 To NumDatabases
            If DatabaseObj(i) IsNot Nothing AndAlso String.Equals(DatabaseObj(i).Description, Description, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>The file of the connected library with this description, or "None".</summary>
    Friend Function GetDBFileName(ByVal Description As String) As String
        Dim Index As Integer = GetDBIndex(Description)
        Return If(Index > 0, DatabaseObj(Index).FileName, "None")
    End Function

    ''' <summary>The number of the custom fluid of this name (1 to NumCustomFluids), or 0.</summary>
    Friend Function GetCustomFluidIndex(ByVal FluidName As String) As Integer
        For i As Integer = 1 To NumCustomFluids
            If CustomFluidObj(i) IsNot Nothing AndAlso String.Equals(CustomFluidObj(i).FluidName, FluidName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>The number of the custom component of this name (1 to NumCustomJcts), or 0.</summary>
    Friend Function GetCustomCompIndex(ByVal CustomName As String) As Integer
        For i As Integer = 1 To NumCustomJcts
            If CustomJctObj(i) IsNot Nothing AndAlso String.Equals(CustomJctObj(i).CustomName, CustomName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Fills FluidObj with the data of the custom fluid FluidName (Mode is always 0: all of it).
    ''' ReturnCode is 0 when the fluid was found and 1 when it was not, leaving FluidObj as it was.
    ''' </summary>
    Friend Sub SetUpCustomFluidData(ByVal FluidName As String, ByRef FluidObj As Fluid, ByVal Mode As Integer, Optional ByRef ReturnCode As Integer = 0)
        Dim Index As Integer = GetCustomFluidIndex(FluidName)
        If Index = 0 Then
            ReturnCode = 1
        Else
            FluidObj.CopyMeFromFluidData(CustomFluidObj(Index))
            ReturnCode = 0
        End If
    End Sub

    ''' <summary>Selects the junction's custom component in the junction window's custom list.</summary>
    Friend Sub SetCustomCombo(ByVal JctForm As Object)
        Dim Combo As ComboBox = JctForm.CMB_CustomList
        Dim CustomName As String = JctForm.FormJctObj.CustomName
        For i As Integer = 0 To Combo.Items.Count - 1
            If String.Equals(Combo.GetItemText(Combo.Items(i)), CustomName, StringComparison.OrdinalIgnoreCase) Then
                Combo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

End Module

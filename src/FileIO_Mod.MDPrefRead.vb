' Reads the model-data display preferences from keyed lines of a model file into the pipe and
' junction parameter lists and the MDPref settings. GetInputLine fetches each key's text, and
' NumReturn tells whether the key was found. Lists are stored as a count followed by values and
' are parsed by repeated GetIntegerData calls. Keys are read in a fixed order. When AllRequired is
' nonzero, a missing key ends the read at once, so earlier settings stay applied and later ones
' are untouched.
Partial Module FileIO_Mod

    Sub MDPrefRead(ByRef AllRequired As Integer, ByRef ErrLocation As String, _
                     Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, _
                      Optional ByRef OrigFileVer As Single = 0)
        Dim NumReturn As Integer = 0, StrVal As String = Nothing, RetCode As Integer = Nothing
        Dim TempVar As Integer, TempVar1 As Integer, TempVar2 As Integer
        Dim UserFld1 As String
        Dim P As Integer, N As Integer, I As Integer
        Dim SetVal As Boolean
        Dim TempColor As Color
        Dim NumColors As Integer

        Dim ItemId As Integer = 0
        Dim NumValues As Integer, NumIntegerValues As Integer

        ErrLocation = ""

        '************************ Pipe Parameters ***********************
        ModelFileRead_Mod.GetInputLine("Pipe Parameters", NumReturn, StrVal, ErrLocation)
        ' The = binds before And, so this is AllRequired And True (-1), which exits for any
        ' nonzero AllRequired when the key is absent.
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then
            ' NumIntegerValues is reset to 1 before each list so parsing starts at the line's
            ' first value.
            NumIntegerValues = 1
            ' Existing selections are cleared first, so the file's list replaces the current one
            ' rather than adding to it.
            GeneralPipeDataObj.ClearAllMDParams()
            ' The first integer on the line is the count of parameter ids that follow.
            ModelFileRead_Mod.GetIntegerData(StrVal, NumIntegerValues, ItemId, TempVar, RetCode)
            NumValues = TempVar
            For N = 1 To NumValues
                ModelFileRead_Mod.GetIntegerData(StrVal, NumIntegerValues, ItemId, TempVar1, RetCode)
                ' Each listed id is switched on, passing the file's app number and version through
                ' to SetMDParam.
                GeneralPipeDataObj.SetMDParam(TempVar1, True, OrigFileAppNum, OrigFileVer)
            Next N
        End If

        '************************ Junction Parameters ***********************
        For P = 1 To 29
            ' Only junction types valid for the running app are read, so keys for other types are
            ' neither required nor parsed.
            If Version.IsJctTypeValidForApp(P) Then
                UserFld1 = "Junction Parameters(" & ToSTR(P) & ")"
                ModelFileRead_Mod.GetInputLine(UserFld1, NumReturn, StrVal, ErrLocation)
                If AllRequired And NumReturn = 0 Then Exit Sub
                If NumReturn > 0 Then
                    NumIntegerValues = 1
                    AllJctTypeObj.ClearAllMDParams(P)
                    ModelFileRead_Mod.GetIntegerData(StrVal, NumIntegerValues, ItemId, TempVar, RetCode)
                    NumValues = TempVar
                    For N = 1 To NumValues
                        ModelFileRead_Mod.GetIntegerData(StrVal, NumIntegerValues, ItemId, TempVar1, RetCode)
                        AllJctTypeObj.SetMDParam(P, TempVar1, True, OrigFileAppNum, OrigFileVer)
                    Next N
                End If
            End If
        Next P

        '********************************************************

        ModelFileRead_Mod.GetInputLine("MDDisplayType", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        ' CInteger and CBoolean are the module's converters applied to the raw line text.
        If NumReturn > 0 Then MDPref.MDDisplayType = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("MDScenario Colors", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then
            NumIntegerValues = 1
            NumColors = 0
            ModelFileRead_Mod.GetIntegerData(StrVal, NumIntegerValues, ItemId, TempVar, RetCode)
            NumValues = TempVar
            ' ReDim to NumValues gives indices 0 to NumValues, and colors are stored from index 1
            ' upward.
            ReDim MDPref.ScenarioColors(NumValues)
            For N = 1 To NumValues
                ModelFileRead_Mod.GetIntegerData(StrVal, NumIntegerValues, ItemId, TempVar2, RetCode)
                ' Values that fail to parse are skipped without leaving gaps. For example, a count
                ' of 3 with one bad value leaves NumScenarioColors at 2, with indices 1 and 2
                ' filled.
                If RetCode = 0 Then
                    NumColors += 1
                    ' The stored integer is an OLE color value, converted back to a Color.
                    TempColor = ColorTranslator.FromOle(TempVar2)
                    MDPref.ScenarioColors(NumColors) = TempColor
                End If
            Next N
            MDPref.NumScenarioColors = NumColors
        End If


        ModelFileRead_Mod.GetInputLine("GridHeaderColor", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.HeaderColor = ColorTranslator.FromOle(CInteger(StrVal))

        ModelFileRead_Mod.GetInputLine("GridFixedColumnColor", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.FixedColColor = ColorTranslator.FromOle(CInteger(StrVal))

        ModelFileRead_Mod.GetInputLine("ShowGridsBW", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.ShowGridsBW = CBoolean(StrVal)


        ModelFileRead_Mod.GetInputLine("MDChangeType", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.DataChangeType = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("MDChangeColor", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.DataChangeColor = ColorTranslator.FromOle(CInteger(StrVal))

        ModelFileRead_Mod.GetInputLine("PipeElevStyle", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.PipeElevStyle = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("ShowJctCurveData", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.ShowJctRawData = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("ShowDesignAlerts", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.ShowDesignAlerts = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("ShowForceSets", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.ShowForceSets = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("IncludeBillOfMaterials", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        If NumReturn > 0 Then MDPref.IncludeBillOfMaterials = CInteger(StrVal)

        ModelFileRead_Mod.GetInputLine("Show Jct Connectors", NumReturn, StrVal, ErrLocation)
        If AllRequired And NumReturn = 0 Then Exit Sub
        ' Any nonzero stored value becomes True.
        If NumReturn > 0 Then MDPref.ShowJctConnectors = CInteger(StrVal) <> 0

        ' Not works bitwise on the Integer, so ErrLocation is kept only when AllRequired is -1.
        ' With 0 or 1 the result is nonzero and ErrLocation is cleared.
        If Not AllRequired Then ErrLocation = ""

    End Sub

End Module

' Builds, for the current visual-report image, the text shown beside each junction for every
' selected output parameter of one parameter group. GetAllSelectedJunctionVRParamValues first
' reads the selected parameter IDs and their units for the image. It then fills a dictionary keyed
' by parameter ID, whose inner dictionary maps each junction index that fits the group's junction
' type to its label. Next it appends a value to every label. With no solver output it uses
' junction input or output variables; otherwise it calls the SolveMod getter matching the group,
' passing the time step. The caller gets one string per parameter and junction.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.C1Excel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.XtraSpreadsheet.Commands
Imports Microsoft.VisualBasic.Logging

Partial Module Graphics

    '************************************************************
    '*  Graphic Application Wide Variable declarations          *
    '************************************************************

    Private Function GetAllSelectedJunctionVRParamValues(ByVal ObjType As objtypesEnum, ByVal GroupEnum As OutputParamGroupEnum, ByRef TimeStep As Integer,
                                                           Optional ByVal CallFromRun As Boolean = True) As Dictionary(Of Integer, Dictionary(Of Integer, String))

        Dim ObjID As Integer, tObjTypeName As String, UsesUnits As Boolean
        Dim vrImage As Integer
        Dim ColIndex As Integer
        Dim VRNumParams As Integer()
        Dim VRParamIDGroupArray As Integer(,)
        Dim VRUnitsGroupArray As String(,)
        Dim TabGroup As OutputParameter()

        ' Runtime errors are skipped only in EXE_Mode. A failed lookup, or a duplicate parameter
        ' ID in the Add below, leaves that statement undone and execution goes on; outside
        ' EXE_Mode the error goes back to the caller.
        If EXE_Mode Then On Error Resume Next

        ' The image index selects the row of each per-group array read below; each is indexed
        ' (image, column), with columns starting at 1.
        vrImage = VisualOutput.CurrentVRImage

        'Get the arrays to know what data to output.  
        VRNumParams = VisualOutput.GetVRNumGroupArray(GroupEnum)
        VRParamIDGroupArray = VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        VRUnitsGroupArray = VisualOutput.GetVRUnitsGroupArray(GroupEnum)
        ' TabGroup is indexed by parameter ID, not by column, and supplies each parameter's label
        ' text, units flags and text-only flag.
        TabGroup = ComponentData.GetOutputParamGroupFromGroupNumber(GroupEnum)

        Dim tmpDict As Dictionary(Of Integer, Dictionary(Of Integer, String)) = New Dictionary(Of Integer, Dictionary(Of Integer, String))
        Dim tmpColUnits As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
        ' FirstLoop limits column counting to the first parameter pass; the junction filter does
        ' not depend on the parameter, so later parameters get the same junction keys.
        Dim FirstLoop As Boolean = True
        Dim OutputColumnsPerObj As Integer = 0

        ' When no parameter is selected for the image, ParamCount is zero and an empty dictionary
        ' is returned. Example: if junctions 2 and 4 are the only pumps and parameters 7 and 9 are
        ' selected for a pump group, the result starts as {7: {2, 4}, 9: {2, 4}}, each cell
        ' holding the label, and OutputColumnsPerObj is 2.
        Dim ParamCount As Integer = VRNumParams(vrImage)
        For ColIndex = 1 To ParamCount
            ObjID = VRParamIDGroupArray(vrImage, ColIndex)
            tmpDict.Add(ObjID, New Dictionary(Of Integer, String))

            ' Each junction index from 1 to MaxJctIndex is tested; junction groups take all of
            ' them, the other groups only junctions whose JctType matches.
            For i = 1 To MaxJctIndex
                Select Case GroupEnum

                    Case OutputParamGroupEnum.paramGroupJct,
                         OutputParamGroupEnum.paramGroupJctTransient
                        If FirstLoop Then OutputColumnsPerObj += 1
                        ' The label is the parameter's VRText, or empty when it has none; values
                        ' are appended to this text later.
                        tmpDict(ObjID).Add(i, If(String.IsNullOrEmpty(TabGroup(ObjID).VRText), "", TabGroup(ObjID).VRText))
                    Case OutputParamGroupEnum.paramGroupPmpSmry,
                         OutputParamGroupEnum.paramGroupPmpTransient
                        If JctObj(i).JctType = JunctionType.Pump Then
                            If FirstLoop Then OutputColumnsPerObj += 1
                            tmpDict(ObjID).Add(i, If(String.IsNullOrEmpty(TabGroup(ObjID).VRText), "", TabGroup(ObjID).VRText))
                        End If
                    Case OutputParamGroupEnum.paramGroupValveSmry,
                         OutputParamGroupEnum.paramGroupValveTransient
                        ' Valve groups take relief, check, control, ball, gate and PRValve
                        ' junction types.
                        If JctObj(i).JctType = JunctionType.ReliefValve Or JctObj(i).JctType = JunctionType.CheckValve Or
                           JctObj(i).JctType = JunctionType.ControlValve Or JctObj(i).JctType = JunctionType.BallVA Or
                           JctObj(i).JctType = JunctionType.GateVA Or JctObj(i).JctType = JunctionType.PRValve Then
                            If FirstLoop Then OutputColumnsPerObj += 1
                            tmpDict(ObjID).Add(i, If(String.IsNullOrEmpty(TabGroup(ObjID).VRText), "", TabGroup(ObjID).VRText))
                        End If
                    Case OutputParamGroupEnum.paramGroupHexSmry,
                         OutputParamGroupEnum.paramGroupHexTransient
                        If JctObj(i).JctType = JunctionType.Heat_Exchanger Then
                            If FirstLoop Then OutputColumnsPerObj += 1
                            tmpDict(ObjID).Add(i, If(String.IsNullOrEmpty(TabGroup(ObjID).VRText), "", TabGroup(ObjID).VRText))
                        End If
                    Case OutputParamGroupEnum.paramGroupTankSmry,
                         OutputParamGroupEnum.paramGroupTankTransient
                        If JctObj(i).JctType = JunctionType.Tank Then
                            If FirstLoop Then OutputColumnsPerObj += 1
                            tmpDict(ObjID).Add(i, If(String.IsNullOrEmpty(TabGroup(ObjID).VRText), "", TabGroup(ObjID).VRText))
                        End If
                End Select
            Next
            ' The column's unit string is kept per parameter ID so the output branch can reuse it
            ' for image 1.
            tmpColUnits.Add(ObjID, VRUnitsGroupArray(vrImage, ColIndex))
            FirstLoop = False
        Next

        ' Without solver output, cells are filled from junction input or output variables rather
        ' than the group-specific summary getters.
        If Not OutputData.IsThereOutput Then
            Dim tCollection As Dictionary(Of Integer, String)
            For Each obj As Integer In tmpDict.Keys
                ' intArray maps a 1-based column number to a junction index; element 0 is unused.
                ' In the example above, intArray for parameter 7 is {0, 2, 4}, so column 2 refers
                ' to junction 4.
                Dim intArray = New Integer(OutputColumnsPerObj) {}

                Dim ind As Integer = 1
                For Each Key As Integer In tmpDict(obj).Keys
                    intArray(ind) = Key
                    ind += 1
                Next

                Dim tmpArrayText As String()
                If TabGroup(obj).TextOnlyOutput Then
                    Dim tFlagUnits As Integer
                    ReDim tmpArrayText(GlobalDeclarations.MaxJctIndex)
                    tFlagUnits = 0
                    ' Text-only parameters take their text from the junction input variables, and
                    ' column pNum reads tmpArrayText(pNum).
                    Call SolveMod.GetJctInputVars(tmpArrayText, obj, tFlagUnits, -1)

                    For pNum = 1 To OutputColumnsPerObj
                        tCollection = tmpDict(obj)
                        tCollection(intArray(pNum)) = tCollection(intArray(pNum)) & tmpArrayText(pNum)
                    Next
                Else
                    For pNum = 1 To OutputColumnsPerObj

                        ' The numeric array is rebuilt and refilled on every column pass, and only
                        ' element pNum is read in that pass.
                        Dim tmpArrayNum As Double() = New Double(OutputColumnsPerObj) {}

                        tObjTypeName = GetJctInUnits(obj)

                        ' When ChkInUnits reports "None" for this junction and parameter, the cell
                        ' keeps only its label.
                        If ChkInUnits(intArray(pNum), obj) <> "None" Then
                            Dim tFlagUnits As Integer = 0
                            Dim tPrintAttributes As Boolean = True
                            Call SolveMod.GetJctOutputVars(tmpArrayNum, obj, tObjTypeName, tFlagUnits, tPrintAttributes, -1, False, 3, True)


                            ' The unit name is turned into its custom display form before it is
                            ' appended.
                            If TabGroup(obj).UsesUnits Then
                                tObjTypeName = Units_Mod.GetCustomDisplayUnit(TabGroup(obj).UnitType, tObjTypeName)
                            End If

                            ' A value is shown only when it is greater than the flag from
                            ' GetSpecialOutputFlags; at or below that flag the cell gets a
                            ' lower-cased N/A from the language strings. The units test here reads
                            ' JctOutputParams rather than TabGroup.
                            If JctOutputParams(obj).UsesUnits And tmpArrayNum(pNum) > Common_Mod.GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                                tCollection = tmpDict(obj)
                                tCollection(intArray(pNum)) = tCollection(CInt(intArray(pNum))) & CommonNumbers.FormattedNumber(tmpArrayNum(pNum), tmpArrayNum(pNum), tmpArrayNum(pNum), VisualOutput.Digits)
                            ElseIf JctOutputParams(obj).UsesUnits And tmpArrayNum(pNum) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                tCollection = tmpDict(obj)
                                tCollection(intArray(pNum)) = tCollection(CInt(intArray(pNum))) & CommonNumbers.FormattedNumber(tmpArrayNum(pNum), tmpArrayNum(pNum), tmpArrayNum(pNum), VisualOutput.Digits) & " " & tObjTypeName
                            ElseIf Not JctOutputParams(obj).UsesUnits And tmpArrayNum(pNum) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                tCollection = tmpDict(obj)
                                tCollection(intArray(pNum)) = tCollection(CInt(intArray(pNum))) & CommonNumbers.FormattedNumber(tmpArrayNum(pNum), tmpArrayNum(pNum), tmpArrayNum(pNum), VisualOutput.Digits)
                            Else
                                tCollection = tmpDict(obj)
                                tCollection(intArray(pNum)) = tCollection(CInt(intArray(pNum))) & CommonStrings.ToLowerAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", ""))
                            End If


                        End If

                    Next
                End If


            Next 'dictionary items

        Else

            Dim tCollection As Dictionary(Of Integer, String)
            For Each obj As Integer In tmpDict.Keys
                Dim intArray = New Integer(OutputColumnsPerObj) {}

                Dim ind As Integer = 1
                For Each Key As Integer In tmpDict(obj).Keys
                    intArray(ind) = Key
                    ind += 1
                Next

                Dim tmpArrayText As String()

                ' With output present, each group has its own text-only getter; each writes column
                ' texts into tmpArrayText, which is then read at index pNum.
                If TabGroup(obj).TextOnlyOutput Then
                    ReDim tmpArrayText(GlobalDeclarations.MaxJctIndex)
                    Select Case GroupEnum
                        Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                            Call SolveMod.GetJctInputVars(tmpArrayText, obj, 0, -1)
                        Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                            ' The pump getters take the parameter as pumpsumOutputEnum; the value
                            ' in tOutput after the call is put back into obj, which then keys
                            ' tmpDict and TabGroup.
                            Dim tOutput = CType(obj, pumpsumOutputEnum)
                            Call SolveMod.GetPumpSumTextOnlyVars(OutputColumnsPerObj, intArray, tmpArrayText, tOutput, 0)
                            obj = tOutput
                        Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                            ' Of the text getters, only the valve one receives the time step.
                            Call SolveMod.GetValveSumTextOnlyVars(OutputColumnsPerObj, intArray, tmpArrayText, obj, 0, TimeStep)
                        Case OutputParamGroupEnum.paramGroupHexSmry, OutputParamGroupEnum.paramGroupHexTransient
                            Call SolveMod.GetHexSumTextOnlyVars(OutputColumnsPerObj, intArray, tmpArrayText, obj, 0)
                        Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                            Call SolveMod.GetTankSumTextOnlyVars(OutputColumnsPerObj, intArray, tmpArrayText, obj, 0)
                    End Select

                    For pNum = 1 To OutputColumnsPerObj
                        tCollection = tmpDict(obj)
                        tCollection(intArray(pNum)) = tCollection(intArray(pNum)) & tmpArrayText(pNum)
                    Next
                Else

                    ' tmpArrayNum has a slot for each column, filled by the group getter below and
                    ' read at index i.
                    Dim tmpArrayNum As Double() = New Double(OutputColumnsPerObj) {}
                    With TabGroup(obj)
                        If .UsesUnits Then
                            UsesUnits = True
                            ' For image 1 with VRParamFilter(1) equal to 0, the units saved from
                            ' the column array are used. Otherwise the units come from
                            ' GetOutputUnitsForType for the object type.
                            If vrImage = 1 And VisualOutput.VRParamFilter(1) = 0 Then
                                tObjTypeName = tmpColUnits(obj)
                            Else
                                tObjTypeName = GetOutputUnitsForType(ObjType, obj)
                            End If
                            ' A unit name that UnitsExist rejects is replaced by the preferred
                            ' unit of the parameter's unit type, so a units-based parameter is not
                            ' fetched in an unknown unit.
                            If Not UnitsExist(tObjTypeName) Then tObjTypeName = ComponentData.ParameterData.PreferredUnits(.UnitType)
                        Else
                            UsesUnits = False
                            ' "None" is passed as the unit name for parameters without units.
                            tObjTypeName = "None"
                        End If
                    End With

                    Select Case GroupEnum
                        Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                            ' Only the junction getter receives CallFromRun.
                            Call SolveMod.GetJctOutputVars(tmpArrayNum, obj, tObjTypeName, 0, True, TimeStep, False, 5, CallFromRun)
                        Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                            Dim tOutput = CType(obj, pumpsumOutputEnum)
                            Call SolveMod.GetPumpSumOutputVars(OutputColumnsPerObj, intArray, tmpArrayNum, tOutput, tObjTypeName, 0, ViscousPumpCorrectionsExist(0), True, TimeStep, False)
                            obj = tOutput
                        Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                            Call SolveMod.GetValveSumOutputVars(OutputColumnsPerObj, intArray, tmpArrayNum, obj, tObjTypeName, 0, True, TimeStep, False)
                        Case OutputParamGroupEnum.paramGroupHexSmry, OutputParamGroupEnum.paramGroupHexTransient
                            Call SolveMod.GetHexSumOutputVars(OutputColumnsPerObj, intArray, tmpArrayNum, obj, tObjTypeName, 0, True, TimeStep, False)
                        Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                            Call SolveMod.GetTankSumOutputVars(OutputColumnsPerObj, intArray, tmpArrayNum, obj, tObjTypeName, 0, True, TimeStep, False)
                    End Select

                    ' The display unit label is applied after the values are fetched, so the
                    ' getters see the internal unit name while the cells show the display form.
                    If TabGroup(obj).UsesUnits Then tObjTypeName = Units_Mod.GetCustomDisplayUnit(TabGroup(obj).UnitType, tObjTypeName)

                    For i = 1 To OutputColumnsPerObj
                        ' Each appended piece is preceded by a space, unlike the no-output branch,
                        ' which appends directly to the label. As there, a value is shown only
                        ' when it is greater than the special-output flag.
                        If UsesUnits And tmpArrayNum(i) > Common_Mod.GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                            Dim tStr As String = tmpDict(obj)(intArray(i))
                            tmpDict(obj)(intArray(i)) = tStr & " " & CommonNumbers.FormattedNumber(tmpArrayNum(i), tmpArrayNum(i), tmpArrayNum(i), VisualOutput.Digits)
                        ElseIf UsesUnits And tmpArrayNum(i) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            Dim tStr As String = tmpDict(obj)(intArray(i))
                            tmpDict(obj)(intArray(i)) = tStr & " " & CommonNumbers.FormattedNumber(tmpArrayNum(i), tmpArrayNum(i), tmpArrayNum(i), VisualOutput.Digits) & " " & tObjTypeName
                        ElseIf Not UsesUnits And tmpArrayNum(i) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            Dim tStr As String = tmpDict(obj)(intArray(i))
                            tmpDict(obj)(intArray(i)) = tStr & " " & CommonNumbers.FormattedNumber(tmpArrayNum(i), tmpArrayNum(i), tmpArrayNum(i), VisualOutput.Digits)
                        ElseIf JctObj(intArray(i)).SolutionStatus <> 0 Then
                            Dim tStr As String = tmpDict(obj)(intArray(i))
                            tmpDict(obj)(intArray(i)) = tStr & " " & CommonStrings.ToLowerAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", ""))
                        Else
                            Dim tStr As String = tmpDict(obj)(intArray(i))
                            tmpDict(obj)(intArray(i)) = tStr & " " & CommonStrings.ToLowerAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", ""))
                        End If
                    Next
                End If

            Next
        End If
        ' The inner dictionaries are the ones built in the first loop, updated in place through
        ' tCollection and tmpDict(obj).
        Return tmpDict
    End Function


End Module 'Graphics

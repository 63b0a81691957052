' Serializes a junction into one comma-separated record, builds the text lines of its popup, drops
' its component references, removes cost database descriptions, and works out whether the junction
' is fully defined. BuildData and FillPopUp write the shared junction fields first and then append
' whatever mvarInternalType returns for the specific junction type. IsJctDefined rebuilds
' mvarPropDefString and mvarPropDefStatus, and GetPropertyDefinedString later walks those arrays
' before handing off to the internal type. GetPropertyDefinedString therefore reflects the state
' from the most recent IsJctDefined call.
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports DevExpress.XtraVerticalGrid.Rows
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports EGIS.ShapeFileLib
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp.Filters
Imports DevExpress.XtraTreeList.Nodes

Partial Friend Class JunctionCommon

    ''' <summary>
    ''' Fields are positional, so any reader must expect the same order and the same conditional
    ''' blocks. Each variable-length list is preceded by its count. CustomJctDataOnly skips every
    ''' shared field and returns only the internal type's part. OutputDependentDataOnly leaves out
    ''' the layout fields (center, icon, Locked, label positions, notes, label font), so the two
    ''' record shapes differ in field count.
    ''' </summary>
    Function BuildData(Optional ByRef CustomJctDataOnly As Boolean = False, Optional ByVal OutputDependentDataOnly As Boolean = False)

        Dim I As Integer
        Dim TheString As New System.Text.StringBuilder

        ' In EXE_Mode a failing append is skipped and building carries on with the next field.
        If EXE_Mode Then On Error Resume Next
        TheString.Append("") 'A1-give it a good start.

        If (CustomJctDataOnly = False) Then

            TheString.Append(CDecimalWrite(ToSTR(JctType))) 'A2
            ' The number is only trimmed and does not go through CDecimalWrite like the numeric
            ' fields around it.
            TheString.Append("," & ToSTR(mvarNumber).Trim) 'A3 stripped off spaces.
            TheString.Append("," & CDecimalWrite(ToSTR(JctDataAppNum))) 'A4
            TheString.Append("," & CDecimalWrite(ToSTR(JctDataVersion))) 'A5
            TheString.Append("," & mvarName.Trim) 'A6
            TheString.Append("," & CDecimalWrite(ToSTR(mvarNumberOfPipes))) 'A7

            ' Writes one entry per pipe after the pipe count. For example, three pipes produce
            ' ",3,p1,p2,p3", and zero pipes add nothing after ",0".
            For I = 1 To mvarNumberOfPipes
                TheString.Append("," & CDecimalWrite(ToSTR(PipeNumber(I))))
            Next  'A8-63

            ' Layout-only fields are written only for the full record.
            If OutputDependentDataOnly = False Then
                TheString.Append("," & CDecimalWrite(CenterX.ToString))
                TheString.Append("," & CDecimalWrite(CenterY.ToString))
                TheString.Append("," & CDecimalWrite(ToSTR(ImageSize)))
                TheString.Append("," & CDecimalWrite(ToSTR(IconRotation)))
                TheString.Append("," & CDecimalWrite(ToSTR(IconIndex)))
            End If

            TheString.Append("," & CBooleanWrite(Defined)) 'A64 - A68
            If OutputDependentDataOnly = False Then
                TheString.Append("," & CBooleanWrite(Locked))
            End If
            TheString.Append("," & CDecimalWrite(ToSTR(mvarElevation))) 'A69
            TheString.Append("," & CDecimalWrite(ToSTR(mvarElevationOut))) 'A70
            TheString.Append("," & mvarElevationUnits.Trim) 'A71
            TheString.Append("," & CDecimalWrite(ToSTR(SecondElevationUsed))) 'A72
            TheString.Append("," & CDecimalWrite(ToSTR(XActual))) 'A73
            TheString.Append("," & CDecimalWrite(ToSTR(YActual))) 'A74 - A76
            TheString.Append("," & CDecimalWrite(ToSTR(ZActual)))
            TheString.Append("," & ActualXYZUnits.Trim)
            TheString.Append("," & CDecimalWrite(ToSTR(DesignFactor))) 'A77
            TheString.Append("," & CDecimalWrite(ToSTR(mvarInitialPressureType))) 'A78
            TheString.Append("," & CDecimalWrite(ToSTR(mvarInitialPressure))) 'A79
            TheString.Append("," & mvarInitialPressureUnits.Trim) 'A80
            TheString.Append("," & CDecimalWrite(ToSTR(mvarInitialTemperature))) 'A81
            TheString.Append("," & mvarInitialTemperatureUnits.Trim) ' A82
            TheString.Append("," & CDecimalWrite(ToSTR(NumInitialConcentrations))) 'A84

            ' CustomName and the cost descriptions go through RemoveFluidComma, while the other
            ' text fields are only trimmed.
            TheString.Append("," & RemoveFluidComma(CustomName, , True)) 'A85
            TheString.Append("," & RawDataFileName.Trim)
            TheString.Append("," & CDecimalWrite(ToSTR(mvarSpecialCondition))) 'A86
            TheString.Append("," & CDecimalWrite(ToSTR(mvarModelStatus)))
            TheString.Append("," & JctClosedBy.Trim) 'A87
            TheString.Append("," & CDecimalWrite(ToSTR(WorkspaceID))) 'A88

            If OutputDependentDataOnly = False Then
                TheString.Append("," & CDecimalWrite(ToSTR(LabelX))) 'A89
                TheString.Append("," & CDecimalWrite(ToSTR(LabelY))) 'A90
                TheString.Append("," & CDecimalWrite(ToSTR(VRLabelX))) 'A91
                TheString.Append("," & CDecimalWrite(ToSTR(VRLabelY))) 'A92
                TheString.Append("," & CDecimalWrite(ToSTR(ShowNameNum))) 'A93
                TheString.Append("," & CDecimalWrite(ToSTR(ShowOnWorkspace))) 'A94
                TheString.Append("," & CDecimalWrite(ToSTR(ShowInModelData))) 'A95
                TheString.Append("," & CDecimalWrite(ToSTR(ShowInOutput))) 'A96
                TheString.Append("," & CDecimalWrite(ToSTR(ShowOnVR))) 'A97

            End If


            'Edited to resolve bug with node 6/10/2022

            If OutputDependentDataOnly = False Then
                ' Trims the Notes field itself, not a copy, so the object keeps the trimmed text
                ' afterwards. A null or empty note gives NoteLen 0, and only a comma is appended
                ' for the text.
                Notes = If(Not String.IsNullOrEmpty(Notes), Notes.Trim, Notes)
                Dim NoteLen As Integer = If(Not String.IsNullOrEmpty(Notes), Notes.Length, 0)
                ' The character count is written ahead of the note text, so the text's extent is
                ' known from the count and not from the next comma.
                TheString.Append("," & CDecimalWrite(ToSTR(NoteLen))) 'A98
                TheString.Append("," & Notes) 'A99
            End If


            If OutputDependentDataOnly = False Then 'Write label settings defaults.
                ' A constant written as is; later blocks carry their own constants (2, 3, 4, 5)
                ' and the record ends with -999, all at fixed positions.
                TheString.Append("," & CDecimalWrite(ToSTR(1))) 'A100
                TheString.Append("," & CBooleanWrite(WSLabelDefaultLocation)) 'A101
                TheString.Append("," & WSLabelFontname.Trim) 'A102
                TheString.Append("," & CDecimalWrite(ToSTR(WSLabelFontSize))) 'A103
                TheString.Append("," & CBooleanWrite(WSLabelFontBold)) 'A104
                TheString.Append("," & CBooleanWrite(WSLabelFontItalic)) 'A105
                ' ColorTranslator.ToOle turns the Color into a single OLE color integer so the
                ' color fits in one numeric field.
                Dim c As Integer = System.Drawing.ColorTranslator.ToOle(WSLabelColor)
                TheString.Append("," & CDecimalWrite(ToSTR(c))) 'A106
            End If

            TheString.Append("," & CDecimalWrite(ToSTR(2))) 'A107

            TheString.Append("," & CDecimalWrite(ToSTR(KbaseComponentType))) 'A108

            TheString.Append("," & CDecimalWrite(ToSTR(3))) 'A109
            TheString.Append("," & ToSTR(mvarNumCostDBsUsed)) 'A110

            ' Writes one description per cost database in use, after its count.
            For I = 1 To mvarNumCostDBsUsed
                TheString.Append("," & RemoveFluidComma(mvarCostDBDesc(I), , True)) '(I) ' A111
            Next

            ' Only turbines carry the energy cost count and list, so turbine records have these
            ' extra fields.
            If JctType = GlobalDeclarations.JctTypeEnum.JctTurbine Then
                TheString.Append("," & ToSTR(mvarNumEnergyCostDBsUsed)) 'A111
                For I = 1 To mvarNumEnergyCostDBsUsed
                    TheString.Append("," & RemoveFluidComma(mvarEnergyCostDBDesc(I), , True)) '(I) ' A112
                Next
            End If
            TheString.Append("," & ToSTR(mvarNumCostMults)) 'A114

            TheString.Append("," & mvarCostMultUnits)

            ' Each multiplier writes a type and value pair. For example, two multipliers give
            ' ",2,units,t1,v1,t2,v2".
            For I = 1 To mvarNumCostMults
                TheString.Append("," & ToSTR(mvarCostMultType(I))) 'A115
                TheString.Append("," & CDecimalWrite(ToSTR(mvarCostMultValue(I)))) '(I) A116
            Next

            TheString.Append("," & ToSTR(mvarNumMaxCostGps)) 'A118

            ' Each max cost group writes its type followed by its name.
            For I = 1 To mvarNumMaxCostGps
                TheString.Append("," & ToSTR(mvarMaxCostGroupType(I))) 'A119
                TheString.Append("," & RemoveFluidComma(mvarMaxCostGroupName(I), , True)) '(I) A120
            Next

            TheString.Append("," & ToSTR(NumService)) 'A122
            TheString.Append("," & ServiceUnits)
            TheString.Append("," & CDecimalWrite(ToSTR(ServiceStart))) 'A123
            TheString.Append("," & CDecimalWrite(ToSTR(ServiceEnd))) 'A124
            TheString.Append("," & CDecimalWrite(ToSTR(4))) 'A125
            TheString.Append("," & CDecimalWrite(ToSTR(TransientOutput))) 'A126

            TheString.Append("," & CDecimalWrite(ToSTR(5))) 'A127
            TheString.Append("," & CDecimalWrite(ToSTR(NumDesignAlerts))) 'A128
            ' Each design alert contributes three values: set ID, version and object type.
            For I = 1 To NumDesignAlerts
                TheString.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertSetID(I)))) '(I) A129
                TheString.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertVersion(I)))) '(I) A130
                TheString.Append("," & CDecimalWrite(ToSTR(mvarDesignAlertObjType(I)))) '(I) A131
            Next

            TheString.Append("," & CDecimalWrite(ToSTR(-999)))

        End If 'Custom

        ' The internal type's text is appended straight after the shared fields with no separator
        ' added here. When CustomJctDataOnly is set, this is the whole result.
        If Not mvarInternalType Is Nothing Then
            TheString.Append(mvarInternalType.BuildJctTypeData(CustomJctDataOnly))
        End If

        BuildData = TheString.ToString

    End Function

    ''' <summary>
    ''' Returns a string array whose lines sit at indexes 1 through NumPopUpLines, leaving index 0
    ''' unused. TypeFlag 0 adds the junction type line, TypeFlag 1 or higher adds the design alert
    ''' line, and TypeFlag 2 adds lines that are otherwise hidden or absent.
    ''' </summary>
    Function FillPopUp(TypeFlag As Integer)

        Dim LineCt As Integer
        Dim NumTypeLines As Integer
        Dim TempString As Object
        Dim I As Integer
        Dim MaxLines As Integer = 50
        ' Declared with upper bound MaxLines, so indexes 0 to 50 exist.
        Dim PopUp(MaxLines) As String
        Dim NotSpecified As String
        Dim OptimizeStatus As Integer

        If EXE_Mode Then On Error Resume Next
        NotSpecified = "Unspecified"

        LineCt = 0

        If TypeFlag = 0 Then
            LineCt += 1
            PopUp(LineCt) = "Junction Type: " & JunctionTypeText((JctType))
        End If

        ' With TypeFlag 2 the name line appears even when the name is empty.
        If Not mvarName = "" Or TypeFlag = 2 Then
            LineCt += 1
            PopUp(LineCt) = "Name: " & mvarName
        End If

        If Not EmptyString(CustomName) Or TypeFlag = 2 Then
            LineCt += 1
            PopUp(LineCt) = "Library Source: "
            ' For valves, the source name is appended only when the valve source is the user one;
            ' otherwise the line shows just the "Library Source: " label.
            If JctType = GlobalDeclarations.JctTypeEnum.JctValve Then
                If JValve.ValveSource = GlobalDeclarations.valveSourceEnum.valveSourceUser Then
                    PopUp(LineCt) &= CustomName
                End If
            Else
                PopUp(LineCt) &= CustomName
            End If
        End If

        If TypeFlag = 2 Then
            LineCt += 1
            PopUp(LineCt) = "Show on Workspace: "
            ' A ShowNameNum outside 0 to 3 leaves the label with no value.
            Select Case ShowNameNum
                Case 1
                    PopUp(LineCt) &= "Number Only"
                Case 2
                    PopUp(LineCt) &= "Name Only"
                Case 3
                    PopUp(LineCt) &= "Name and Number"
                Case 0
                    PopUp(LineCt) &= "Neither Name nor Number"
            End Select
        End If

        ' Tanks and junctions without elevation units get no elevation line. With a second
        ' elevation, inlet and outlet are listed separately in the same units.
        If UnitsExist(mvarElevationUnits) And Not JctType = GlobalDeclarations.JctTypeEnum.JctTank Then
            If Not SecondElevationUsed Then
                LineCt += 1
                PopUp(LineCt) = "Elevation= " & ToSTR(Elevation) & " " & GetCustomDisplayUnit(UnitsFamily.ElevationFamily, ElevationUnits)
                If TypeFlag = 2 Then
                    LineCt += 1
                    PopUp(LineCt) = "Set Outlet Elevation Equal Inlet"
                End If
            Else
                LineCt += 1
                PopUp(LineCt) = "Inlet Elevation= " & ToSTR(Elevation) & " " & GetCustomDisplayUnit(UnitsFamily.ElevationFamily, ElevationUnits)
                LineCt += 1
                PopUp(LineCt) = "Outlet Elevation= " & ToSTR(ElevationOut) & " " & GetCustomDisplayUnit(UnitsFamily.ElevationFamily, ElevationUnits)
            End If
        End If

        ' A design factor of exactly 1 is hidden unless TypeFlag is 2. For example, 1.2 shows
        ' "Design Factor= 1.2".
        If Not DesignFactor = 1 Or TypeFlag = 2 Then
            LineCt += 1
            PopUp(LineCt) = "Design Factor= " & ToSTR(DesignFactor)
        End If


        ' Boundaries and tanks never show initial pressure or temperature. Missing units print
        ' "Unspecified" in place of a value.
        If TypeFlag = 2 And Not JctType = GlobalDeclarations.JctTypeEnum.JctBoundary And Not JctType = GlobalDeclarations.JctTypeEnum.JctTank Then

            LineCt += 1
            PopUp(LineCt) = "Initial Pressure/HGL= "
            If UnitsExist(InitialPressureUnits) Then
                PopUp(LineCt) &= ToSTR(InitialPressure) & " " & GetCustomDisplayUnit(getInitialPressureUnitFam(), InitialPressureUnits)
            Else
                PopUp(LineCt) &= NotSpecified
            End If

            LineCt += 1
            PopUp(LineCt) = "Initial Temperature= "
            If UnitsExist(InitialTemperatureUnits) Then
                PopUp(LineCt) = PopUp(LineCt) & ToSTR(InitialTemperature) & " " & GetCustomDisplayUnit(UnitsFamily.TemperatureFamily, InitialTemperatureUnits)
            Else
                PopUp(LineCt) = PopUp(LineCt) & NotSpecified
            End If
        End If

        If TypeFlag = 2 Then
            LineCt += 1
            PopUp(LineCt) = "Junction Icon"
        End If

        If TypeFlag = 2 Then
            LineCt += 1
            ' Maps the stored size code to a percentage. An unknown code calls WriteLog, but
            ' LineCt has already been advanced, so an empty line stays in the result.
            Select Case ImageSize
                Case -1
                    PopUp(LineCt) = "Junction Size = Default"
                Case 0
                    PopUp(LineCt) = "Junction Size = 100%"
                Case 1
                    PopUp(LineCt) = "Junction Size = 75%"
                Case 2
                    PopUp(LineCt) = "Junction Size = 50%"
                Case 3
                    PopUp(LineCt) = "Junction Size = 25%"
                Case 4
                    PopUp(LineCt) = "Junction Size = 200%"
                Case 5
                    PopUp(LineCt) = "Junction Size = 150%"
                Case Else
                    Call WriteLog()
            End Select

        End If


        OptimizeStatus = 0
        If Not mvarInternalType Is Nothing Then
            ' TempString is late-bound and read from index 1 through NumJctTypePopUpLines, so the
            ' internal type's lines follow the shared ones in order.
            TempString = mvarInternalType.FillJctTypePopUp(TypeFlag, Me)
            NumTypeLines = mvarInternalType.NumJctTypePopUpLines
            For I = 1 To NumTypeLines
                LineCt += 1
                PopUp(LineCt) = TempString(I)
            Next I
            If mvarInternalType.JctHasCostData Then
                OptimizeStatus = mvarInternalType.OptimizeFlag
            End If
        End If

        If TypeFlag >= 1 Then
            LineCt = LineCt + 1
            If NumDesignAlerts = 0 Then
                PopUp(LineCt) = "Design Alerts (none)"
            Else
                PopUp(LineCt) = "Design Alerts (" & ToSTR(NumDesignAlerts) & " defined)"
            End If
        End If

        If TypeFlag = 2 Then
            LineCt += 1
            PopUp(LineCt) = "Notes"
        End If

        ' The closed-by line appears only outside EXE_Mode, and only when JctClosedBy is
        ' non-empty.
        If Not EXE_Mode Then
            If Not JctClosedBy = "" Then
                LineCt = LineCt + 1
                PopUp(LineCt) = "Jct Closed By= " & JctClosedBy
            End If

        End If


        ' Callers read NumPopUpLines to know how many entries of the returned array to use.
        NumPopUpLines = LineCt

        FillPopUp = PopUp

    End Function

    Private Sub Class_Terminate_Renamed()

        If EXE_Mode Then On Error Resume Next
        ' Releases the active internal type and every per-type component reference held by this
        ' junction.
        mvarInternalType = Nothing
        mvarAreaChange = Nothing
        mvarBranch = Nothing
        mvarCheckValve = Nothing
        mvarControlValve = Nothing
        mvarDeadEnd = Nothing
        mvarFlowKnown = Nothing
        mvarGenComp = Nothing
        mvarPressureKnown = Nothing
        mvarReliefValve = Nothing
        mvarSpray = Nothing
        mvarTank = Nothing
        mvarTeeWye = Nothing
        mvarValve = Nothing
        mvarPump = Nothing
        mvarVolBal = Nothing
        mvarWeir = Nothing
        mvarTurbine = Nothing

    End Sub


    ''' <summary>
    ''' Finds the first description equal to DBDesc, overwrites it with the last entry, then shrinks
    ''' the count and the array. Order is not kept: removing A from [A,B,C] leaves [C,B]. With no
    ''' match, nothing changes.
    ''' </summary>
    Sub RemoveCostDB(ByRef DBDesc As String, Optional ByRef IsEnergyCost As Boolean = False)

        Dim FoundIndex As Integer
        Dim I As Integer

        If Not IsEnergyCost Then 'not energy cost
            FoundIndex = 0
            For I = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(I) = DBDesc Then
                    FoundIndex = I
                    Exit For
                End If
            Next I

            If FoundIndex > 0 Then
                mvarCostDBDesc(FoundIndex) = mvarCostDBDesc(mvarNumCostDBsUsed)
                mvarNumCostDBsUsed = mvarNumCostDBsUsed - 1
                ' ReDim Preserve to the new count keeps entries 1 through count and drops the old
                ' last slot.
                ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
            End If

        Else      ' Is energy Cost
            FoundIndex = 0
            For I = 1 To mvarNumEnergyCostDBsUsed
                If mvarEnergyCostDBDesc(I) = DBDesc Then
                    FoundIndex = I
                    Exit For
                End If
            Next I

            If FoundIndex > 0 Then
                mvarEnergyCostDBDesc(FoundIndex) = mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
                mvarNumEnergyCostDBsUsed = mvarNumEnergyCostDBsUsed - 1
                ReDim Preserve mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
            End If
        End If

    End Sub

    Function IsJctDefined(ByRef AllowExtendedResults As Boolean, Optional ByRef UpdateTheCheckList As Boolean = True) As Integer

        'Will assume that if calling with UpdateTheCheckList, the menu sys won't be shown during the call to bad connectionsOK.
        'Without that option, the call to bad connectionsOK will show the menu sys to report which pipes are bad, etc.

        Dim DefStat As Integer
        ' Each flag starts at -1 (the VB True value) and is lowered to 0 when its check fails.
        Dim Def, CD, BCOK As Integer

        If EXE_Mode Then On Error Resume Next
        Def = -1
        CD = -1
        BCOK = -1

        ' Resets the property list to a single slot so elevation is always entry 1 for non-tank
        ' junctions.
        mvarNumPropDefs = 1 ' 1 so elevation can be hard coded first, if it is defined 
        ReDim mvarPropDefString(mvarNumPropDefs)
        ReDim mvarPropDefStatus(mvarNumPropDefs)

        If Not mvarInternalType Is Nothing Then Call mvarInternalType.GetPropertyDefinedString(-2, 0, False, "")

        ' Tanks get no elevation entry, so their local property count is 0 and every property line
        ' comes from the internal type.
        If Not JctType = GlobalDeclarations.JctTypeEnum.JctTank Then
            'OK.  Add elevation first for JT components
            mvarPropDefString(mvarNumPropDefs) = "Elevation"
            If Not UnitsExist(mvarElevationUnits) Then
                Def = 0
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        Else
            mvarNumPropDefs = 0
        End If

        ' Without an internal type, both checks count as failed, and the result can only be 0.
        If Not mvarInternalType Is Nothing Then
            BCOK = mvarInternalType.JctConnectionsOK(Me)
            CD = mvarInternalType.JctPropertiesOK(Me, AllowExtendedResults)
        Else
            CD = 0
            BCOK = 0
        End If

        ' Result codes work as follows. -1 means elevation, properties and connections all pass. 1
        ' means elevation and properties pass but connections fail, with AllowExtendedResults set.
        ' 2 means properties pass with AllowExtendedResults set, whatever elevation shows.
        ' Otherwise the result is 0. For example, Def 0, CD -1 with extended results gives 2.
        If Def = -1 And CD = -1 And BCOK = -1 Then
            DefStat = -1
        ElseIf Def = -1 And CD = -1 And BCOK = 0 And AllowExtendedResults = True Then
            DefStat = 1
        ElseIf CD = -1 And AllowExtendedResults = True Then
            DefStat = 2
        Else
            DefStat = 0
        End If

        ' The model status is updated only for results -1 and 0. Codes 1 and 2 only flag
        ' GraphicsChange. The comparison runs before Defined is overwritten, so it sees the
        ' previous status.
        If Not Defined = DefStat And UpdateTheCheckList = True Then
            If DefStat = -1 Then
                Call SetModelDefinedStatus(1, True)
            ElseIf DefStat = 0 Then
                Call SetModelDefinedStatus(1, False)
            End If
            GraphicsChange = True
        End If

        ' Re-checks every connected pipe so pipe status follows the junction. Pipe indexes of 0 or
        ' less are skipped.
        If NumberOfPipes > 0 Then 'old default
            For I As Integer = 1 To NumberOfPipes
                Dim ThePipeNum As Integer = GetNthPipeIndex(JctIndex, I, False)
                If ThePipeNum > 0 Then
                    With PipeObj(ThePipeNum)
                        Call .IsPipeDefined(True)
                    End With
                End If
            Next
        End If

        Defined = DefStat

        ' Workspace labels are refreshed only while the show-object-status toolbar button is
        ' pressed and a label index exists.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            If WSLabelIndex > 0 Then UpdateWorkspaceLabels(WSLabelIndex)
        End If

        IsJctDefined = DefStat

    End Function
    Function JctSupportsSpecialConditions() As Boolean
        ' Forwards to the internal type, which decides for each junction type.
        JctSupportsSpecialConditions = mvarInternalType.JctSupportsSpecialCondition
    End Function

    Function JctSupportsTransientDataInOutfile() As Boolean
        ' Also answered by the internal type.
        JctSupportsTransientDataInOutfile = mvarInternalType.JctSupportsTransientDataInOutfile
    End Function
    'PrevLineNumber - Previous line number.  Set to a positive number 
    '                 and must be less than the total number of propeties for this component.
    '                 Set to a negative number if the method is to return a count of the total
    '                 number of lines.
    'ReturnStatus -   2 will return all property lines
    '                 1 will return defined property lines
    '                 0 will return the undefined property lines
    'DefinitionOnly  True will return only the text string of the property.
    '                False will return text along with a defined/undefined notation
    'DefinedString  String that will have the defined/undefined property returned.
    '
    Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, _
                             ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        If EXE_Mode Then On Error Resume Next
        Dim LineToStart As Integer
        Dim LineCounter As Integer
        Dim TotalLineCount As Integer

        ' A negative PrevLineNumber puts the method in counting mode from the first entry. A
        ' non-negative value resumes just after the line returned last time.
        If PrevLineNumber < 0 Then
            LineToStart = 1
        Else
            LineToStart = PrevLineNumber + 1
        End If

        LineCounter = 0

        ' Walks this junction's own entries (only elevation at most) before handing off to the
        ' internal type.
        For TotalLineCount = LineToStart To mvarNumPropDefs
            If mvarPropDefStatus(TotalLineCount) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    LineCounter = LineCounter + 1
                Else
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(TotalLineCount)
                    Else
                        If mvarPropDefStatus(TotalLineCount) = 0 Then
                            DefinedString = mvarPropDefString(TotalLineCount) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(TotalLineCount) & " = Defined"
                        End If
                    End If
                    ' Stops at the first match and records its index, so the next call continues
                    ' after it.
                    PrevLineNumber = TotalLineCount
                    Exit Sub
                End If
            End If
        Next

        If PrevLineNumber < 0 Then 'Get total number of lines.
            Call mvarInternalType.GetPropertyDefinedString(PrevLineNumber, ReturnStatus, DefinitionOnly, DefinedString)
            ' The total is the local match count added to whatever the internal type's counting
            ' call leaves in PrevLineNumber.
            PrevLineNumber = LineCounter + PrevLineNumber 'up to this method call + allocation for latest call to bctype routine.
            DefinedString = ""
        Else
            ' Converts to the internal type's own numbering, clamped at 0, and converts a positive
            ' answer back afterwards. For example, with mvarNumPropDefs 1 and PrevLineNumber 1,
            ' the loop finds nothing, the internal type starts at 0, and its answer 3 comes back
            ' as 4.
            PrevLineNumber = PrevLineNumber - mvarNumPropDefs 'decrement by pipe props
            If PrevLineNumber < 0 Then PrevLineNumber = 0
            Call mvarInternalType.GetPropertyDefinedString(PrevLineNumber, ReturnStatus, DefinitionOnly, DefinedString)
            If PrevLineNumber > 0 Then PrevLineNumber = PrevLineNumber + mvarNumPropDefs
        End If
    End Sub

End Class

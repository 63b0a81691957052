' Compares a scenario's system properties and color-map settings with those of its parent
' scenario, and writes the scenario's stored data out as text sections.
' UpdateCurrentScenarioSysProps fills mvarSysPropData with only the entries that differ from the
' parent, or with every entry on a full build. WriteScenarioFluids later writes that collection
' out under a fluid-data header. The other Write routines each take an open StreamWriter and emit
' either a count line followed by stored lines, or a section header followed by key/value pairs.
' Scenario 1 gets a plain header and later scenarios get a numbered, named one.
' Class_Initialize_Renamed loads defaults and empties these collections, so a new scenario starts
' with nothing pending to write.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.LookAndFeel
Imports ImpNet
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar

Partial Friend Class Scenario

    ''' <summary>
    ''' Returns True when color map imap of this scenario's VR data differs from the parent's in any
    ''' way. The entry count, parameter, units and absolute flag are checked first, then every
    ''' entry's value, color and operator. The first difference found decides the result, and an
    ''' identical map returns False.
    ''' </summary>
    Private Function HasVRColorMapChanged(ByRef imap As Integer) As Boolean

        Dim ChangedValue As Boolean = False

        With ScenarioVRData
            If (.VRColorMaps(imap) <> mvarParentVRData.VRColorMaps(imap)) Then
                ChangedValue = True
            ElseIf (.VRColorMapParam(imap) <> mvarParentVRData.VRColorMapParam(imap)) Then
                ChangedValue = True
            ElseIf (.VRColorMapUnits(imap) <> mvarParentVRData.VRColorMapUnits(imap)) Then
                ChangedValue = True
            ElseIf (.VRColorMapAbs(imap) <> mvarParentVRData.VRColorMapAbs(imap)) Then
                ChangedValue = True
            Else
                ' The entry loop runs only when both maps have the same count, so indexing the
                ' parent's arrays by j stays within its entries. For example, with 3 entries on
                ' each side, j runs 1 to 3 and stops at the first entry whose value, color or
                ' operator differs; with counts 3 and 4 the count check above has already returned
                ' True.
                For j As Integer = 1 To .VRColorMaps(imap)
                    If (.VRColorMapValue(imap, j) <> mvarParentVRData.VRColorMapValue(imap, j)) Then
                        ChangedValue = True
                        Exit For
                    ElseIf (.VRColorMapColor(imap, j) <> mvarParentVRData.VRColorMapColor(imap, j)) Then
                        ChangedValue = True
                        Exit For
                    ElseIf (.VRColorMapOper(imap, j) <> mvarParentVRData.VRColorMapOper(imap, j)) Then
                        ChangedValue = True
                        Exit For
                    End If
                Next
            End If
        End With

        Return ChangedValue

    End Function

    ''' <summary>
    ''' Rebuilds mvarSysPropData, the set of fluid and system-property entries this scenario writes.
    ''' Normally only values that differ from the parent scenario are added, so a later scenario
    ''' file records just its overrides. On a full build every entry is added. Each entry is a key
    ''' such as "Temperature" with a text value, and WriteScenarioFluids writes them in the order
    ''' they are added here.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioSysProps(Optional ByRef ForceFullBuild As Boolean = False)

        ' THIS SUB HAS TO DETERMINE IF THE SYSTEM PROPS HAVE CHANGED, IF SO
        ' ARE THEY WHAT WE WANT TO RECONFIGURE --

        If EXE_Mode Then On Error Resume Next

        '--- Clear the Dictionary Each Time
        mvarSysPropData.Clear()

        '--- Do We Want to Do a Full Build:
        Dim DoFullBuild As Boolean = False
        ' A full build writes every entry whatever the parent holds. It is chosen for the scenario
        ' at index 1, when the caller forces it, or when DisconnectedFlag is set; in these cases a
        ' diff against the parent would not give a complete set of values.
        Dim ThisScenarioNum As Integer = ComponentData.ScenarioMgr.GetScenarioIndex(FullPath)
        If (ThisScenarioNum = 1) Then
            DoFullBuild = True
        Else
            If ForceFullBuild Then
                DoFullBuild = True
            Else
                If DisconnectedFlag Then DoFullBuild = True
            End If
        End If

        '--- Find If Something Has Changed:
        With ScenarioSysProps
            Dim SomethingChanged As Boolean = False

            '-- Change in the Number of Fluids?
            If .NumberOfProjectFluids <> mvarParentSysProps.NumberOfProjectFluids Then
                SomethingChanged = True
            Else
                ' The checks for each fluid are one ElseIf chain, so only the first branch that
                ' applies is tested. A fluid with solids added is judged by HasSolidInfoChanged
                ' alone, a fluid using NSL scale data by its scale fields, and only fluids of type
                ' 2 or 3 that meet neither condition have their mixture compared.
                For i = 1 To .NumberOfProjectFluids
                    '-- Change in the Fluid Type:
                    If (.ProjectFluid(i).FluidName <> mvarParentSysProps.ProjectFluid(i).FluidName) Then
                        SomethingChanged = True
                    ElseIf (.ProjectFluid(i).FluidType <> mvarParentSysProps.ProjectFluid(i).FluidType) Then
                        SomethingChanged = True
                    ElseIf (.ProjectFluid(i).NumSolidsAdded <> mvarParentSysProps.ProjectFluid(i).NumSolidsAdded) Then
                        SomethingChanged = True
                    ElseIf (.ProjectFluid(i).NumSolidsAdded > 0) Then
                        ' Solid details are compared by HasSolidInfoChanged, which receives the
                        ' parent fluid first and this scenario's fluid second.
                        If HasSolidInfoChanged(mvarParentSysProps.ProjectFluid(i), .ProjectFluid(i)) Then SomethingChanged = True
                    ElseIf .ProjectFluid(i).NSLScaleDataUsed <> mvarParentSysProps.ProjectFluid(i).NSLScaleDataUsed Then
                        SomethingChanged = True
                    ElseIf (.ProjectFluid(i).NSLScaleDataUsed = True) Then
                        If (.ProjectFluid(i).NSLScaleMaterial <> mvarParentSysProps.ProjectFluid(i).NSLScaleMaterial) Then SomethingChanged = True
                        If (.ProjectFluid(i).NSLScaleSize <> mvarParentSysProps.ProjectFluid(i).NSLScaleSize) Then SomethingChanged = True
                        If (.ProjectFluid(i).NSLScaleMaterialType <> mvarParentSysProps.ProjectFluid(i).NSLScaleMaterialType) Then SomethingChanged = True
                        If (.ProjectFluid(i).NSLScaleID <> mvarParentSysProps.ProjectFluid(i).NSLScaleID) Then SomethingChanged = True
                        If (.ProjectFluid(i).NSLScaleIDUnits <> mvarParentSysProps.ProjectFluid(i).NSLScaleIDUnits) Then SomethingChanged = True
                    ElseIf ((.ProjectFluid(i).FluidType = 2) OrElse (.ProjectFluid(i).FluidType = 3)) Then
                        If .ProjectFluid(i).CPNumFluidsInMixture <> mvarParentSysProps.ProjectFluid(i).CPNumFluidsInMixture Then
                            SomethingChanged = True
                        Else
                            For j = 1 To .ProjectFluid(i).CPNumFluidsInMixture
                                If .ProjectFluid(i).CPMixture(j).MixtureFraction <> mvarParentSysProps.ProjectFluid(i).CPMixture(j).MixtureFraction Then
                                    SomethingChanged = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    ' One changed fluid is enough to rewrite the whole fluid list, so the scan
                    ' stops at the first change.
                    If SomethingChanged = True Then Exit For

                Next
            End If

            '-- Update the Sys Props for This Scenario (Or for the Full Build)
            If (SomethingChanged = True) Or (DoFullBuild = True) Then

                ' The fluids are written as a block: the count, then "Fluid 1" up to "Fluid n",
                ' each built by the fluid's BuildData. For example, if only fluid 2 of 2 changed,
                ' "Number of Fluids", "Fluid 1" and "Fluid 2" are all added.
                mvarSysPropData.Add("Number of Fluids", ToSTR(.NumberOfProjectFluids))

                For i = 1 To .NumberOfProjectFluids
                    mvarSysPropData.Add("Fluid " & ToSTR(i), .ProjectFluid(i).BuildData(False, False))
                Next
            End If

            If (.InterpolationAccuracy <> mvarParentSysProps.InterpolationAccuracy) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Interpolation Type", ToSTR(.InterpolationAccuracy))
            End If

            If (.AmbientPressure <> mvarParentSysProps.AmbientPressure) Or (.AmbientPressureUnits <> mvarParentSysProps.AmbientPressureUnits) Or (DoFullBuild = True) Then
                ' Values that carry units are written as the value passed through ToSTR and
                ' CDecimalWrite, a comma, then the units. A change in either the value or the
                ' units causes the entry to be written.
                mvarSysPropData.Add("Ambient Pressure", CDecimalWrite(ToSTR(.AmbientPressure)) & "," & .AmbientPressureUnits)
            End If

            If (.AmbientPressureVariation <> mvarParentSysProps.AmbientPressureVariation) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Ambient Pressure Variation", CDecimalWrite(ToSTR(.AmbientPressureVariation)))
            End If

            If (.AmbientPressSubZeroDensity <> mvarParentSysProps.AmbientPressSubZeroDensity) Or (.AmbientPressSubZeroDensityUnits <> mvarParentSysProps.AmbientPressSubZeroDensityUnits) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Sub-zero Density", CDecimalWrite(ToSTR(.AmbientPressSubZeroDensity)) & "," & .AmbientPressSubZeroDensityUnits)
            End If

            ' The pressure table is compared through its serialized text from
            ' BuildDataSetData(True), so any difference in the table's written form counts as a
            ' change.
            If (.AmbientPressureTable.BuildDataSetData(True) <> mvarParentSysProps.AmbientPressureTable.BuildDataSetData(True)) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Ambient Pressure Table", .AmbientPressureTable.BuildDataSetData(True))
            End If

            If (.FractionUnitsType <> mvarParentSysProps.FractionUnitsType) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Fraction Units Type", ToSTR(.FractionUnitsType))
            End If

            If (.Temperature <> mvarParentSysProps.Temperature) Or (.TemperatureUnits <> mvarParentSysProps.TemperatureUnits) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Temperature", CDecimalWrite(ToSTR(.Temperature)) & "," & .TemperatureUnits)
            End If

            If (.NumberOfProjectFluids > 0) Then
                ' Pressure is written only when the first project fluid's type is 2, 3, 4, 6 or 7.
                ' With no fluids, or with any other type, no "Pressure" entry is added even on a
                ' full build.
                If (.ProjectFluid(1).FluidType = 2) Or (.ProjectFluid(1).FluidType = 3) Or
                (.ProjectFluid(1).FluidType = 4) Or (.ProjectFluid(1).FluidType = 6) _
                Or (.ProjectFluid(1).FluidType = 7) Then
                    If (.Pressure <> mvarParentSysProps.Pressure) Or (.PressureUnits <> mvarParentSysProps.PressureUnits) Or (DoFullBuild = True) Then
                        mvarSysPropData.Add("Pressure", CDecimalWrite(ToSTR(.Pressure)) & "," & .PressureUnits)
                    End If
                End If
            End If

            If (.Density <> mvarParentSysProps.Density) Or (.DensityUnits <> mvarParentSysProps.DensityUnits) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Density", CDecimalWrite(ToSTR(.Density)) & "," & .DensityUnits)
            End If

            If (.Viscosity <> mvarParentSysProps.Viscosity) Or (.ViscosityUnits <> mvarParentSysProps.ViscosityUnits) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Viscosity", CDecimalWrite(ToSTR(.Viscosity)) & "," & .ViscosityUnits)
            End If

            If (.BulkModulus <> mvarParentSysProps.BulkModulus) Or (.BulkModulusUnits <> mvarParentSysProps.BulkModulusUnits) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Bulk Modulus", CDecimalWrite(ToSTR(.BulkModulus)) & "," & .BulkModulusUnits)
            End If

            If (.VaporPressure <> mvarParentSysProps.VaporPressure) Or (.VaporPressureUnits <> mvarParentSysProps.VaporPressureUnits) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Vapor Pressure", CDecimalWrite(ToSTR(.VaporPressure)) & "," & .VaporPressureUnits)
            End If

            If (.Gravity <> mvarParentSysProps.Gravity) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Gravity", CDecimalWrite(ToSTR(.Gravity)))
            End If

            If (.VariableGExists <> mvarParentSysProps.VariableGExists) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("VariableGExists", CDecimalWrite(ToSTR(.VariableGExists)))
            End If

            ' If variable g exists, check if the table was changed.
            If (.VariableGExists And ((.VariableGTable.BuildDataSetData(True) <> mvarParentSysProps.VariableGTable.BuildDataSetData(True)) Or (DoFullBuild = True))) Then
                ' The variable-g table is written only while VariableGExists is True; a True flag
                ' is also needed for a full build to write it. It is compared by its serialized
                ' text, in the same way as the pressure table.
                mvarSysPropData.Add("VariableGTable", .VariableGTable.BuildDataSetData(True))
            End If

            If (.VariableProperties <> mvarParentSysProps.VariableProperties) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Properties", ToSTR(.VariableProperties))
            End If

            If (.VariableProperties > 1) Then
                ' The reset happens after "Properties" has been added, so the entry already holds
                ' the value before the reset. Afterwards this scenario's own VariableProperties
                ' reads 0 for any value above 1.
                .VariableProperties = 0
            End If

            If (.ConstantDensity <> mvarParentSysProps.ConstantDensity) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Constant Density", ToSTR(.ConstantDensity))
            End If

            ' The viscosity model is compared as the text produced by BuildData on each side. That
            ' text is also the value written, so it is built only once here.
            Dim ScenarioViscModelDat As String = .ViscosityData.BuildData
            Dim ParentViscModelDat As String = mvarParentSysProps.ViscosityData.BuildData

            If (ScenarioViscModelDat <> ParentViscModelDat) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("Viscosity Model", ScenarioViscModelDat)
            End If

            ' Slurry entries are considered only while SlurryMode() is not NotUsed. Otherwise
            ' neither slurry key is written, even on a full build.
            If (SlurryMode() <> ImpSlurryMode.NotUsed) Then
                If ((.SlurryType <> mvarParentSysProps.SlurryType) Or (DoFullBuild = True)) Then
                    mvarSysPropData.Add("Slurry Type", CDecimalWrite(ToSTR(.SlurryType)))
                End If

                If ((.SlurryCalcMethod <> mvarParentSysProps.SlurryCalcMethod) Or (DoFullBuild = True)) Then
                    mvarSysPropData.Add("Slurry Calc Method", CDecimalWrite(ToSTR(.SlurryCalcMethod)))
                End If
            End If

            If (.ReTransLam <> mvarParentSysProps.ReTransLam) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("ReTransLam", CDecimalWrite(ToSTR(.ReTransLam)))
            End If

            If (.ReTransTurb <> mvarParentSysProps.ReTransTurb) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("ReTransTurb", CDecimalWrite(ToSTR(.ReTransTurb)))
            End If

            If (.KCorrectForNonnewtonian <> mvarParentSysProps.KCorrectForNonnewtonian) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("NonnewtonianCorrect", ToSTR(.KCorrectForNonnewtonian))
            End If

            If (.KCorrectForNonnewtonianMethod <> mvarParentSysProps.KCorrectForNonnewtonianMethod) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("NonnewtonianCorrectMethod", ToSTR(.KCorrectForNonnewtonianMethod))
            End If

            If (.KCorrectForNonnewtonianJctsUsed <> mvarParentSysProps.KCorrectForNonnewtonianJctsUsed) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("NonnewtonianCorrectJctsUsed", ToSTR(.KCorrectForNonnewtonianJctsUsed))
            End If

            If (.UseATKFInTurbulent <> mvarParentSysProps.UseATKFInTurbulent) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("UseATKFInTurbulent", CBooleanWrite(.UseATKFInTurbulent))
            End If

            If (.ATKFMethod <> mvarParentSysProps.ATKFMethod) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("ATKFMethod", ToSTR(.ATKFMethod))
            End If

            If (.KCorrectForNonnewtonianApplied <> mvarParentSysProps.KCorrectForNonnewtonianApplied) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("KCorrectForNonnewtonianApplied", CBooleanWrite(.KCorrectForNonnewtonianApplied))
            End If

            If (.AltLossFactorMethod_DEAD <> mvarParentSysProps.AltLossFactorMethod_DEAD) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("AltLossFactorMethod", ToSTR(.AltLossFactorMethod_DEAD))
            End If

            If (.ChempakPhase <> mvarParentSysProps.ChempakPhase) Or (DoFullBuild = True) Then
                mvarSysPropData.Add("ChempakPhase", ToSTR(.ChempakPhase))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Writes the entries gathered by UpdateCurrentScenarioSysProps under a fluid-data header, as
    ''' one "Key= Value" line per entry. Nothing is written, not even the header, when
    ''' NumSysPropLines is 0.
    ''' </summary>
    Friend Sub WriteScenarioFluids(ByRef StreamWriter As System.IO.StreamWriter, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim HeaderLine As String

        If (NumSysPropLines = 0) Then Exit Sub

        If ScenarioNum = 1 Then
            HeaderLine = "[FLUID DATA]"
        Else
            ' Later scenarios carry their number and name in the header. For example, scenario 3
            ' named "High Flow" gives "[FLUID DATA -- SCENARIO #3 -- High Flow]".
            HeaderLine = "[FLUID DATA -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        ' A blank line separates this section from whatever was written before it.
        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderLine)

        For Each KVP In mvarSysPropData
            StreamWriter.WriteLine(KVP.Key & "= " & KVP.Value)
        Next


    End Sub

    ''' <summary>
    ''' Writes a junction count line followed by each stored junction line as it is, so a reader can
    ''' take the count and then read exactly that many lines.
    ''' </summary>
    Friend Sub WriteScenarioJctData(ByRef StreamWriter As System.IO.StreamWriter)
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        '-- Write Number of Jcts:
        StreamWriter.WriteLine("NumberOfJunctions= " & ToSTR(mvarScenarioJctDataList.Count))

        '-- Write All the Lines -- no sectioning or anything required here:
        For i = 1 To mvarScenarioJctDataList.Count
            ' The list is zero-based while the loop counts from 1, hence i - 1. With 3 lines,
            ' indexes 0, 1 and 2 are written.
            StreamWriter.WriteLine(mvarScenarioJctDataList(i - 1))
        Next

    End Sub

    ''' <summary>
    ''' Writes the transient messages of the latest archive set only, at index mvarNumArchiveSets.
    ''' Each message is written as "junction tag,message" after a "NumberOfMessages=" count. With no
    ''' archive sets, the count line reads 0 and no messages follow.
    ''' </summary>
    Friend Sub WriteScenarioArchiveTransientMessage(ByRef StreamWriter As System.IO.StreamWriter)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        If Not (mvarNumArchiveSets < 1) Then
            '-- Write Number of Messages
            StreamWriter.WriteLine("NumberOfMessages= " & ToSTR(mvarTransientMessageArchiveNumber(mvarNumArchiveSets)))

            '--Write Archive Data:
            For i = 1 To mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
                StreamWriter.WriteLine(ToSTR(mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, i)) & "," & mvarTransientMessageArchive(mvarNumArchiveSets, i))
            Next

        Else
            StreamWriter.WriteLine("NumberOfMessages= " & "0")
        End If

    End Sub

    ''' <summary>
    ''' Writes the number of archive sets, then for each set numbered from 1 its general data,
    ''' special valve change, artificial transient and junction extrapolation lines, each keyed with
    ''' the set number. For example, 2 sets without automated sizing give 1 + 2 × 4 = 9 lines.
    ''' </summary>
    Friend Sub WriteScenarioArchiveInfo(ByRef StreamWriter As System.IO.StreamWriter)

        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        StreamWriter.WriteLine("NumberOfArchiveSets= " & ToSTR(mvarNumArchiveSets))
        For i = 1 To mvarNumArchiveSets
            StreamWriter.WriteLine("GeneralData " & ToSTR(i) & "= " & mvarGeneralDataArchive(i))
            StreamWriter.WriteLine("SpecialValve " & ToSTR(i) & "= " & mvarSpecialValveChange(i))
            StreamWriter.WriteLine("ArtificialTransient " & ToSTR(i) & "= " & mvarArtificialTransientArchive(i))
            StreamWriter.WriteLine("TransientJctExtrapolation " & ToSTR(i) & "= " & mvarTransientJctExtrapolation(i))

            'GenOpt
            If IsAutomatedSizingUsedAny() Then
                ' The GenOpt archive line is added only when IsAutomatedSizingUsedAny() is True,
                ' so a reader has to apply the same condition when counting lines per set.
                StreamWriter.WriteLine("GenOptData " & ToSTR(i) & "= " & mvarGenOptDataArchive(i))
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Writes a count line and then every message-manager archive line from the zero-based list, in
    ''' list order.
    ''' </summary>
    Friend Sub WriteScenarioArchiveMsgMgrLines(ByRef StreamWriter As System.IO.StreamWriter)
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        StreamWriter.WriteLine("NumberOfArchiveMsgMgrLines= " + mvarMsgMgrArchiveLines.Count.ToString())
        For i = 0 To mvarMsgMgrArchiveLines.Count - 1
            StreamWriter.WriteLine(mvarMsgMgrArchiveLines(i))
        Next

    End Sub
    ''' <summary>
    ''' Writes the pipe count, then mvarNumArchivePipes lines for every archive set. The lines are
    ''' grouped by set: all pipes of set 1, then all pipes of set 2. The set count is not repeated
    ''' here, so a reader needs it from the NumberOfArchiveSets line.
    ''' </summary>
    Friend Sub WriteScenarioArchivePipeData(ByRef StreamWriter As System.IO.StreamWriter)

        If EXE_Mode Then On Error Resume Next
        Dim i As Integer, j As Integer

        StreamWriter.WriteLine("NumberOfArchivePipes= " & ToSTR(mvarNumArchivePipes))
        For i = 1 To mvarNumArchiveSets
            For j = 1 To mvarNumArchivePipes
                ' The array is indexed as (pipe, set), so the inner loop walks the pipes within
                ' one set.
                StreamWriter.WriteLine(mvarPipeArchiveData(j, i))
            Next j
        Next i

    End Sub
    ''' <summary>
    ''' Same layout as the pipe archive: a junction count, then each junction's line for set 1,
    ''' followed by each junction's line for the next set, taken from mvarJctArchiveData(junction,
    ''' set).
    ''' </summary>
    Friend Sub WriteScenarioArchiveJctData(ByRef StreamWriter As System.IO.StreamWriter)

        If EXE_Mode Then On Error Resume Next
        Dim i As Integer, j As Integer

        StreamWriter.WriteLine("NumberOfArchiveJcts= " & ToSTR(mvarNumArchiveJcts))
        For i = 1 To mvarNumArchiveSets
            For j = 1 To mvarNumArchiveJcts
                StreamWriter.WriteLine(mvarJctArchiveData(j, i))

            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Writes the output preferences that differ for this scenario as "Key= Value" lines. It
    ''' returns without writing anything when NumOutputLines is 0.
    ''' </summary>
    Friend Sub WriteScenarioOutput(ByRef StreamWriter As System.IO.StreamWriter, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim key As String
        Dim HeaderLine As String

        If NumOutputLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            ' The header for scenario 1 comes from the first database object's section header
            ' lookup, while later scenarios build theirs inline with the number and name.
            HeaderLine = ComponentData.DatabaseObj(1).GetDBSectionHeader(4, False)
        Else
            HeaderLine = "[OUTPUT -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderLine)

        For Each KVP In mvarOutputData
            StreamWriter.WriteLine(KVP.Key & "= " & KVP.Value)
        Next

    End Sub

    ''' <summary>
    ''' Writes the VR control entries under their own section. Unlike the fluid and output sections,
    ''' the separator here is " = " with spaces on both sides.
    ''' </summary>
    Friend Sub WriteScenarioVRControl(ByRef StreamWriter As System.IO.StreamWriter, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim key As String
        Dim HeaderLine As String

        '--- Just Return if No Output Data:
        If NumVRLines = 0 Then Exit Sub

        '--- Do the Output Header Line:
        If ScenarioNum = 1 Then
            HeaderLine = ComponentData.DatabaseObj(1).GetDBSectionHeader(10, False)
        Else
            ' For later scenarios the lookup is called with True, and the scenario suffix and the
            ' closing "]" are appended to the text it returns.
            HeaderLine = ComponentData.DatabaseObj(1).GetDBSectionHeader(10, True) & " -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        '--- Write the Output Header Line:
        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderLine)

        '--- Write the Output Setions:
        For Each key In mvarVRData.Keys
            StreamWriter.WriteLine(key & " = " & mvarVRData.Item(key))
        Next key
    End Sub

    ''' <summary>
    ''' Writes the database connection entries, keyed by name with a " = " separator. Nothing is
    ''' written when NumDBConnectionLines is 0.
    ''' </summary>
    Friend Sub WriteScenarioDBConnects(ByRef StreamWriter As System.IO.StreamWriter, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim key As String
        Dim HeaderLine As String

        If NumDBConnectionLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            HeaderLine = "[DATABASE CONNECTIONS]"
        Else
            HeaderLine = "[DATABASE CONNECTIONS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderLine)

        For Each key In mvarDBConnection.Keys
            StreamWriter.WriteLine(key & " = " & mvarDBConnection.Item(key))
        Next key

    End Sub

    ''' <summary>
    ''' Writes a pipe count line and then each stored pipe line unchanged. The list is zero-based,
    ''' so index i - 1 is written on loop pass i.
    ''' </summary>
    Friend Sub WriteScenarioPipeData(ByRef StreamWriter As System.IO.StreamWriter)
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        '-- Write Number of Pipes:
        StreamWriter.WriteLine("NumberOfPipes= " & ToSTR(mvarScenarioPipeDataList.Count))

        '-- Write All the Lines -- no sectioning or anything required here:
        For i = 1 To mvarScenarioPipeDataList.Count
            StreamWriter.WriteLine(mvarScenarioPipeDataList(i - 1))
        Next

    End Sub

    Private Sub SetJctDeltaDefaults()
    End Sub

    ''' <summary>
    ''' Sets the checklist, access, model and view-state defaults for a new scenario. It is called
    ''' from Class_Initialize_Renamed before mvarSettingsData is cleared.
    ''' </summary>
    Private Sub SetOtherSettingDefaults()

        If EXE_Mode Then On Error Resume Next

        ' The slots set to -1 hold VB's integer value for True, and those set to 0 hold False. The
        ' slots are assigned individually, so their order here does not matter.
        ScenarioChecklist(0) = -1                                   'Valve Schedule Changed?
        ScenarioChecklist(1) = -1                                   'Was manually modified?
        ScenarioChecklist(2) = 0                                    'Art Transient Changed?
        ScenarioChecklist(3) = 0                                    'IC changed
        ScenarioChecklist(8) = 0                                    'Column Options Modified
        ScenarioChecklist(5) = 0                                    'Araray Modified?
        ScenarioChecklist(4) = -1                                   'Retrieve from Archive
        ScenarioChecklist(6) = -1                                   'Retrieve ALL from Archive
        ScenarioChecklist(7) = 0                                    'Interpolation Change
        ScenarioAnalysisType = 3                                    'Standard or RTR or Both? 
        ScenarioGscAccess = 2                                       'GSC Access
        ' The SSL model default depends on SSLEnabled: 2 when it is set, 0 otherwise.
        If SSLEnabled Then
            ScenarioSSLModel = 2
        Else
            ScenarioSSLModel = 0
        End If
        ScenarioCostCalcMode = 0
        ScenarioPFAAccess = 2                                       'PFA Access Safeguard Status
        mvarScenarioOutputFileName = ""                            'Was output file modified?
        ScenarioLastWorkspaceXValue = 0                             'Last X Value
        ScenarioLastWorkspaceYValue = 0                             'Last Y Value
        ScenarioLastZoom = 1                                        'Last Zoom value
        ScenarioBackgroundPicturePath = ""                          'Scenario background picture path
        mvarParentBackgroundPicturePath = ""                        'Parent background picture path

    End Sub

    ''' <summary>
    ''' Writes the settings entries for this scenario. Unlike the other sections, the separator is
    ''' "=" with no surrounding spaces, so a reader of this section must not expect a space.
    ''' </summary>
    Friend Sub WriteScenarioSettings(ByRef StreamWriter As System.IO.StreamWriter, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim key As String
        Dim HeaderLine As String

        If NumSettingsLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            HeaderLine = "[SETTINGS]"
        Else
            HeaderLine = "[SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        StreamWriter.WriteLine()
        StreamWriter.WriteLine(HeaderLine)

        For Each KVP In mvarSettingsData
            StreamWriter.WriteLine(KVP.Key & "=" & KVP.Value)
        Next

    End Sub

    ''' <summary>
    ''' Puts a new scenario into its default state. Each Scenario* structure is loaded with the
    ''' ComponentData defaults, and the matching mvar* collection of entries to write is emptied. A
    ''' fresh scenario therefore writes no overrides until an update routine refills those
    ''' collections.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        If EXE_Mode Then On Error Resume Next

        DisconnectedFlag = False
        ReadOnlyScenarioFlag = 0
        ScenarioTypeFlag = 0
        OutputDisplayOrder = 0
        OutputDisplayColor = System.Drawing.Color.White

        '-- Initialize the Solution Ctrl Prefs -- Just the Hard Coded Defaults Here:
        ComponentData.LoadSolutionCtrlPrefDefaults(mvarScenarioSolutionCtrl, False)
        ' SetOtherSettingDefaults runs before mvarSettingsData is cleared, so any settings entries
        ' left over are discarded and not written.
        SetOtherSettingDefaults()
        mvarSettingsData.Clear()

        '-- Initialize the Sectioning Prefs:
        ComponentData.LoadSectioningDefaults(ScenarioSectioningData)
        mvarSectioningData.Clear()


        '-- Initialize the Transient Control Prefs:
        ComponentData.LoadTransientControlDefaults(ScenarioTransientControlData)
        mvarTransientControlData.Clear()

        '-- Clear Force Sets:
        mvarForceSetData.Clear()
        '-- Initialize PFA Parameter Data
        ComponentData.LoadPFAParameterDefaults(ScenarioPFAParameters)
        mvarPFAParameterData.Clear()

        '-- Initialize the System Properties Prefs:
        ComponentData.LoadSysDataDefaults(ScenarioSysProps)
        mvarSysPropData.Clear()

        '-- Initialize the Output Prefs:
        ComponentData.LoadOutputPrefDefaults(ScenarioOutputData, ComponentData.objtypesEnum.objtypeBoth, True)
        SetJctDeltaDefaults()
        mvarOutputData.Clear()

        ' ResetVRSettings fills ScenarioVRData with its defaults, and mvarVRData is then emptied
        ' so no VR control lines are pending.
        ResetVRSettings(ScenarioVRData)
        mvarVRData.Clear()

        ' New empty DynamicArray objects replace both the parent's force sets and this scenario's
        ' force sets, so nothing from an earlier state carries over.
        mvarParentForceSets = New DynamicArray
        ScenarioForceSets = New DynamicArray
        ClearScenarioJctTagLists()
        ClearScenarioPipeTagLists()
        ClearScenarioJctTagTotals()
        ClearScenarioPipeTagTotals()

        Notes = ""

        '-- Archiving
        mvarNumArchiveSets = 0

        '-- Database
        mvarDBConnection.Clear()

        '-- Set the Data Save Status:
        ScenarioDataSavedFlag = True

        IncludeInBatchFile = False 'Default to false?


        ' A layer preset ID of 0 means the default layers are used.
        ScenarioLayerPresetID = 0 'Just make this blank -> use default

    End Sub

End Class

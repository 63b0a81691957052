' Pipe_Cls members that sit between the solver and the stored pipe inputs. They read archived cost
' results back from a delimited string, reset heat-transfer resistance slots and transient output
' sections, and save or restore the SLROutput_* results as one block. The solver-value members use
' GSCParameter 0 for the design factor, 1 for roughness, 2 for the scaling factor and 3 for the
' HTResistance(3) thickness. TransferXTSAndGSCValuesToSolver writes raw solver fields; the
' DesignFactor and ScalingFactor getters and GetSolverValueInUserUnits read them back with input
' fallbacks. TransferSolverValuesToUser stashes each input in an mvarStored* field before
' overwriting it, so its ResetFlag=True call must follow a False call for the same parameter. The
' design alert members keep two parallel 1-based arrays of set IDs and versions, and the file ends
' with a fitting-loss check and an equivalent-length total.
Imports EGIS.ShapeFileLib
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraEditors

Imports Microsoft.VisualBasic.FileIO
Partial Class Pipe_Cls

    'Unarchive the cost output from the output bytestring and re-set the cost type amounts
    '===============================================================
    Friend Sub UnarchiveCostOutput(ByRef ArchiveString As String)
        '===============================================================
        'NOTE:  Cost type output is always in base units

        If EXE_Mode Then On Error Resume Next

        Dim CostType As Integer
        Dim CostTypeAmount As Single
        Dim NumCostTypeAmounts As Integer
        Dim CostTypeDBDesc As String
        Dim CostBaseYear As Integer
        Dim i As Integer
        ' The read position starts at 1 and is shared by every Get*Data call below, so fields must
        ' be read in exactly the order they were written.
        Dim NextPosition As Integer = 1
        Dim SepType As Integer = 0
        Dim CompNum As Integer

        ' These three header integers are consumed whatever mvarOptimizeFlag is, so the position
        ' is already past them before any branch reads its own data.
        GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
        GetIntegerData(ArchiveString, NextPosition, SepType, CostType, CompNum)
        GetIntegerData(ArchiveString, NextPosition, SepType, CostBaseYear, CompNum)

        ' Flag 0 reads nothing more, and values other than 0, 1, 2 and 5 also read nothing. Flags
        ' 1, 2 and 5 read the same layout: a pipe cost list, then an added-loss cost list. Each
        ' list is a count followed by (integer type, single amount, string description) entries.
        Select Case mvarOptimizeFlag
            Case 0

            Case 2
                ' The count is zeroed before the read so that a read that sets nothing resets the
                ' arrays to zero entries rather than reusing the header count.
                NumCostTypeAmounts = 0
                GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                ' The loop bound is mvarNumCostTypeAmounts rather than the local count, because
                ' the local variable is reused inside the loop to hold each entry's cost type.
                Call ResetCostTypeAmounts(NumCostTypeAmounts, ComponentData.objtypesEnum.objtypePipe)

                For i = 1 To mvarNumCostTypeAmounts

                    ' NumCostTypeAmounts serves here as a scratch integer for this entry's cost
                    ' type, not as a count.
                    GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                    Me.CostType(i) = NumCostTypeAmounts
                    GetSingleData(ArchiveString, NextPosition, SepType, CostTypeAmount, CompNum)
                    Me.CostTypeAmount(i) = CostTypeAmount
                    GetStringData(ArchiveString, NextPosition, SepType, CostTypeDBDesc, CompNum, True)
                    Me.CostTypeDBDesc(i) = CostTypeDBDesc

                Next i

                NumCostTypeAmounts = 0
                GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                ' The added-loss list follows the pipe list directly in the string. For example,
                ' with two pipe entries and one added-loss entry, the data after the header is
                ' 2,(t,a,d),(t,a,d),1,(t,a,d).
                Call ResetCostTypeAmounts(NumCostTypeAmounts, ComponentData.objtypesEnum.objtypeAddLoss)

                For i = 1 To mvarNumAddLossCostTypeAmounts

                    GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                    AddLossCostType(i) = NumCostTypeAmounts
                    GetSingleData(ArchiveString, NextPosition, SepType, CostTypeAmount, CompNum)
                    AddLossCostTypeAmount(i) = CostTypeAmount
                    GetStringData(ArchiveString, NextPosition, SepType, CostTypeDBDesc, CompNum, True)
                    AddLossCostTypeDBDesc(i) = CostTypeDBDesc

                Next i

            ' Flags 1 and 5 read exactly the same sequence as flag 2, so any change to the archive
            ' layout must be made in both branches.
            Case 1, 5
                NumCostTypeAmounts = 0
                GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                Call ResetCostTypeAmounts(NumCostTypeAmounts, ComponentData.objtypesEnum.objtypePipe)

                For i = 1 To mvarNumCostTypeAmounts

                    GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                    Me.CostType(i) = NumCostTypeAmounts
                    GetSingleData(ArchiveString, NextPosition, SepType, CostTypeAmount, CompNum)
                    Me.CostTypeAmount(i) = CostTypeAmount
                    GetStringData(ArchiveString, NextPosition, SepType, CostTypeDBDesc, CompNum, True)
                    Me.CostTypeDBDesc(i) = CostTypeDBDesc

                Next i

                NumCostTypeAmounts = 0
                GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                Call ResetCostTypeAmounts(NumCostTypeAmounts, ComponentData.objtypesEnum.objtypeAddLoss)

                For i = 1 To mvarNumAddLossCostTypeAmounts

                    GetIntegerData(ArchiveString, NextPosition, SepType, NumCostTypeAmounts, CompNum)
                    AddLossCostType(i) = NumCostTypeAmounts
                    GetSingleData(ArchiveString, NextPosition, SepType, CostTypeAmount, CompNum)
                    AddLossCostTypeAmount(i) = CostTypeAmount
                    GetStringData(ArchiveString, NextPosition, SepType, CostTypeDBDesc, CompNum, True)
                    AddLossCostTypeDBDesc(i) = CostTypeDBDesc

                Next i

        End Select

    End Sub

    '   Function to calculate wetted perimeter for rectangular, annular, and trapezoidal cross sections in feet
    '   and ID/diameter for circular pipes. returns perimeter in feet
    '===============================================================
    Friend Function WettedPerimeter(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single
        '===============================================================

        WettedPerimeter = (4 * Area(diaChangeType)) / IDFeet(diaChangeType)


    End Function

    '       Sub to clear heat transfer resistance items in the resistance array (from ClearRow to end)

    '   clear resistance array
    '===============================================================
    Friend Sub ClearHTResistance(Optional ByRef ClearRow As Integer = 0)
        '===============================================================
        Dim i As Integer

        ' ClearRow 0 replaces all six slots (1 to 6). Any other value replaces only that one slot,
        ' so it has to be a valid index into mvarHTResistance.
        If ClearRow = 0 Then 'clear whole array
            For i = 1 To 6

                mvarHTResistance(i) = Nothing

                ' Each slot gets a new instance, so code still holding the previous object keeps
                ' its old values and no longer affects this pipe.
                mvarHTResistance(i) = New HeatTransferResistance()
            Next i

        Else
            mvarHTResistance(ClearRow) = Nothing

            mvarHTResistance(ClearRow) = New HeatTransferResistance()
        End If

    End Sub

    '       Sub to set up the transient output section array
    '=======================================================================
    Friend Sub SetupTransOutSections()
        '=======================================================================
        Dim NumCurrentItems As Integer

        ' Each output type sets the section count, and fixed types also fill
        ' TransientOutputSectionsUser. Section 0 is the inlet and NSections is the outlet; for
        ' example, NSections=10 with System_Inlet_and_Outlet gives count 2 with sections 0 and 10.
        Select Case Me.TransientOutputType
            Case TransientOutputTypeEnum.Interior_Nodes_and_System_Outlet
                ' This type gives one more section than NSections and leaves the user section list
                ' untouched.
                Me.NumTransientOutputSections = Me.NSections + 1
            Case TransientOutputTypeEnum.No_output
                Me.NumTransientOutputSections = 0
            Case TransientOutputTypeEnum.System_Inlet_and_Outlet
                Me.NumTransientOutputSections = 2
                Me.TransientOutputSectionsUser(1) = 0
                Me.TransientOutputSectionsUser(2) = Me.NSections
            Case TransientOutputTypeEnum.System_Inlet
                Me.NumTransientOutputSections = 1
                Me.TransientOutputSectionsUser(1) = 0
            Case TransientOutputTypeEnum.System_Outlet
                Me.NumTransientOutputSections = 1
                Me.TransientOutputSectionsUser(1) = Me.NSections
            Case TransientOutputTypeEnum.Interior_Nodes
                ' User-picked interior nodes allow at most five entries, and the first negative
                ' entry ends the list. Entries 3, 7, -1 give a count of 2; with no negative entry
                ' the count stays 5.
                NumCurrentItems = 5
                Me.NumTransientOutputSections = NumCurrentItems
                For i As Integer = 1 To NumCurrentItems
                    If Me.TransientOutputSectionsUser(i) < 0 Then
                        Me.NumTransientOutputSections = i - 1
                        Exit For
                    End If
                Next i
            ' Any other output type leaves NumTransientOutputSections as it was.
            Case Else
        End Select

    End Sub

    '   Sub to save or restore SSL output variables
    '-------------------------------------------------------------------------------------------------------------------------------
    Friend Sub SaveRestoreSSLOutVariables(ByVal RestoreFlag As Boolean)
        '-------------------------------------------------------------------------------------------------------------------------------

        If RestoreFlag = False Then
            ' RestoreFlag False copies each of the 30 SLROutput_* values into its SaveSLROutput_*
            ' counterpart. A restore issued before any save copies back whatever the save fields
            ' already hold.
            SaveSLROutput_im = SLROutput_im
            SaveSLROutput_jm = SLROutput_jm
            SaveSLROutput_if = SLROutput_if
            SaveSLROutput_fw = SLROutput_fw
            SaveSLROutput_fm = SLROutput_fm
            SaveSLROutput_Sm = SLROutput_Sm
            SaveSLROutput_Sf = SLROutput_Sf
            SaveSLROutput_Ss = SLROutput_Ss
            SaveSLROutput_imif_SmSf = SLROutput_imif_SmSf
            SaveSLROutput_V50 = SLROutput_V50
            SaveSLROutput_Vt50 = SLROutput_Vt50
            SaveSLROutput_Vt85 = SLROutput_Vt85
            SaveSLROutput_M = SLROutput_M
            SaveSLROutput_d50 = SLROutput_d50
            SaveSLROutput_d85 = SLROutput_d85
            SaveSLROutput_Cd50 = SLROutput_Cd50
            SaveSLROutput_Cd85 = SLROutput_Cd85
            SaveSLROutput_Vsm50 = SLROutput_Vsm50
            SaveSLROutput_Vsm85 = SLROutput_Vsm85
            SaveSLROutput_Rew = SLROutput_Rew
            SaveSLROutput_Cvd = SLROutput_Cvd
            SaveSLROutput_ImMin = SLROutput_ImMin
            SaveSLROutput_JmStandard = SLROutput_JmStandard
            SaveSLROutput_VsmNomograph = SLROutput_VsmNomograph
            SaveSLROutput_Vm = SLROutput_Vm
            SaveSLROutput_BetaAngle = SLROutput_BetaAngle
            SaveSLROutput_V1 = SLROutput_V1
            SaveSLROutput_V2 = SLROutput_V2
            SaveSLROutput_C1 = SLROutput_C1
            SaveSLROutput_C2 = SLROutput_C2
        Else
            ' The restore list mirrors the save list field for field, so a result added to one
            ' branch must also be added to the other.
            SLROutput_im = SaveSLROutput_im
            SLROutput_jm = SaveSLROutput_jm
            SLROutput_if = SaveSLROutput_if
            SLROutput_fw = SaveSLROutput_fw
            SLROutput_fm = SaveSLROutput_fm
            SLROutput_Sm = SaveSLROutput_Sm
            SLROutput_Sf = SaveSLROutput_Sf
            SLROutput_Ss = SaveSLROutput_Ss
            SLROutput_imif_SmSf = SaveSLROutput_imif_SmSf
            SLROutput_V50 = SaveSLROutput_V50
            SLROutput_Vt50 = SaveSLROutput_Vt50
            SLROutput_Vt85 = SaveSLROutput_Vt85
            SLROutput_M = SaveSLROutput_M
            SLROutput_d50 = SaveSLROutput_d50
            SLROutput_d85 = SaveSLROutput_d85
            SLROutput_Cd50 = SaveSLROutput_Cd50
            SLROutput_Cd85 = SaveSLROutput_Cd85
            SLROutput_Vsm50 = SaveSLROutput_Vsm50
            SLROutput_Vsm85 = SaveSLROutput_Vsm85
            SLROutput_Rew = SaveSLROutput_Rew
            SLROutput_Cvd = SaveSLROutput_Cvd
            SLROutput_ImMin = SaveSLROutput_ImMin
            SLROutput_JmStandard = SaveSLROutput_JmStandard
            SLROutput_VsmNomograph = SaveSLROutput_VsmNomograph
            SLROutput_Vm = SaveSLROutput_Vm
            SLROutput_BetaAngle = SaveSLROutput_BetaAngle
            SLROutput_V1 = SaveSLROutput_V1
            SLROutput_V2 = SaveSLROutput_V2
            SLROutput_C1 = SaveSLROutput_C1
            SLROutput_C2 = SaveSLROutput_C2

        End If

    End Sub

    'Transfer solver values to user units for display
    '------------------------------------------------
    Friend Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

        Dim DefaultUnits As String = "Unspecified"
        ' Only the All and GSC value types do anything here. GSCParameter picks the design factor
        ' (0), roughness (1), scaling factor (2) or HTResistance(3) thickness (3); any other
        ' number is ignored.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter

                Case 0

                    ' ResetFlag False stashes the current input in mvarStoredDesignFactor and
                    ' replaces the input with the solver's value in user units. ResetFlag True
                    ' copies the stash back.
                    If ResetFlag = False Then
                        mvarStoredDesignFactor = Me.DesignFactor()
                        Me.mvarDesignFactor = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)

                    Else

                        Me.mvarDesignFactor = Me.mvarStoredDesignFactor

                    End If

                Case 1

                    If ResetFlag = False Then

                        ' For each roughness type the input roughness is replaced by the solver's
                        ' result. The eps, epsD and Millimeters types stash mvareps first, while
                        ' DarcyF and HazWill stash RoughnessSelect. mvarSolverRoughness is kept
                        ' equal to the new roughness.
                        Select Case Me.mvarRoughnessType

                            Case RoughnessTypeEnum.Roughness_eps

                                Me.mvarStoredRoughness = Me.mvareps
                                mvareps = Me.epsSolver
                                mvarRoughnessDB = "None"
                                mvarRoughness = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)

                                Me.mvarSolverRoughness = Me.mvarRoughness

                            Case RoughnessTypeEnum.Roughness_epsD

                                Me.mvarStoredRoughness = Me.mvareps
                                Me.mvareps = Me.epsSolver
                                Me.mvarRoughnessDB = "None"
                                ' For epsD the stored roughness is relative, e.g. epsSolver
                                ' 0.00015 ft over IDFeet 0.5 gives 0.0003.
                                Me.mvarRoughness = Me.epsSolver / Me.IDFeet
                                Me.mvarSolverRoughness = Me.mvarRoughness

                            Case RoughnessTypeEnum.Roughness_DarcyF

                                Me.mvarRoughnessDB = "None"
                                Me.mvarStoredRoughness = Me.RoughnessSelect
                                Me.mvarRoughness = Me.RoughnessSelect(diaChangeEnum.diaSolver)
                                Me.mvarSolverRoughness = Me.mvarRoughness

                            Case RoughnessTypeEnum.Roughness_HazWill

                                ' HazWill also stashes the design factor, because
                                ' GetSolverValueInUserUnits for this type overwrites
                                ' DesignFactorSolver.
                                Me.mvarStoredDesignFactor = Me.DesignFactor()
                                Me.mvarRoughnessDB = "None"
                                Me.mvarStoredRoughness = Me.RoughnessSelect()
                                Me.mvarRoughness = Me.RoughnessSelect(diaChangeEnum.diaSolver)
                                Me.mvarSolverRoughness = Me.mvarRoughness

                            Case RoughnessTypeEnum.Roughness_Millimeters

                                Me.mvarStoredRoughness = Me.mvareps
                                mvareps = Me.epsSolver
                                Me.mvarRoughnessDB = "None"
                                ' Millimeters roughness is converted from eps with
                                ' Convert_From_s2_ft5, not with a length conversion.
                                Me.mvarRoughness = Me.epsSolver * Units_Mod.Convert_From_s2_ft5(Me.mvarSolverRoughnessUnits)
                                Me.mvarSolverRoughness = Me.mvarRoughness

                            ' Colebrook and any unlisted roughness type leave the roughness values
                            ' unchanged.
                            Case RoughnessTypeEnum.Roughness_Colebrook ' added for DA7408

                            Case Else


                        End Select

                    Else

                        ' mvareps is restored from the stash for every roughness type before the
                        ' type-specific branch restores its own field.
                        Me.mvareps = Me.mvarStoredRoughness

                        Select Case Me.mvarRoughnessType

                            Case RoughnessTypeEnum.Roughness_eps, RoughnessTypeEnum.Roughness_epsD, RoughnessTypeEnum.Roughness_Millimeters

                                mvareps = Me.mvarStoredRoughness

                            Case RoughnessTypeEnum.Roughness_DarcyF

                                mvarRoughness = Me.mvarStoredRoughness

                            Case RoughnessTypeEnum.Roughness_HazWill

                                Me.mvarRoughness = Me.mvarStoredRoughness

                            Case RoughnessTypeEnum.Roughness_Colebrook

                        End Select

                    End If

                Case 2

                    If ResetFlag = False Then
                        ' The scaling factor follows the same pattern: stash the input, then
                        ' replace it with the solver value, or restore the stash on reset.
                        mvarStoredScalingFactor = Me.ScalingFactor()
                        Me.mvarScalingFactor = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)

                    Else

                        Me.mvarScalingFactor = Me.mvarStoredScalingFactor

                    End If


                Case 3

                    If ResetFlag = False Then
                        ' Only the third heat transfer resistance's thickness is varied, and its
                        ' previous thickness is kept in mvarStoredInsulationThickness.
                        mvarStoredInsulationThickness = Me.HTResistance(3).Thickness
                        Me.HTResistance(3).Thickness = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)

                    Else

                        Me.HTResistance(3).Thickness = Me.mvarStoredInsulationThickness

                    End If

                Case Else

            End Select
        End If
    End Sub

    'Get solver value for item in user units
    '---------------------------------------

    Friend Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        ' ReturnUnits starts empty. XTS, Colebrook and unknown parameters therefore come back with
        ' empty units and the Single default of 0.
        ReturnUnits = ""

        Select Case solverValueType

            Case solverValueTypeEnum.solverValueTypeXTS

            Case solverValueTypeEnum.solverValueTypeGSC

                Select Case GSCParameter

                    Case 0

                        ' A negative solver design factor means there is no solver value, and the
                        ' input factor is used instead. Zero counts as a solver value here,
                        ' whereas the DesignFactor property uses only values above zero.
                        SolverValue = Me.DesignFactorSolver

                        If SolverValue >= 0 Then

                            GetSolverValueInUserUnits = SolverValue

                        Else

                            GetSolverValueInUserUnits = Me.DesignFactor()

                        End If

                        ReturnUnits = "None"


                    Case 1

                        Select Case Me.mvarRoughnessType

                            Case RoughnessTypeEnum.Roughness_eps


                                ' If the roughness units are known, the result is eps at solver
                                ' diameter converted from feet into those units. Otherwise eps is
                                ' returned as-is with units "feet".
                                SolverValue = Me.eps(diaChangeEnum.diaSolver)

                                If SolverValue >= 0 And CommonStrings.UnitsExist(Me.RoughnessUnits) Then    '*\

                                    GetSolverValueInUserUnits = SolverValue * Units_Mod.Convert_From_Feet(Me.RoughnessUnits)
                                    ReturnUnits = Me.RoughnessUnits

                                Else

                                    If CommonStrings.UnitsExist(Me.RoughnessUnits) Then

                                        GetSolverValueInUserUnits = Me.eps(diaChangeEnum.diaSolver) * Units_Mod.Convert_From_Feet(Me.RoughnessUnits)
                                        ReturnUnits = Me.RoughnessUnits

                                    Else

                                        GetSolverValueInUserUnits = Me.eps(diaChangeEnum.diaSolver)
                                        ReturnUnits = "feet"

                                    End If

                                End If

                            Case RoughnessTypeEnum.Roughness_epsD

                                ' The result is relative roughness, epsSolver / IDFeet, falling
                                ' back to eps(diaSolver) when epsSolver is negative. For example,
                                ' 0.0005 / 0.25 gives 0.002.
                                SolverValue = Me.epsSolver

                                If SolverValue >= 0 Then

                                    GetSolverValueInUserUnits = SolverValue / Me.IDFeet

                                    ReturnUnits = "None"

                                Else
                                    GetSolverValueInUserUnits = Me.eps(diaChangeEnum.diaSolver) / Me.IDFeet
                                    ReturnUnits = "None"

                                End If

                            Case RoughnessTypeEnum.Roughness_DarcyF

                                ' A positive solver factor F sets mvarSolverRoughness = (1/F)^0.54
                                ' times the input roughness; F=2 gives about 0.688 times. The
                                ' result then comes from RoughnessSelect at solver diameter.
                                SolverValue = Me.DesignFactorSolver

                                If SolverValue > 0 Then

                                    mvarSolverRoughness = (1 / SolverValue) ^ 0.54 * Me.mvarRoughness
                                    GetSolverValueInUserUnits = Me.RoughnessSelect(diaChangeEnum.diaSolver)

                                Else

                                    GetSolverValueInUserUnits = Me.RoughnessSelect

                                End If

                                ' DesignFactorSolver is replaced by the input design factor here,
                                ' so later reads of the solver factor see that value rather than
                                ' the solver's.
                                DesignFactorSolver = Me.DesignFactor()
                                ReturnUnits = "None"

                            Case RoughnessTypeEnum.Roughness_HazWill

                                ' A positive solver factor scales the roughness linearly, e.g.
                                ' F=1.1 with RoughnessSelect 120 gives 132. DesignFactorSolver is
                                ' then reset to the input factor, as in the DarcyF case.
                                SolverValue = Me.DesignFactorSolver

                                If SolverValue > 0 Then

                                    Me.mvarSolverRoughness = SolverValue * Me.RoughnessSelect
                                    GetSolverValueInUserUnits = Me.RoughnessSelect(diaChangeEnum.diaSolver)

                                Else

                                    GetSolverValueInUserUnits = Me.RoughnessSelect

                                End If

                                DesignFactorSolver = Me.DesignFactor()
                                ReturnUnits = "None"

                            Case RoughnessTypeEnum.Roughness_Millimeters

                                SolverValue = Me.epsSolver

                                ' This test uses > 0 rather than >= 0, so a zero epsSolver takes
                                ' the fallback path through eps(diaSolver). Conversion here uses
                                ' Convert_From_s2_ft5.
                                If SolverValue > 0 And CommonStrings.UnitsExist(Me.RoughnessUnits) Then    '5/2013  \/

                                    GetSolverValueInUserUnits = SolverValue * Units_Mod.Convert_From_s2_ft5(Me.RoughnessUnits)
                                    ReturnUnits = Me.RoughnessUnits

                                Else

                                    If CommonStrings.UnitsExist(Me.RoughnessUnits) Then

                                        GetSolverValueInUserUnits = Me.eps(diaChangeEnum.diaSolver) * Units_Mod.Convert_From_s2_ft5(Me.RoughnessUnits)
                                        ReturnUnits = Me.RoughnessUnits

                                    Else

                                        ' Without units the raw eps is returned labelled "None",
                                        ' not "feet" as in the eps case.
                                        GetSolverValueInUserUnits = Me.eps(diaChangeEnum.diaSolver)
                                        ReturnUnits = "None"

                                    End If

                                End If

                            Case RoughnessTypeEnum.Roughness_Colebrook

                        End Select

                    Case 2

                        ' The solver scaling factor is returned unchanged in "Percent", falling
                        ' back to the input ScalingFactor when it is negative.
                        SolverValue = Me.ScalingFactorSolver

                        If SolverValue >= 0 Then

                            GetSolverValueInUserUnits = SolverValue
                            ReturnUnits = "Percent"

                        Else

                            GetSolverValueInUserUnits = Me.ScalingFactor
                            ReturnUnits = "Percent"

                        End If


                    Case 3

                        ' A non-negative solver thickness is returned with its own
                        ' SolverThicknessUnits. Otherwise the input thickness and ThicknessUnits
                        ' are returned.
                        SolverValue = Me.HTResistance(3).SolverThickness

                        If SolverValue >= 0 Then

                            GetSolverValueInUserUnits = SolverValue
                            ReturnUnits = Me.HTResistance(3).SolverThicknessUnits

                        Else

                            GetSolverValueInUserUnits = Me.HTResistance(3).Thickness
                            ReturnUnits = Me.HTResistance(3).ThicknessUnits

                        End If


                    Case Else

                End Select

            Case Else

        End Select

    End Function

    'Transfer solver XTS/GSC values to internal values
    '-------------------------------------------------
    Friend Sub TransferXTSAndGSCValuesToSolver(ByVal solverValueType As solverValueTypeEnum, Optional ByVal GSCParameter As Integer = 0, Optional ByVal ValueToSet As Single = 1.0!)

        ' Raw solver values go into the *Solver fields that the getters and
        ' GetSolverValueInUserUnits read. ValueToSet defaults to 1.0 when omitted.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then

            Select Case GSCParameter

                Case 0

                    DesignFactorSolver = ValueToSet

                Case 2

                    ScalingFactorSolver = ValueToSet

                Case 1

                    ' For DarcyF and HazWill, roughness is varied through DesignFactorSolver, so
                    ' parameters 0 and 1 write the same field for those types.
                    Select Case RoughnessType()

                        Case RoughnessTypeEnum.Roughness_eps, RoughnessTypeEnum.Roughness_epsD, RoughnessTypeEnum.Roughness_Millimeters

                            epsSolver = ValueToSet

                        Case RoughnessTypeEnum.Roughness_DarcyF, RoughnessTypeEnum.Roughness_HazWill

                            DesignFactorSolver = ValueToSet

                        Case Else

                    End Select

                Case 3

                    ' The thickness is stored only when heat transfer is modeled with one of these
                    ' four models and the third resistance's value at solver diameter is positive;
                    ' otherwise ValueToSet is dropped.
                    If Output_Mod.IsHeatTransferModeled() And (HeatTransferModel = HT.Convection Or HeatTransferModel = HT.Convection_HeatFlux Or HeatTransferModel = HT.Convection_HeatTrace Or HeatTransferModel = HT.BuriedPipe) Then 'Only do this if heat transfer is modeled

                        If HTResistance(3)(diaChangeEnum.diaSolver) > 0 Then

                            HTResistance(3).SolverThickness = ValueToSet

                        End If

                    End If

                Case Else

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Input and inputReduced requests return the input factor, and other diameter types prefer a
    ''' positive solver factor. With input 1.0 and solver 1.2, DesignFactor() is 1.0 and
    ''' DesignFactor(diaSolver) is 1.2. With a solver factor of 0 or -1 both return 1.0, and the
    ''' setter changes only the input.
    ''' </summary>
    Friend Property DesignFactor(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    DesignFactor = mvarDesignFactor
                Case Else
                    If DesignFactorSolver > 0 Then
                        DesignFactor = DesignFactorSolver
                    Else
                        DesignFactor = mvarDesignFactor
                    End If
            End Select
        End Get
        Set(ByVal Value As Single)
            mvarDesignFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' The same rule as DesignFactor applies: the solver scaling factor is used only for non-input
    ''' diameter types and only when it is positive.
    ''' </summary>
    Friend Property ScalingFactor(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    ScalingFactor = mvarScalingFactor
                Case Else
                    If ScalingFactorSolver > 0 Then
                        ScalingFactor = ScalingFactorSolver
                    Else
                        ScalingFactor = mvarScalingFactor
                    End If

            End Select
        End Get
        Set(ByVal Value As Single)
            mvarScalingFactor = Value
        End Set
    End Property

    'Determine if GSC variable type is used
    '--------------------------------------
    Friend Function IsGSCVariableTypeUsed(ByRef GSCVarType As Integer) As Boolean

        ' The result is False for every GSCVarType.
        IsGSCVariableTypeUsed = False

    End Function

    'Update the DA Set Usage
    '-----------------------
    Friend Sub UpdateDesignAlertUsage(ByRef DASetIndex As Integer, ByRef UseDASet As Boolean)

        Dim DASetID As Integer, DAIndex As Integer

        ' DASetIndex indexes the global manager's sets, but this object stores only the set ID.
        DASetID = ComponentData.DesignAlertMgr.DesignAlertSet(DASetIndex).DASetID                'sets DASetID to the DASetID for the current value of DASetIndex
        DAIndex = GetDesignAlertIndexInObject(DASetID)                                            'sets the DAIndex to the index in this object for the design alert in DAset DASetID

        ' An add happens only when the set is absent and a removal only when it is present, so a
        ' repeated call with the same flag leaves the list unchanged. Sets added here get version
        ' 2.
        If UseDASet = True Then                                                                   'if DASet is being added

            If DAIndex = 0 Then AddDesignAlert(DASetID, 2)                                        'if not in object, add DASetId to this object 's list of DAsets

        Else                                                                                      'DASet is being removed

            If DAIndex > 0 Then RemoveDesignAlert(DASetID)                                        'if the DAset is used in this object, remove it

        End If

    End Sub

    'returns the index in the object 's design alert list of the Design Alert with DesignAlertID = DASetID
    '----------------------------------------------------------------------------------------------------
    Friend Function GetDesignAlertIndexInObject(ByVal DASetID As Integer) As Integer

        Dim i As Integer

        ' The search is linear over the 1-based list. Returning 0 means not found, which is why
        ' slot 0 never holds an entry.
        For i = 1 To NumDesignAlerts
            If mvarDesignAlertSetID(i) = DASetID Then Return i
        Next i
        Return 0

    End Function

    'adds design alert set DASetID and version DASetVersion to the design alert list
    '------------------------------------------------------------------------------
    Friend Sub AddDesignAlert(ByVal DASetID As Integer, ByVal DASetVersion As Integer)

        Dim i As Integer

        For i = 1 To NumDesignAlerts
            ' An existing ID ends the call early, so duplicates are never added and an existing
            ' entry's version is not updated.
            If mvarDesignAlertSetID(i) = DASetID Then Exit Sub
        Next i

        NumDesignAlerts = NumDesignAlerts + 1
        ' Both parallel arrays grow together to upper bound NumDesignAlerts, and slot 0 stays
        ' unused.
        ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
        mvarDesignAlertSetID(NumDesignAlerts) = DASetID
        mvarDesignAlertVersion(NumDesignAlerts) = DASetVersion


    End Sub

    'clears all design alert sets
    '---------------------------
    Friend Sub ClearAllDesignAlerts()

        ' ReDim without Preserve discards every entry, leaving each array with only the unused
        ' slot 0.
        NumDesignAlerts = 0
        ReDim mvarDesignAlertSetID(NumDesignAlerts)
        ReDim mvarDesignAlertVersion(NumDesignAlerts)

    End Sub

    'removes the design alert with design alert set ID DASetID from the list of design alerts
    '----------------------------------------------------------------------------------------
    Friend Sub RemoveDesignAlert(ByVal DASetID As Integer)

        Dim i As Integer
        Dim DAIndex As Integer

        DAIndex = GetDesignAlertIndexInObject(DASetID)
        If DAIndex > 0 Then 'remove

            ' Later entries shift down one place in both arrays together so IDs and versions stay
            ' paired. For example, IDs [_,5,8,9] with 8 removed become [_,5,9].
            For i = DAIndex To NumDesignAlerts - 1
                mvarDesignAlertSetID(i) = mvarDesignAlertSetID(i + 1)
                mvarDesignAlertVersion(i) = mvarDesignAlertVersion(i + 1)
            Next i
            NumDesignAlerts = NumDesignAlerts - 1
            ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts), mvarDesignAlertVersion(NumDesignAlerts)

        End If

    End Sub

    '   Function to know if pipe is changing through iteration
    '   NOTE for v.6
    '       used to allow ladder iteration calcs
    '===============================================================
    Private Function PipeHasDynamicLosses() As Boolean
        '===============================================================
        Dim i As Integer
        ' The result is True when any added-loss fitting's manager item has IsDynamicK set.
        Dim Loss As PipeFittingLoss
        Dim IsDynamic As Boolean

        PipeHasDynamicLosses = False         'initialize

        IsDynamic = False

        Loss = Me.AddLossObj
        With Loss

            For i = 1 To .NumAddLosses

                ' Entries whose default value is zero are not fittings, and fittings without a
                ' manager item are skipped.
                If Loss(i) <> 0 Then    'is a fitting

                    If ComponentData.AddLossMgr.AddLossItem(.LossIndex(i)) IsNot Nothing Then

                        If ComponentData.AddLossMgr.AddLossItem(.LossIndex(i)).IsDynamicK = True Then

                            IsDynamic = True

                            ' The first dynamic fitting decides the result, so the loop stops
                            ' there.
                            Exit For

                        End If

                    End If

                End If

            Next i

        End With

        PipeHasDynamicLosses = IsDynamic

    End Function

    'Update the Total pipe equivalent length elements
    '------------------------------------------------
    Friend Function Update_Pipe_EquivLength_Total() As Single


        'Calculate equivalent length
        '---------------------------
        Dim i As Integer
        ' The total is built up in feet across all table slots.
        Dim ReturnSingle As Single = 0
        Dim NumberID As Integer
        Dim EquivLengthFittingType As equivLengthFittingTypeEnum
        Dim IDInches As Single
        Dim _
            KValue As Single,
            EquivLength As Single,
            Tcold As Single
        Dim PipeEquivLengtheps As Single

        ' An ID given in inches is used directly; otherwise it is taken from IDFeet at reduced
        ' solver diameter, e.g. 0.5 ft becomes 6 inches.
        If Me.IDUnits = "inches" Then
            IDInches = Me.ID
        Else
            IDInches = Me.IDFeet(diaChangeEnum.diaSolverReduced) * 12
        End If

        ' DarcyF pipes pass their own roughness to the fitting helpers, and every other type
        ' passes the fixed value 120.
        If mvarRoughnessType = RoughnessTypeEnum.Roughness_DarcyF Then
            PipeEquivLengtheps = mvarRoughness
        Else
            PipeEquivLengtheps = 120     'equiv length roughness here is just feet
        End If

        ' Table slots 0 to 7 map as follows: 1 to 3 are elbows (NumberID 0 to 2), 4 is a tee, 5 to
        ' 7 are valves (NumberID 0 to 2), and 0 is a user-added length. Slots with a quantity of
        ' zero or less add nothing.
        For i = 0 To 7

            If Me.PipeEquivLengthTableQuantities(i) > 0 Then

                If i >= 1 And i <= 3 Then

                    EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeElbow

                    Select Case i
                        Case 1
                            NumberID = 0
                        Case 2
                            NumberID = 1
                        Case 3
                            NumberID = 2
                    End Select
                ElseIf i = 4 Then

                    EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeTee

                    NumberID = 0
                ElseIf i >= 5 And i <= 7 Then

                    EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeValve

                    Select Case i
                        Case 5
                            NumberID = 0
                        Case 6
                            NumberID = 1
                        Case 7
                            NumberID = 2
                    End Select
                Else

                    ' Slot 0 holds a length in EquivLengthUnits rather than a count of fittings.
                    EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeUserAdded

                End If

                If EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeElbow Then

                    ' The helper fills EquivLength for a single fitting, which is then multiplied
                    ' by the quantity; for example, three elbows at 1.6 ft each add 4.8 ft.
                    Call EquivLengthLossTypeValues_Elbows(NumberID, IDInches, KValue, EquivLength, PipeEquivLengtheps)
                    ReturnSingle += EquivLength * Me.PipeEquivLengthTableQuantities(i)

                ElseIf EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeTee Then

                    Call EquivLengthLossTypeValues_Tees(NumberID, IDInches, KValue, EquivLength, PipeEquivLengtheps)
                    ReturnSingle += EquivLength * Me.PipeEquivLengthTableQuantities(i)

                ElseIf EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeValve Then

                    Call EquivLengthLossTypeValues_Valves(NumberID, IDInches, KValue, EquivLength, PipeEquivLengtheps)
                    ReturnSingle += EquivLength * Me.PipeEquivLengthTableQuantities(i)

                ElseIf EquivLengthFittingType = equivLengthFittingTypeEnum.equivLengthFittingTypeUserAdded Then

                    ' The user-added length is converted to feet; for example, 24 with units in
                    ' inches would add 2 ft.
                    ReturnSingle += Me.PipeEquivLengthTableQuantities(i) * Convert_To_Feet(Me.EquivLengthUnits)

                End If

            End If

        Next i

        Update_Pipe_EquivLength_Total = ReturnSingle


    End Function

    '       Sub to initialize first DDID-based component
    '   NOTE for v.5
    '   initialization sub for pipes
    '       calls parent sub to initialize based on base component
    '       re-reads pipefitting and pipe scaling sections for DDID-based pipes
    '===============================================================
    Friend Sub InitializeDDCPipe(ByVal iBasePipe As Integer, Optional ByVal TagIncrement As Integer = 1000000, Optional ByVal XOffset As Integer = 1000, Optional ByVal YOffset As Integer = 1000)
        '===============================================================

    End Sub


End Class

' Copies selected check valve settings from another junction's check valve into this one, and
' keeps a 1-based list of constraint names. CopyJctTypeDataFromGrid walks the rows of a checkbox
' grid in order, maps each checked row's RowData to a group of properties, copies that group from
' the source valve, and then recomputes the base area. Rows run top to bottom, and some groups
' read values that earlier rows may already have overwritten. FindConstraint and RemoveConstraint
' share mvarConstraintName and mvarNumConstraints, with slots 1 through the count in use.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.IO

Partial Class CheckValve
	
    '
    ' User Input Dynamic Performance Data
    '

    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' In EXE mode any runtime error is skipped and execution carries on with the next
        ' statement, so a failing copy leaves that property at its old value rather than aborting
        ' the whole copy.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' RefResult holds the status from AddRawDataReference; zero is treated as a failed load.
        Dim NewGridRow, RefResult, i As Integer
        Dim SaveLoadFlag, LossTypeDoesNotMatch As Boolean
        ' SaveLossType and NewLossType are declared once for the whole loop, so they keep their
        ' values from one transient row to the next.
        Dim SaveLossType As String
        Dim NewLossType As String
        Dim CheckValve As CheckValve

        ' The caller's LoadFlag is saved here and restored just before returning, so this routine
        ' can run inside another load without leaving the flag changed.
        SaveLoadFlag = LoadFlag
        LoadFlag = True

        LossTypeDoesNotMatch = False

        ' The source valve is reached through the source junction; every Case below reads from
        ' this local, not from Me.
        CheckValve = SourceJct.JCheckValve

        ' For each grid row in the destination Junction grid that is marked to copy...
        For NewGridRow = 0 To GEGrid.Rows - 1
            ' Only rows whose checkbox in column 1 is checked are copied, and RowData on that row
            ' holds the jctcheckvalvelistItems value that picks the property group.
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, NewGridRow, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                ' Copy data for each item checked
                Select Case GEGrid.RowData(NewGridRow)
                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistInertiaModel
                        ValveInertiaModel = CheckValve.ValveInertiaModel

                    ' Checking any one of these three rows copies the whole loss group (type,
                    ' units, curve fit, loss value, reference density and raw data file), so the
                    ' three always move together.
                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistLossType, _
                         CheckValve.jctcheckvalvelistItems.jctcheckvalvelistLossValue, _
                         CheckValve.jctcheckvalvelistItems.jctcheckvalvelistRefDensity

                        LossType = CheckValve.LossType
                        PressureType = CheckValve.PressureType
                        FlowType = CheckValve.FlowType
                        PressureUnits = CheckValve.PressureUnits
                        FlowUnits = CheckValve.FlowUnits
                        MaxGraphX = CheckValve.MaxGraphX

                        ' Only constants 0 through NumCurveFitConsts - 1 are copied, so a source
                        ' with zero constants skips the loop and leaves this valve's higher slots
                        ' untouched.
                        CurveFitType = CheckValve.CurveFitType
                        NumCurveFitConsts = CheckValve.NumCurveFitConsts
                        For i = 0 To NumCurveFitConsts - 1
                            mvarCurveFitConstant(i) = CheckValve.CurveFitConstant(i)
                        Next i

                        LossValueUser = CheckValve.LossValueUser
                        ' The reference density settings come from the source only for loss type
                        ' 3. For any other type the density type is reset to NoCorrection and the
                        ' units to "None", while RefDensityUserValue keeps this valve's old value.
                        Select Case LossType
                            Case 3
                                RefDensityType = CheckValve.RefDensityType
                                RefDensityUserValue = CheckValve.RefDensityUserValue
                                RefDensityUserUnits = CheckValve.RefDensityUserUnits
                            Case Else
                                RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
                                RefDensityUserUnits = "None"
                        End Select

                        With JctObj(Me.ParentJctIndex)
                            ' Check if the filename for this Valve is the same filename that is already assigned to the existing junction. If not, remove the
                            ' old reference and add a new reference. Additional reference will then load the raw data into RawDataManager from RAW file, instead of
                            ' taking from hidden table at each transient execution. If the filename is the same (this is the file this Junction Data Editor is designed from),
                            ' then do not remove and re-add but keep the existing reference to prevent un-necessary repeated reading file during same transient.
                            If .RawDataFileName <> SourceJct.RawDataFileName Then   ' If file names do not match
                                ' If the source has no raw data file name, the old reference is
                                ' still removed, and this junction takes the empty name without
                                ' adding any new reference.
                                If Not EmptyString(.RawDataFileName) Then   ' If old filename exist...
                                    ' ... then remove reference to associated raw data file in RawDataManager.
                                    ComponentData.RawDataManager.RemoveRawDataReference(.RawDataFileName, .Number, ComponentData.ScenarioMgr.CurrentNumber)
                                End If

                                ' Set filename for new Valve
                                .RawDataFileName = SourceJct.RawDataFileName
                                ' Add reference to associated raw data file in RawDataManager.
                                If Not EmptyString(.RawDataFileName) Then
                                    ' The reference is keyed by junction number and current
                                    ' scenario number, the same pair used when removing it, so add
                                    ' and remove calls must keep matching arguments.
                                    RefResult = ComponentData.RawDataManager.AddRawDataReference(.RawDataFileName, .Number, ComponentData.ScenarioMgr.CurrentNumber, 1)
                                    If RefResult = 0 Then  ' If file did not load successfully, clear Name.
                                        .RawDataFileName = "None"
                                    End If
                                End If
                            End If
                        End With

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistBaseArea
                        BaseAreaType = CheckValve.BaseAreaType
                        BaseAreaValue = CheckValve.BaseAreaValue
                        BaseAreaUnits = CheckValve.BaseAreaUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistLossMultipliers
                        ' The existing multipliers are cleared first so that none of this valve's
                        ' old entries survive next to the copied ones. The diameter unit factor is
                        ' then recomputed to match the copied data.
                        ClearAllLossMultipliers(False)
                        mvarLossMultipliers.CopyMeFrom(CheckValve.LossMultipliers)
                        SetLossMultDiamUnitFactor()

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCdA
                        RestrictedArea = CheckValve.RestrictedArea
                        ' The units string is trimmed on copy, so padded source units are stored
                        ' without surrounding spaces.
                        RestrictedAreaUnits = CheckValve.RestrictedAreaUnits.Trim

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDeltaPressure
                        DeltaPressureType = CheckValve.DeltaPressureType
                        DeltaPressure = CheckValve.DeltaPressure
                        DeltaPressureUnits = CheckValve.DeltaPressureUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistFD
                        FD = CheckValve.FD

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistFL
                        FL = CheckValve.FL

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistID
                        ID = CheckValve.ID
                        IDUnits = CheckValve.IDUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistOptFlag
                        OptimizeFlag = CheckValve.OptimizeFlag

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistTransientSpecialCondition
                        TransientSpecialCondition = CheckValve.TransientSpecialCondition

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistOpenTransientData

                        ' Open transient data (index 0) is skipped only when the loss types differ
                        ' and the source Y units are not "Percent"; percent data is copied
                        ' whatever the loss type. LossType here is this valve's current value, so
                        ' if a loss group row was checked above this one, LossType already equals
                        ' the source's type and the data is always copied.
                        If Not (LossType = CheckValve.LossType) And CheckValve.TransientData(0).YUnits(1) <> "Percent" Then
                            ' Check to see if new valve has the same Loss Type as original valve.  If not,
                            ' issue a warning to the user and do not copy old transient loss vs time data to new file.
                            '
                            If LossType = 0 Then
                                ' Only loss types 0, 7 and 1 get a display name. For any other
                                ' type the name keeps whatever an earlier row left in it, or is
                                ' empty on first use, and the message then shows that.
                                SaveLossType = "Cv Constant"
                            ElseIf LossType = 7 Then
                                SaveLossType = "Kv Constant"
                            ElseIf LossType = 1 Then
                                SaveLossType = "K Constant"
                            End If
                            If CheckValve.LossType = 0 Then
                                NewLossType = "Cv Constant"
                            ElseIf CheckValve.LossType = 7 Then
                                NewLossType = "Kv Constant"
                            ElseIf CheckValve.LossType = 1 Then
                                NewLossType = "K Constant"
                            End If

                            ' Example: this valve is Cv (0), the source is K (1) and the units are
                            ' not Percent. The junction's error list gets "New Valve transient
                            ' Loss Model (K Constant) does not match original Valve Loss Model (Cv
                            ' Constant)." plus two hint lines, and the function will return True.
                            JctObj(Me.ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " - New Valve transient Loss Model (" & NewLossType & ") does not match original Valve Loss Model (" & SaveLossType & ").")
                            JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- Set the transient Loss Model for J" & ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                            JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " Loss Model.")
                            LossTypeDoesNotMatch = True
                        Else
                            ' On the copy path the old open transient data is cleared before
                            ' copying, and PctDependentValues is taken from the source along with
                            ' it.
                            ClearAllTransientData(0, False)
                            Me.TransientData(0).CopyMeFrom(CheckValve.TransientData(0))
                            PctDependentValues = CheckValve.PctDependentValues
                        End If
                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCloseTransientData

                        ' Same rule as the open data, applied to the close transient data at index
                        ' 1. Either row, or both, can set the mismatch result, and each mismatch
                        ' adds its own three messages.
                        If Not (LossType = CheckValve.LossType) And CheckValve.TransientData(1).YUnits(1) <> "Percent" Then
                            ' Check to see if new valve has the same Loss Type as original valve.  If not,
                            ' issue a warning to the user and do not copy old transient loss vs time data to new file.
                            '
                            If LossType = 0 Then
                                SaveLossType = "Cv Constant"
                            ElseIf LossType = 7 Then
                                SaveLossType = "Kv Constant"
                            ElseIf LossType = 1 Then
                                SaveLossType = "K Constant"
                            End If
                            If CheckValve.LossType = 0 Then
                                NewLossType = "Cv Constant"
                            ElseIf CheckValve.LossType = 7 Then
                                NewLossType = "Kv Constant"
                            ElseIf CheckValve.LossType = 1 Then
                                NewLossType = "K Constant"
                            End If

                            JctObj(Me.ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " - New Valve transient Loss Model (" & NewLossType & ") does not match original Valve Loss Model (" & SaveLossType & ").")
                            JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- Set the transient Loss Model for J" & ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                            JctObj(Me.ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & ToSTR(GlobalDeclarations.JctObj(Me.ParentJctIndex).Number) & " Loss Model.")
                            LossTypeDoesNotMatch = True
                        Else
                            ' Index 1 is cleared and copied separately from index 0, so copying
                            ' close data leaves the open data as it was.
                            ClearAllTransientData(1, False)
                            Me.TransientData(1).CopyMeFrom(CheckValve.TransientData(1))
                            PctDependentValues = CheckValve.PctDependentValues
                        End If
                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCloseVelocity
                        CloseVelocity = CheckValve.CloseVelocity
                        CloseVelocityUnits = CheckValve.CloseVelocityUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistAllowOpen
                        AllowOpenInTransient = CheckValve.AllowOpenInTransient

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDynamicPerfDataType
                        PerformanceDataType = CheckValve.PerformanceDataType

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDynamicMinVelocity
                        MinFullOpenVelocityUser = CheckValve.MinFullOpenVelocityUser
                        MinFullOpenVelocityUserUnits = CheckValve.MinFullOpenVelocityUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDynamicPerfCalcInterval
                        DecelWindowSize = CheckValve.DecelWindowSize

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDynamicPerfDataSource
                        DynamicPerformanceDataSource = CheckValve.DynamicPerformanceDataSource

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistUserDynamicPerfData
                        DecelCurveFitType = CheckValve.DecelCurveFitType

                        DecelNumCurveFitConsts = CheckValve.DecelNumCurveFitConsts
                        ' The deceleration curve fit follows the same rule as the loss curve fit:
                        ' only the source's constant count is copied, and slots above it keep
                        ' their old values.
                        For i = 0 To DecelNumCurveFitConsts - 1
                            DecelCurveFitConstant(i) = CheckValve.DecelCurveFitConstant(i)
                        Next i

                        DecelMaxGraphX = CheckValve.DecelMaxGraphX

                        ' The user deceleration raw data is copied as a whole object, separate
                        ' from the curve fit constants above.
                        DecelUserRawData.CopyMeFrom(CheckValve.DecelUserRawData)

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDistanceToCG
                        LengthToCGUser = CheckValve.LengthToCGUser
                        LengthToCGUserUnits = CheckValve.LengthToCGUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDiskArea
                        DiskAreaUser = CheckValve.DiskAreaUser
                        DiskAreaUserUnits = CheckValve.DiskAreaUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDiskWeight
                        DiskWeightUser = CheckValve.DiskWeightUser
                        DiskWeightUserUnits = CheckValve.DiskWeightUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDiskInertia
                        DiskInertiaUser = CheckValve.DiskInertiaUser
                        DiskInertiaUserUnits = CheckValve.DiskInertiaUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveDisplacedFluidMass
                        ' The displaced fluid mass row and its _Trans counterpart further down
                        ' write the same three properties, so checking either one gives the same
                        ' result.
                        FluidMassType = CheckValve.FluidMassType
                        FluidMassUser = CheckValve.FluidMassUser
                        FluidMassUserUnits = CheckValve.FluidMassUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCWDistanceToCG
                        LeverCGLocationUser = CheckValve.LeverCGLocationUser
                        LeverCGLocationUserUnits = CheckValve.LeverCGLocationUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCWTotalWeight
                        LeverTotalWeightUser = CheckValve.LeverTotalWeightUser
                        LeverTotalWeightUserUnits = CheckValve.LeverTotalWeightUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCWTotalInertia
                        LeverTotalInertiaUser = CheckValve.LeverTotalInertiaUser
                        LeverTotalInertiaUserUnits = CheckValve.LeverTotalInertiaUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistCWLeverAngle
                        LeverAngle = CheckValve.LeverAngle

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistFullOpenAngle
                        ThetaMin = CheckValve.ThetaMin

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistFullClosedAngle
                        ThetaMax = CheckValve.ThetaMax

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveCvVsTheta
                        ' The loss-versus-angle table is copied as a whole object into this
                        ' valve's own table.
                        ValveLossVsTheta.CopyMeFrom(CheckValve.ValveLossVsTheta)

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistSpringConstant
                        SpringConstantUser = CheckValve.SpringConstantUser
                        SpringConstantUserUnits = CheckValve.SpringConstantUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveClosedSpringTorque
                        ValveClosedTorqueUser = CheckValve.ValveClosedTorqueUser
                        ValveClosedTorqueUserUnits = CheckValve.ValveClosedTorqueUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveOrientation
                        ValveOrientationType = CheckValve.ValveOrientationType
                        ValveOrientationAngle = CheckValve.ValveOrientationAngle

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistMaxTravelLength
                        MaxTravelLengthUser = CheckValve.MaxTravelLengthUser
                        MaxTravelLengthUserUnits = CheckValve.MaxTravelLengthUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDiskArea_Trans
                        DiskAreaUser_Trans = CheckValve.DiskAreaUser_Trans
                        DiskAreaUserUnits_Trans = CheckValve.DiskAreaUserUnits_Trans

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistDiskWeight_Trans
                        DiskWeightUser_Trans = CheckValve.DiskWeightUser_Trans
                        DiskWeightUserUnits_Trans = CheckValve.DiskWeightUserUnits_Trans

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveDisplacedFluidMass_Trans
                        ' Same fields as the displaced fluid mass row above; there are no separate
                        ' _Trans fluid mass properties.
                        FluidMassType = CheckValve.FluidMassType
                        FluidMassUser = CheckValve.FluidMassUser
                        FluidMassUserUnits = CheckValve.FluidMassUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveCvVsLength
                        ' The loss-versus-travel table is copied as a whole object into this
                        ' valve's own table.
                        ValveLossVsTranslation.CopyMeFrom(CheckValve.ValveLossVsTranslation)

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistSpringConstant_Trans
                        SpringConstantUser_Trans = CheckValve.SpringConstantUser_Trans
                        SpringConstantUserUnits_Trans = CheckValve.SpringConstantUserUnits_Trans

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveClosedSpringForce
                        ValveClosedForceUser = CheckValve.ValveClosedForceUser
                        ValveClosedForceUserUnits = CheckValve.ValveClosedForceUserUnits

                    Case CheckValve.jctcheckvalvelistItems.jctcheckvalvelistValveOrientation_Trans
                        ' Unlike the ValveOrientation row, this row copies only the angle, so
                        ' ValveOrientationType stays as it was.
                        ValveOrientationAngle = CheckValve.ValveOrientationAngle

                End Select
            End If
        Next NewGridRow
        ' This only drops the local reference; the source junction's valve object is not changed.
        CheckValve = Nothing

        ' LoadFlag is forced to False for the base area calculation whatever the caller had set,
        ' and the saved value is restored afterwards.
        LoadFlag = False

        ' Calculate Base Area for receiver object - since for some cases it depends on the LossValue data
        CalcBaseArea()

        ' Restoring the caller's flag must come after CalcBaseArea, which runs with the flag
        ' cleared.
        LoadFlag = SaveLoadFlag

        ' Returns True when at least one checked transient row was skipped because of a loss type
        ' mismatch, and False otherwise, including when no rows were checked.
        CopyJctTypeDataFromGrid = LossTypeDoesNotMatch

    End Function

    ''' <summary>
    ''' Searches slots 1 through mvarNumConstraints for an exact string match and stops at the first
    ''' hit, so with duplicate names the lowest index is returned. On no match the function returns
    ''' False and ConstraintIndex keeps the caller's value.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer

        FindConstraint = False
        ' Slot 0 is never searched; the list is 1-based, and a count of zero skips the loop.
        For i = 1 To mvarNumConstraints
            If mvarConstraintName(i) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = i
                Exit For
            End If
        Next i

    End Function

    ''' <summary>
    ''' Removes by index, shifting later names down one slot, clearing the freed slot, decreasing
    ''' the count and shrinking the array. ConstraintName is not read, so the index must already be
    ''' correct, for example from FindConstraint.
    ''' </summary>
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer

        ' Example with three names, removing index 1: slot 1 takes slot 2, slot 2 takes slot 3,
        ' and the loop exits with i = 3. When the index is the last one the loop is skipped and i
        ' stays 0.
        If ConstraintIndex < mvarNumConstraints Then
            For i = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(i) = mvarConstraintName(i + 1)
            Next i
        End If
        ' After a shift, i is the old count, so the last slot, now a duplicate, is cleared. When
        ' no shift happened, i is 0 and slot 0, which lookups never read, is cleared instead.
        mvarConstraintName(i) = ""

        mvarNumConstraints = mvarNumConstraints - 1

        ' Preserve keeps slots 0 through the new count and drops the last slot, which the previous
        ' steps either emptied or removed.
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
    End Function

End Class

' Checks that a relief valve's required inputs are present and valid, passes its loss value
' between the solver and the user's storage, and formats its transient data as text.
' JctPropertiesOK appends one entry per required property to mvarPropDefString and
' mvarPropDefStatus, using mvarNumPropDefs as the running index; status 1 means valid and 0 means
' missing or invalid. It never resets that counter, so its entries are appended after any already
' present. TransferXTSAndGSCValuesToSolver stores the loss value in mvarSolverLossValue,
' GetSolverValueInUserUnits reads it back, and TransferSolverValuesToUser copies it into
' LossValueUser or restores the value saved before that copy.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports NationalInstruments.Analysis.Math
Imports System.Windows.Forms
Imports System.Xml.Schema
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text

Partial Friend Class ReliefValve
	'properties corresponding to valve physical properties

    'Percent rate data
    'User maximum rate data

    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        ' VariableCvKvOK fills this ByRef, and the text becomes the loss entry's label when that
        ' check fails.
        Dim ReturnString As String
        Dim OK As Boolean = True
        Const PropDefCrackPressure As String = "Set Pressure"
        Const PropDefBackPressure As String = "Exit Pressure"
        Const PropDefBlowdownPressure As String = "Blowdown Pressure"
        Const PropDefOverpressure As String = "Overpressure"
        Const PropDefFullVsLoss As String = "Full Open Loss Value"
        Const PropDefLossValue As String = "Loss Value"
        Const PropDefRefDens As String = "Reference Density"
        Const PropDefBaseArea As String = "Base Area"
        Const PropDefOpenTransient As String = "Opening Transient"
        Const PropDefCloseTransient As String = "Closing Transient"
        Const PropDefMaxRate As String = "Maximum Opening Rate Data"
        Const PropDefMaxRateClosing As String = "Maximum Closing Rate Data"
        Const PropDefRemoteHigh As String = "Remote Sensing High Pressure Setpoint"
        Const PropDefRemoteLow As String = "Remote Sensing Low Pressure Setpoint"

        ' Valve type 1 needs set and blowdown pressures, and types 2 and 3 also need exit
        ' pressure; any other type adds no pressure entries here. With remote sensing on, the set
        ' pressure entry is skipped and the remote setpoints are checked near the end instead.
        Select Case ValveType
            Case 1
                If Not UseRemoteSensing Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = PropDefCrackPressure
                    If Not CommonStrings.UnitsExist(CrackPressureUnits) Then
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = PropDefBlowdownPressure
                If Not CommonStrings.UnitsExist(BlowdownPressureUnits) Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            Case 2, 3
                If Not UseRemoteSensing Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = PropDefCrackPressure
                    If Not CommonStrings.UnitsExist(CrackPressureUnits) Then
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = PropDefBlowdownPressure
                If Not CommonStrings.UnitsExist(BlowdownPressureUnits) Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = PropDefBackPressure
                If Not CommonStrings.UnitsExist(BackPressureUnits) Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
        End Select

        ' Overpressure is needed if either the opening or the closing type is 2, the same type
        ' that enables the maximum rate data checks further down.
        If OpeningType = 2 Or ClosingType = 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefOverpressure
            If Not CommonStrings.UnitsExist(OverPressureUnits) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'Loss
        mvarNumPropDefs = mvarNumPropDefs + 1
        ' The loss entry is added once for every valve; some cases below relabel it. Loss types
        ' not listed in the Select write no status here and leave OK unchanged.
        mvarPropDefString(mvarNumPropDefs) = PropDefLossValue
        Select Case LossType
            ' Types 0 and 7 need a strictly positive value, while type 1 below accepts zero: a
            ' value of 0 fails for type 0 but passes for type 1.
            Case 0, 7
                If mvarUserLossValue <= 0.0# Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            Case 1
                If mvarUserLossValue < 0.0# Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            Case 2, 3
                Dim HasData As Boolean = False
                ' Curve fit type 2 reads a raw data set named by the parent junction; it must be
                ' found (index above 0) and hold at least two points. Otherwise any nonzero
                ' constant among the first NumCurveFitConsts counts as data, so all zeros fail.
                If CurveFitType = 2 Then
                    Dim index As Integer = ComponentData.RawDataManager.GetDataSetIndex(Parent.RawDataFileName)
                    If index > 0 Then
                        If ComponentData.RawDataManager(index).NumDataPoints > 1 Then
                            HasData = True
                        End If
                    End If
                Else
                    For i As Integer = 0 To NumCurveFitConsts - 1
                        If mvarCurveFitConstant(i) <> 0.0# Then
                            HasData = True
                            Exit For
                        End If
                    Next i
                End If
                If Not HasData Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            ' Data type 0 means a single full-open value that must be positive; any other data
            ' type is checked by VariableCvKvOK, whose message replaces the label on failure.
            Case 5
                If VariableDataType = 0 Then
                    mvarPropDefString(mvarNumPropDefs) = PropDefFullVsLoss
                    If mvarUserLossValue <= 0.0# Then
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                Else
                    If Not VariableCvKvOK(Parent, ReturnString) Then
                        mvarPropDefString(mvarNumPropDefs) = ReturnString
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
            ' Same checks as loss type 5.
            Case 8
                If VariableDataType = 0 Then
                    mvarPropDefString(mvarNumPropDefs) = PropDefFullVsLoss
                    If mvarUserLossValue <= 0.0# Then
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                Else
                    If Not VariableCvKvOK(Parent, ReturnString) Then
                        mvarPropDefString(mvarNumPropDefs) = ReturnString
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
            ' The only loss type that adds two entries: a discharge coefficient that may be zero,
            ' and an effective orifice area that must be positive.
            Case 12
                mvarPropDefString(mvarNumPropDefs) = "Discharge Coefficient"
                If mvarUserLossValue < 0.0# Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Effective Orifice Area"
                If FlowArea <= 0.0# Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
        End Select

        ' Reference density is only checked for loss type 3. No correction and water at STP always
        ' pass; a user-specified density needs a positive value and known units.
        If LossType = 3 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefRefDens
            Select Case RefDensityType
                Case GlobalDeclarations.refdensityEnum.NoCorrection    'No Correction
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                Case GlobalDeclarations.refdensityEnum.WaterAtSTP
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                Case GlobalDeclarations.refdensityEnum.UserSpecified
                    If RefDensityUserValue <= 0.0# Or Not CommonStrings.UnitsExist(RefDensityUserUnits) Then
                        OK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
            End Select

        End If

        ' Base area types 2 and 3 need a positive value and known units.
        If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefBaseArea
            If mvarBaseAreaValue <= 0.0# Or Not CommonStrings.UnitsExist(mvarBaseAreaUnits) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Opening type 1 needs dependent data in column 1 of transient set 0; closing type 1 below
        ' uses set 1.
        If OpeningType = 1 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefOpenTransient
            If Not TransientData(0).YDataExists(1) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If ClosingType = 1 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefCloseTransient
            If Not TransientData(1).YDataExists(1) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'check rate data
        Dim OKPct As Boolean = True
        Dim OKOpenRate As Boolean = True
        Dim OKCloseRate As Boolean = True

        ' The percent check runs over points 1 to NumberofRateDataPoints - 1, while the rate
        ' checks below run over 1 to NumberofRateDataPoints. With 3 points, percents 1 and 2 and
        ' rates 1, 2 and 3 are checked. OKPct only affects the result through the rate entries.
        For i As Integer = 1 To NumberofRateDataPoints - 1
            If ToRatePercent(i) <= 0.0# Then
                OKPct = False
            End If
        Next i

        ' VB And evaluates both sides. The entry is added only when the opening type is 2 and the
        ' opening rate is applied, and it fails if any percent or any opening rate is zero or
        ' below.
        If OpeningType = 2 And ApplyOpeningRate Then
            For i As Integer = 1 To NumberofRateDataPoints
                If MaxUserOpeningRate(i) <= 0.0# Then
                    OKOpenRate = False
                End If
            Next i

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefMaxRate
            If Not OKPct Or Not OKOpenRate Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Closing rates share the same OKPct result, so a bad percent point fails both rate
        ' entries when both are active.
        If ClosingType = 2 And ApplyClosingRate Then
            For i As Integer = 1 To NumberofRateDataPoints
                If MaxUserClosingRate(i) <= 0.0# Then
                    OKCloseRate = False
                End If
            Next i

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefMaxRateClosing
            If Not OKPct Or Not OKCloseRate Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The high setpoint must be positive. The low setpoint is only required when surge
        ' anticipation is also on.
        If UseRemoteSensing Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = PropDefRemoteHigh
            If RemoteSetpointHigh <= 0.0# Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            If UseSurgeAnticipation Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = PropDefRemoteLow
                If RemoteSetpointLow <= 0.0# Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If

        ' False if any check above set a status to 0, even though every entry was still recorded.
        Return OK
    End Function

    ''' <summary>
    ''' Only GSC parameter 0 is handled. A normal call saves LossValueUser in
    ''' mvarStoredLossValueUser before overwriting it, and a ResetFlag call restores it. With user
    ''' value 5 and solver value 3, LossValueUser becomes 3 and then 5 again after reset. Two normal
    ''' calls in a row leave 3 as the saved value.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        'Transfers solver results from last solver time step into user storage locations (LossValueUser)

        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then 'transfer GSC variables
            Select Case GSCParameter
                Case 0 'Loss value
                    If Not ResetFlag Then
                        mvarStoredLossValueUser = LossValueUser
                        ' This returns mvarSolverLossValue unchanged, so the user value receives
                        ' the solver value as is.
                        LossValueUser = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "")
                    Else
                        LossValueUser = mvarStoredLossValueUser
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only the loss value (parameter 0) is stored, and both the All and the GSC value types reach
    ''' it. Other parameters are ignored.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0.0#)
        If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then 'transfer GSC variables
            Select Case GSCParameter
                Case 0 'loss value
                    mvarSolverLossValue = ValueToSet
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only solverValueTypeGSC with parameter 0 yields a value. Other inputs, including
    ''' solverValueTypeAll, return the default 0 with ReturnUnits left empty. A passed SolverValue
    ''' is overwritten with mvarSolverLossValue, and no unit conversion happens here.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0.0#) As Single
        ' Set "SolverValue" if you want to convert solver value in SolverValue to user units
        ' Do not set "SolverValue" if you want to convert solver values currently in the component to user units
        ReturnUnits = ""
        Select Case solverValueType
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case 0
                        SolverValue = mvarSolverLossValue
                        GetSolverValueInUserUnits = mvarSolverLossValue
                        ReturnUnits = "None"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns an empty string unless the dependent data in column 1 varies in the opening or the
    ''' closing transient set.
    ''' </summary>
    Public Function GetTransientTextData() As String

    Dim sb As New StringBuilder ' StringBuilder is more efficient than & for concatenating strings
    Dim TransientIndex As Integer
    Dim PointIndex As Integer

    If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
        ' The header line starts with the parent junction's number and name, looked up through
        ' ParentJctIndex.
        sb.Append(GlobalDeclarations.JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")

        If TransientSpecialCondition = 1 Then
            sb.Append(vbCrLf).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
        End If

        If PctDependentValues = 1 Then
            sb.Append(vbCrLf).Append(vbTab).Append("Dependent values are a percent of steady-state values")
        End If

        ' Index 0 is the opening transient and index 1 the closing one; each is listed only if its
        ' own data varies.
        For TransientIndex = 0 To 1
            If mvarTransientData(TransientIndex).YDataVaries(1) Then
                If TransientIndex = 0 Then
                    sb.Append(vbCrLf).Append(vbTab).Append("Opening Transient")
                Else
                    ' Adds a blank line between the two sections, only when the opening section
                    ' was printed.
                    If mvarTransientData(0).YDataVaries(1) Then sb.Append(vbCrLf) 'blank line
                    sb.Append(vbCrLf).Append(vbTab).Append("Closing Transient")
                End If

                ' A column heading is written only for loss types 0 (Cv), 7 (Kv) and 1 (K); other
                ' loss types list their points without a heading.
                Select Case LossType
                    Case 0
                        sb.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Cv")
                    Case 7
                        sb.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Kv")
                    Case 1
                        sb.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("K")
                End Select

                ' Points are indexed from 1. Each row is tab-indented, with time and column 1's
                ' value formatted by CommonStrings.ToSTR.
                For PointIndex = 1 To mvarTransientData(TransientIndex).NumDataPoints
                    sb.Append(vbCrLf).Append(vbTab).Append(CommonStrings.ToSTR(mvarTransientData(TransientIndex).XValue(PointIndex))).Append(vbTab).Append(CommonStrings.ToSTR(mvarTransientData(TransientIndex).YValue(PointIndex, 1)))
                Next PointIndex
            End If
        Next TransientIndex
    End If

    ' Sections are joined with vbCrLf and never end with a trailing newline.
    Return sb.ToString

    End Function
End Class

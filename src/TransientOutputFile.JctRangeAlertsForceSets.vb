' Reads and writes parts of a transient simulation output file, which is either a binary file read
' by record number or an ASCII file with one value per line, as ASCIIFile selects. One routine
' builds a time series for a junction result. It finds the records of the pipe sections on each
' side of the junction, reads one inflow-side and one outflow-side value per sampled time step,
' and combines them with pipe inputs, elevations and ambient pressure. Design alert status and
' force set statistics are written as consecutive records from the current file position. They are
' read back from StartingDesignAlertRecord and StartingForceSetMaxMinRecord, so write order and
' read order must match. The readers can open the file themselves and discard any exception,
' keeping whatever was read before it.
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices.RuntimeInformation
Imports System.Runtime.InteropServices
Imports DevExpress.Utils.Drawing.Helpers
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraSpreadsheet.Model
Partial Friend Class TransientOutputFile

#Region "Range File Set Reading Routines"
    '---------------------------------------------------------------------------------
    '   This function gets a range of values for a parameter from the trans output file
    ' including the pipes intended to be able to view a range data set by choosing pipe
    ' section viewing, and choosing to view pipes adjacent to a junction
    '---------------------------------------------------------------------------------
    Friend Sub GetRangeJctWHValuesFromPipes(ByVal Param As transJctOutEnum, ByVal JctTag As Integer, ByRef NumPoints As Long,
                                            ByRef RangeValues() As Single,
                                            ByVal StartTimeStep As Long, ByVal factor As Single,
                                            ByVal Units As String, ByVal ReturnInBaseUnits As Boolean,
                                            Optional ByRef ReturnXValues As Boolean = False, Optional ByRef RangeX() As Single = Nothing)

        ' Results go into RangeValues(1..NumPoints), so RangeValues, and RangeX when ReturnXValues
        ' is True, need an upper bound of at least NumPoints; index 0 is never touched. Within the
        ' loop SingleHead holds the value read on the inflow side and SingleFlow the value read on
        ' the outflow side, whatever quantity that is. SingleDP and SingleDH hold the second value
        ' read for static pressure on each side.
        Dim JctIndex, UpPipeIndex, DownPipeIndex As Integer
        Dim UpPipeSecNum, DownPipeSecNum As Long
        Dim UpPipeTag, DownPipeTag As Integer
        Dim UpPipeSecIndex, DnPipeSecIndex As Long
        Dim SingleHead As Single, SingleFlow As Single, SingleDH, SingleDP As Single
        Dim PAmbientUp, PAmbientDn As Single
        Dim DelZ As Single, UpPipeArea, DnPipeArea As Single
        Dim GasAccumFlowOutLast As Single, DiffVel As Single
        Dim DPFriction As Single
        Dim UpHtoP, UpRho, UpAP, DnHToP, DnRho, DnAP As Single, UpVapPres, DnVapPres As Single
        Dim TimeStep As Long
        Dim SettingsFile As String, temp As Single
        Dim WHRecordNumber As Long
        Dim I As Long
        Dim RangeVal As Single
        Dim RecordOffset As Integer, WHPipeIndex As Integer
        Dim TempJctIndex As transObjTypeEnum, TempJctTag As Integer
        Dim TempWHToPIndex As Integer, TempVapPresIndex As Integer, TempAPIndex As Integer, TempRhoIndex As Integer

        JctIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypeJct, JctTag, 0)

        ' Argument 1 asks for the upstream pipe tag and 2 for the downstream one. A tag of 0
        ' leaves index, section and section index at 0, so that side later reads no records.
        UpPipeTag = GetJctUpOrDownPipeTag(JctIndex, 1)
        If UpPipeTag <> 0 Then
            UpPipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, Math.Abs(UpPipeTag), 0)
            ' The sign of the tag picks which end section is read: a positive tag uses the pipe's
            ' last computing section from PipeNumComputeSec, a negative tag uses section 0.
            If UpPipeTag > 0 Then
                UpPipeSecNum = PipeNumComputeSec(UpPipeIndex)
            Else
                UpPipeSecNum = 0
            End If
            UpPipeSecIndex = GetPipeSectionIndex(UpPipeIndex, UpPipeSecNum)
        Else
            UpPipeIndex = 0
            UpPipeSecNum = 0
            UpPipeSecIndex = 0
        End If

        DownPipeTag = GetJctUpOrDownPipeTag(JctIndex, 2)
        If DownPipeTag <> 0 Then
            DownPipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, Math.Abs(DownPipeTag), 0)
            If DownPipeTag > 0 Then
                DownPipeSecNum = PipeNumComputeSec(DownPipeIndex)
            Else
                DownPipeSecNum = 0
            End If
            DnPipeSecIndex = GetPipeSectionIndex(DownPipeIndex, DownPipeSecNum)
        Else
            DownPipeIndex = 0
            DownPipeSecNum = 0
            DnPipeSecIndex = 0
        End If

        ' For junction type 17 with IsExitType = -1, the connected pipe is moved into the
        ' downstream slots and the upstream slots are cleared. The inflow side then reads nothing
        ' and falls into the no-record branch inside the loop.
        If JctInputData(JctIndex).JctType = 17 AndAlso JctInputData(JctIndex).IsExitType = -1 Then
            ' reverse inflow/outflow
            DownPipeTag = UpPipeTag : DownPipeIndex = UpPipeIndex : DownPipeSecNum = UpPipeSecNum : DnPipeSecIndex = UpPipeSecIndex
            UpPipeTag = 0 : UpPipeIndex = 0 : UpPipeSecNum = 0 : UpPipeSecIndex = 0
        End If

        ' Pipe inputs are fetched only for sides that have a pipe; a missing side leaves them at
        ' 0, which is why the formulas below switch to the other side's HtoP or Rho when a pipe is
        ' absent.
        If UpPipeIndex > 0 Then
            UpHtoP = GetPipeInputValue(UpPipeIndex, PipeInputDataEnum.pipeinputHtoP, 0)
            UpRho = GetPipeInputValue(UpPipeIndex, PipeInputDataEnum.pipeinputRho, 0)
            UpAP = GetPipeInputValue(UpPipeIndex, PipeInputDataEnum.pipeinputAP, 0)
            UpVapPres = GetPipeInputValue(UpPipeIndex, PipeInputDataEnum.pipeinputVapPres, 0)
        End If

        If DownPipeIndex > 0 Then
            DnHToP = GetPipeInputValue(DownPipeIndex, PipeInputDataEnum.pipeinputHtoP, 0)
            DnRho = GetPipeInputValue(DownPipeIndex, PipeInputDataEnum.pipeinputRho, 0)
            DnAP = GetPipeInputValue(DownPipeIndex, PipeInputDataEnum.pipeinputAP, 0)
            DnVapPres = GetPipeInputValue(DownPipeIndex, PipeInputDataEnum.pipeinputVapPres, 0)
        End If

        ' DelZ turns the elevation change across the junction into pressure using HtoP of the
        ' upstream pipe, or of the downstream pipe if there is no upstream one. For example,
        ' UpElev 10, DownElev 12 and HtoP 0.433 give DelZ = 2 × 0.433 = 0.866. It is set only for
        ' the two friction results and stays 0 otherwise.
        DelZ = 0
        If Param = transJctOutEnum.transJctOutPumpDPFriction Or Param = transJctOutEnum.transJctOutAllDPFriction Then
            ' there is friction dp in junction 
            If JctInputData(JctIndex).UpElev <> JctInputData(JctIndex).DownElev Then
                If UpPipeIndex > 0 Then
                    DelZ = (JctInputData(JctIndex).DownElev - JctInputData(JctIndex).UpElev) * UpHtoP
                Else
                    DelZ = (JctInputData(JctIndex).DownElev - JctInputData(JctIndex).UpElev) * DnHToP
                End If
            End If
        End If

        ' UpPipeArea holds Rho × Area of the pipe on the reported side, which is the downstream
        ' pipe for velocity out, so dividing a mass flow by it gives velocity. With no pipe it is
        ' 1, and the mass flow value passes through unchanged.
        If Param = transJctOutEnum.transJctOutAllVelocityIn Then
            If UpPipeIndex > 0 Then
                UpPipeArea = UpRho * GetPipeInputValue(UpPipeIndex, PipeInputDataEnum.pipeinputArea, 0)
            Else
                UpPipeArea = 1
            End If
        ElseIf Param = transJctOutEnum.transJctOutAllVelocityOut Then
            If DownPipeIndex > 0 Then
                UpPipeArea = DnRho * GetPipeInputValue(DownPipeIndex, PipeInputDataEnum.pipeinputArea, 0)
            Else
                UpPipeArea = 1
            End If
        End If

        ' For pump delta head get ambient pressure at discharge elevation
        Dim UpStatElev, DnStatElev As Single
        ' Elevations and ambient pressures are needed to turn pressures into heads. The inflow
        ' side uses the upstream pipe's section elevation. Exit junctions without an upstream pipe
        ' use the junction's UpElev in the reversed type 17 case, otherwise the downstream pipe's
        ' section. For parameters not listed both ambient values stay 0.
        If Param = transJctOutEnum.transJctOutPumpDH Or Param = transJctOutEnum.transJctOutAllHGLIn Or
            Param = transJctOutEnum.transJctOutAllEGLIn Then
            If UpPipeIndex > 0 Then
                UpStatElev = GetPipeZSecElev(UpPipeIndex, UpPipeSecNum)
                PAmbientUp = GetPAmbientTransValue(UpStatElev)
            Else
                If JctInputData(JctIndex).JctType = 17 AndAlso JctInputData(JctIndex).IsExitType = -1 Then
                    UpStatElev = JctInputData(JctIndex).UpElev
                    PAmbientUp = GetPAmbientTransValue(UpStatElev)
                ElseIf JctInputData(JctIndex).IsExitType <> 0 Then
                    If DownPipeIndex > 0 Then
                        UpStatElev = GetPipeZSecElev(DownPipeIndex, DownPipeSecNum)
                        PAmbientUp = GetPAmbientTransValue(UpStatElev)
                    End If
                End If
            End If
        ElseIf Param = transJctOutEnum.transJctOutAllHGLOut Or Param = transJctOutEnum.transJctOutAllEGLOut Then
            ' The outflow side uses the downstream pipe's section, or the upstream pipe's section
            ' for exit junctions that have no downstream pipe.
            If DownPipeIndex > 0 Then
                DnStatElev = GetPipeZSecElev(DownPipeIndex, DownPipeSecNum)
                PAmbientDn = GetPAmbientTransValue(DnStatElev)
            Else
                If JctInputData(JctIndex).IsExitType <> 0 Then
                    If UpPipeIndex > 0 Then
                        DnStatElev = GetPipeZSecElev(UpPipeIndex, UpPipeSecNum)
                        PAmbientDn = GetPAmbientTransValue(DnStatElev)
                    End If
                End If
            End If
        End If
        ' This runs for every parameter, after the block above, and overrides it. Type 17 always
        ' takes the outflow elevation and ambient pressure from the downstream pipe section; type
        ' 8 exit junctions take the inflow ones from the upstream pipe section.
        Select Case JctInputData(JctIndex).JctType 'Pipe reversal line 10 Dec 2013
            Case 17
                DnStatElev = GetPipeZSecElev(DownPipeIndex, DownPipeSecNum)
                PAmbientDn = GetPAmbientTransValue(DnStatElev)
            Case 8
                If JctInputData(JctIndex).IsExitType <> 0 Then
                    UpStatElev = GetPipeZSecElev(UpPipeIndex, UpPipeSecNum)
                    PAmbientUp = GetPAmbientTransValue(UpStatElev)
                End If
        End Select


        ' Each point samples one record: WHRecordNumber = (I - 1) × Frequency + StartTimeStep, so
        ' StartTimeStep 5 and Frequency 3 give records 5, 8 and 11. The x value is that record
        ' times DeltaTime plus StartTime.
        For I = 1 To NumPoints

            WHRecordNumber = (I - 1) * Frequency + StartTimeStep
            If ReturnXValues Then RangeX(I) = WHRecordNumber * DeltaTime + StartTime

            'First get the time at TimeStep point of the inflow flow for the junction
            'First check whether the flow from the upstream pipe in the vicinity of the junction, or if not whether
            'the flow from the junction or the flow from the downstream pipe
            Select Case Param
                ' GetTransWHRecord returns the file position of the section's values at this time
                ' record. Head-type results read that position; flow results read one record
                ' further, or two further when the cavitation model is on.
                Case transJctOutEnum.transJctOutPumpDPTotal, transJctOutEnum.transJctOutPumpDPFriction,
                transJctOutEnum.transJctOutPumpDH,
                transJctOutEnum.transJctOutAllDPTotal, transJctOutEnum.transJctOutAllDPFriction, transJctOutEnum.transJctOutAllDH,
                transJctOutEnum.transJctOutAllPStaticIn, transJctOutEnum.transJctOutAllPStagIn,
                transJctOutEnum.transJctOutAllHGLIn, transJctOutEnum.transJctOutAllEGLIn
                    ' just the head
                    If UpPipeIndex > 0 Then
                        TimeStep = GetTransWHRecord(UpPipeIndex, UpPipeSecNum, 0, WHRecordNumber, UpPipeSecIndex, False)
                    Else
                        TimeStep = 0
                    End If
                Case transJctOutEnum.transJctOutAllMdotIn, transJctOutEnum.transJctOutAllVolFlowIn,
                transJctOutEnum.transJctOutAllVelocityIn
                    'this has flow and head for the inflow
                    If UpPipeIndex > 0 Then
                        If CavitationModelUsed > 0 Then
                            TimeStep = GetTransWHRecord(UpPipeIndex, UpPipeSecNum, 0, WHRecordNumber, UpPipeSecIndex, False) + 2
                        Else
                            TimeStep = GetTransWHRecord(UpPipeIndex, UpPipeSecNum, 0, WHRecordNumber, UpPipeSecIndex, False) + 1
                        End If
                    Else
                        TimeStep = 0
                    End If
                Case Else
                    TimeStep = 0
            End Select
            'get inflow due to any gas accumulation effects
            If TimeStep > 0 Then
                If Not ASCIIFile Then
                    FileGet(OutFileNum, SingleHead, TimeStep)
                Else
                    Seek(OutFileNum, TimeStep)
                    SettingsFile = LineInput(OutFileNum)
                    SingleHead = CommonNumbers.CSingle(SettingsFile, False, False)
                End If
                Select Case Param
                    ' For static pressure and HGL on the inflow side, a second value is read one
                    ' record past the first (two with cavitation). Below it is squared, multiplied
                    ' by the pipe's AP input and subtracted from the first value.
                    Case transJctOutEnum.transJctOutAllPStaticIn, transJctOutEnum.transJctOutAllHGLIn
                        ' we have static and we need to get tot
                        If CavitationModelUsed > 0 Then
                            TimeStep = TimeStep + 2  'This is the tot head column
                        Else
                            TimeStep = TimeStep + 1  'This is the tot head column
                        End If

                        If Not ASCIIFile Then
                            FileGet(OutFileNum, SingleDP, TimeStep)
                        Else
                            Seek(OutFileNum, TimeStep)
                            SettingsFile = LineInput(OutFileNum)
                            SingleDP = CommonNumbers.CSingle(SettingsFile, False, False)
                        End If
                End Select
            Else  ' must be an end tank at a pump
                ' With no inflow record the inflow value is 0, except for exit junctions of type
                ' 17. There, head-type results take the junction's GasAccumMaxGasVol spec value,
                ' and mass or volume flow in is read one record past the downstream section's
                ' position. TimeStep is already 0 here, so with no downstream pipe nothing is read
                ' and the value stays 0.
                SingleHead = 0
                If JctInputData(JctIndex).IsExitType Then
                    Select Case JctInputData(JctIndex).JctType
                        Case 17
                            Select Case Param
                                Case transJctOutEnum.transJctOutPumpDPTotal, transJctOutEnum.transJctOutPumpDPFriction,
                            transJctOutEnum.transJctOutPumpDH,
                            transJctOutEnum.transJctOutAllDPTotal, transJctOutEnum.transJctOutAllDPFriction, transJctOutEnum.transJctOutAllDH,
                            transJctOutEnum.transJctOutAllPStaticIn, transJctOutEnum.transJctOutAllPStagIn,
                            transJctOutEnum.transJctOutAllHGLIn, transJctOutEnum.transJctOutAllEGLIn
                                    SingleHead = GetJctSpecInputData(JctIndex, jctspecinputdataEnum.jctspecdatainputGasAccumMaxGasVol)
                                Case transJctOutEnum.transJctOutAllMdotIn, transJctOutEnum.transJctOutAllVolFlowIn
                                    If DownPipeIndex > 0 Then
                                        TimeStep = GetTransWHRecord(DownPipeIndex, DownPipeSecNum, 0, WHRecordNumber, DnPipeSecIndex, False) + 1
                                    End If
                                    'must have array and the first one is just the inflow (GasAccumFlowOutLast=0 for tanks)
                                    If TimeStep > 0 Then
                                        If Not ASCIIFile Then
                                            FileGet(OutFileNum, SingleHead, TimeStep)
                                        Else
                                            Seek(OutFileNum, TimeStep)
                                            SettingsFile = LineInput(OutFileNum)
                                            SingleHead = CommonNumbers.CSingle(SettingsFile, False, False)
                                        End If
                                    End If
                            End Select
                    End Select
                End If
            End If

            'Now get the time at TimeStep point of the outflow flow for the junction
            'First check whether the flow from the downstream pipe in the vicinity of the junction, or if not whether
            'the flow from the junction or the flow from the upstream pipe

            Select Case Param
                ' The outflow side mirrors the inflow side using the downstream pipe, except that
                ' flow is always read one record past the section position, with no cavitation
                ' offset.
                Case transJctOutEnum.transJctOutPumpDPTotal, transJctOutEnum.transJctOutPumpDPFriction,
            transJctOutEnum.transJctOutPumpDH,
            transJctOutEnum.transJctOutAllDPTotal, transJctOutEnum.transJctOutAllDPFriction, transJctOutEnum.transJctOutAllDH,
            transJctOutEnum.transJctOutAllPStaticOut, transJctOutEnum.transJctOutAllPStagOut,
            transJctOutEnum.transJctOutAllHGLOut, transJctOutEnum.transJctOutAllEGLOut
                    ' just the head
                    If DownPipeIndex > 0 Then
                        TimeStep = GetTransWHRecord(DownPipeIndex, DownPipeSecNum, 0, WHRecordNumber, DnPipeSecIndex, False)
                    Else
                        TimeStep = 0
                    End If
                Case transJctOutEnum.transJctOutAllMdotOut, transJctOutEnum.transJctOutAllVolFlowOut,
            transJctOutEnum.transJctOutAllVelocityOut
                    'this has flow and head for the outflow
                    If DownPipeIndex > 0 Then
                        TimeStep = GetTransWHRecord(DownPipeIndex, DownPipeSecNum, 0, WHRecordNumber, DnPipeSecIndex, False) + 1
                    Else
                        TimeStep = 0
                    End If

                Case Else
                    TimeStep = 0
            End Select
            'get the data at TimeStep
            If TimeStep > 0 Then
                If Not ASCIIFile Then
                    FileGet(OutFileNum, SingleFlow, TimeStep)
                Else
                    Seek(OutFileNum, TimeStep)
                    SettingsFile = LineInput(OutFileNum)
                    SingleFlow = CommonNumbers.CSingle(SettingsFile, False, False)
                End If
                Select Case Param
                    ' The second value for static pressure and HGL out is one record past the
                    ' first and is squared with DnAP below.
                    Case transJctOutEnum.transJctOutAllPStaticOut, transJctOutEnum.transJctOutAllHGLOut
                        TimeStep = TimeStep + 1  ' this is the static column

                        If Not ASCIIFile Then
                            FileGet(OutFileNum, SingleDH, TimeStep)
                        Else
                            Seek(OutFileNum, TimeStep)
                            SettingsFile = LineInput(OutFileNum)
                            SingleDH = CommonNumbers.CSingle(SettingsFile, False, False)
                        End If
                End Select
            Else
                ' With no outflow record the value is 0, except for type 8 exit junctions. There,
                ' head-type results take the GasAccumTankVol spec value, and mass or volume flow
                ' out is read one record past the upstream section's position.
                SingleFlow = 0
                If JctInputData(JctIndex).IsExitType Then
                    Select Case JctInputData(JctIndex).JctType
                        Case 8
                            Select Case Param
                                Case transJctOutEnum.transJctOutPumpDPTotal, transJctOutEnum.transJctOutPumpDPFriction,
                 transJctOutEnum.transJctOutPumpDH,
                 transJctOutEnum.transJctOutAllDPTotal, transJctOutEnum.transJctOutAllDPFriction, transJctOutEnum.transJctOutAllDH,
                 transJctOutEnum.transJctOutAllPStaticOut, transJctOutEnum.transJctOutAllPStagOut,
                 transJctOutEnum.transJctOutAllHGLOut, transJctOutEnum.transJctOutAllEGLOut
                                    SingleFlow = GetJctSpecInputData(JctIndex, jctspecinputdataEnum.jctspecdatainputGasAccumTankVol)
                                Case transJctOutEnum.transJctOutAllMdotOut, transJctOutEnum.transJctOutAllVolFlowOut
                                    If UpPipeIndex > 0 Then
                                        TimeStep = GetTransWHRecord(UpPipeIndex, UpPipeSecNum, 0, WHRecordNumber, UpPipeSecIndex, False) + 1
                                    End If
                                    'must have array and the first one is just the outflow 
                                    If TimeStep > 0 Then
                                        If Not ASCIIFile Then
                                            FileGet(OutFileNum, SingleFlow, TimeStep)
                                        Else
                                            Seek(OutFileNum, TimeStep)
                                            SettingsFile = LineInput(OutFileNum)
                                            SingleFlow = CommonNumbers.CSingle(SettingsFile, False, False)
                                        End If
                                    End If
                            End Select
                    End Select
                End If
            End If
            'Get the range value for TimeStep
            Select Case Param
                ' Pump differences are outflow minus inflow plus DelZ, while the general junction
                ' differences are inflow minus outflow minus DelZ. The two sets therefore have
                ' opposite signs for the same readings.
                Case transJctOutEnum.transJctOutPumpDPTotal, transJctOutEnum.transJctOutPumpDPFriction
                    RangeVal = SingleFlow - SingleHead + DelZ
                ' Pump head rise converts each side with head = (P − PAmbient) / HtoP + elevation
                ' and subtracts the inflow head from the outflow head. Without an upstream pipe
                ' the downstream HtoP is used for both sides.
                Case transJctOutEnum.transJctOutPumpDH
                    If UpPipeIndex > 0 Then
                        RangeVal = (SingleFlow - PAmbientDn) / DnHToP + DnStatElev - ((SingleHead - PAmbientUp) / UpHtoP + UpStatElev)
                    Else  ' we want a static head
                        RangeVal = (SingleFlow - PAmbientDn) / DnHToP + DnStatElev - ((SingleHead - PAmbientUp) / DnHToP + UpStatElev)
                    End If
                Case transJctOutEnum.transJctOutAllDPTotal, transJctOutEnum.transJctOutAllDPFriction
                    RangeVal = SingleHead - SingleFlow - DelZ
                ' Dividing the pressure difference by HtoP gives a head difference; for example,
                ' inflow 50 and outflow 45 with HtoP 0.5 give 10.
                Case transJctOutEnum.transJctOutAllDH
                    If UpPipeIndex > 0 Then
                        RangeVal = (SingleHead - SingleFlow) / UpHtoP
                    Else  ' we want a static dH
                        RangeVal = (SingleHead - SingleFlow) / DnHToP
                    End If
                Case transJctOutEnum.transJctOutAllMdotIn
                    RangeVal = SingleHead
                Case transJctOutEnum.transJctOutAllMdotOut
                    RangeVal = SingleFlow
                ' Volume flow is mass flow divided by density, taken from that side's own pipe or
                ' from the other pipe when that side has none.
                Case transJctOutEnum.transJctOutAllVolFlowIn
                    If UpPipeIndex > 0 Then
                        RangeVal = SingleHead / UpRho
                    Else
                        RangeVal = SingleHead / DnRho
                    End If
                Case transJctOutEnum.transJctOutAllVolFlowOut
                    If DownPipeIndex > 0 Then
                        RangeVal = SingleFlow / DnRho
                    Else
                        RangeVal = SingleFlow / UpRho
                    End If
                Case transJctOutEnum.transJctOutAllPStaticIn
                    If UpPipeIndex > 0 Then
                        ' With the cavitation model on, a computed static pressure below the
                        ' pipe's vapor pressure is raised to the vapor pressure.
                        RangeVal = SingleHead - UpAP * SingleDP ^ 2
                        If RangeVal < UpVapPres And CavitationModelUsed > 0 Then RangeVal = UpVapPres  ' for creavitation model
                    Else
                        RangeVal = SingleHead
                    End If
                Case transJctOutEnum.transJctOutAllPStagIn
                    RangeVal = SingleHead
                Case transJctOutEnum.transJctOutAllPStaticOut
                    If DownPipeIndex > 0 Then
                        RangeVal = SingleFlow - DnAP * SingleDH ^ 2
                        If RangeVal < DnVapPres And CavitationModelUsed > 0 Then RangeVal = DnVapPres
                    Else
                        RangeVal = SingleFlow
                    End If
                Case transJctOutEnum.transJctOutAllPStagOut
                    RangeVal = SingleFlow
                ' HGL is static pressure converted to head. For example, pressure 50, PAmbientUp
                ' 14.7, UpHtoP 0.433 and elevation 10 give (50 − 14.7) / 0.433 + 10 ≈ 91.5.
                Case transJctOutEnum.transJctOutAllHGLIn
                    If UpPipeIndex > 0 Then
                        RangeVal = SingleHead - UpAP * SingleDP ^ 2
                        If RangeVal < UpVapPres And CavitationModelUsed > 0 Then RangeVal = UpVapPres
                        RangeVal = (RangeVal - PAmbientUp) / UpHtoP + UpStatElev
                    Else
                        RangeVal = SingleHead - DnAP * SingleDH ^ 2
                        RangeVal = (RangeVal - PAmbientUp) / DnHToP + UpStatElev
                    End If
                Case transJctOutEnum.transJctOutAllHGLOut
                    If DownPipeIndex > 0 Then
                        RangeVal = SingleFlow - DnAP * SingleDH ^ 2
                        If RangeVal < DnVapPres And CavitationModelUsed > 0 Then RangeVal = DnVapPres
                        RangeVal = (RangeVal - PAmbientDn) / DnHToP + DnStatElev
                    Else
                        RangeVal = SingleFlow
                        RangeVal = (RangeVal - PAmbientDn) / UpHtoP + DnStatElev
                    End If
                ' EGL uses the value as read, without the squared AP term, converted to head the
                ' same way as HGL.
                Case transJctOutEnum.transJctOutAllEGLIn
                    RangeVal = SingleHead
                    If UpPipeIndex > 0 Then
                        RangeVal = (RangeVal - PAmbientUp) / UpHtoP + UpStatElev
                    Else
                        RangeVal = (RangeVal - PAmbientUp) / DnHToP + UpStatElev
                    End If
                Case transJctOutEnum.transJctOutAllEGLOut
                    RangeVal = SingleFlow
                    If DownPipeIndex > 0 Then
                        RangeVal = (RangeVal - PAmbientDn) / DnHToP + DnStatElev
                    Else
                        RangeVal = (RangeVal - PAmbientDn) / UpHtoP + DnStatElev
                    End If
                ' Velocity divides the mass flow by the Rho × Area product prepared before the
                ' loop.
                Case transJctOutEnum.transJctOutAllVelocityIn
                    RangeVal = SingleHead / UpPipeArea
                Case transJctOutEnum.transJctOutAllVelocityOut
                    RangeVal = SingleFlow / UpPipeArea
            End Select

            'finally convert the range value as necessary
            If factor > 0 Then
                RangeVal = RangeVal * factor
            Else
                TempJctIndex = TransObjTypeEnum.TransObjTypePipe
                RangeVal = ConvertValue(TempJctIndex, RangeVal, Units, "None", -1)
            End If


            RangeValues(I) = RangeVal
        Next I

    End Sub

#End Region

#Region "Design Alert Routines"
    '========================================================
    '   Writes the design alert information from the alertmanager into the output file
    '======================================================
    Friend Sub WriteWHDesignAlertStatus()

        Dim I As Integer
        Dim DesignAlertStatus() As Integer
        Dim NumDARecs As Integer


        ' Any exception ends the write silently, and records already written stay in the file.
        Try

            ' TotalNumDARecords integers are written one after another from the current file
            ' position, as binary records or one per ASCII line. The alert manager fills elements
            ' 1..NumDARecs and element 0 is not written. ReadWHDesignAlertStatus expects these
            ' values to start at StartingDesignAlertRecord.
            NumDARecs = TotalNumDARecords
            ReDim DesignAlertStatus(NumDARecs)
            DesignAlertMgr.GetOutFileRecArray(NumDARecs, DesignAlertStatus)
            For I = 1 To NumDARecs
                If Not ASCIIFile Then
                    FilePut(OutFileNum, DesignAlertStatus(I))
                Else
                    PrintLine(OutFileNum, DesignAlertStatus(I))
                End If
            Next I

        Catch excep As Exception
        End Try
    End Sub
    '================================================
    '   Reads the design alert information from the output file into the alertmanager
    '================================================
    Friend Sub ReadWHDesignAlertStatus()

        Dim RecordOffset As Long, I As Integer
        Dim Value As Integer, NumDARecs As Integer

        Dim DesignAlertStatus() As Integer
        Dim SettingsFile As String

        Try

            ' The output file is opened first if needed, so the record reads below have a file
            ' number.
            If FileIsOpen = False Then OpenFile(False, -1, False, False)

            If TotalNumDARecords = 0 Then Exit Sub
            'Get the file position of start of the design alert records
            RecordOffset = StartingDesignAlertRecord - 1
            If RecordOffset <= 0 Then Exit Sub

            NumDARecs = TotalNumDARecords
            ReDim DesignAlertStatus(NumDARecs)
            For I = 1 To NumDARecs
                RecordOffset = RecordOffset + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, Value, RecordOffset)
                Else
                    Seek(OutFileNum, RecordOffset)
                    SettingsFile = LineInput(OutFileNum)
                    ' Blank or whitespace ASCII lines read as 0 instead of being passed to CInt.
                    If Not String.IsNullOrWhiteSpace(SettingsFile) Then
                        Value = CInt(SettingsFile)
                    Else
                        Value = 0
                    End If
                End If
                DesignAlertStatus(I) = Value
            Next I
            ' The manager receives the array only after every read has succeeded; an exception
            ' before this point leaves the manager unchanged.
            DesignAlertMgr.SetOutFileRecArray(NumDARecs, DesignAlertStatus)

        Catch excep As Exception
        End Try
    End Sub
#End Region
#Region "Force set routines"
    '================================================================================
    '   writes the force set info to the file
    '================================================================================
    Friend Sub WriteForceSetInfo()

        ' Each applied force set is written as its ID followed by 24 single values. For each
        ' boundary condition type J = 0..3 there are six values in the order max, max time, min,
        ' min time, mean, RMS. ReadForceSetInfo reads the same 25-record block per set.
        Dim I, J, K As Integer, RecordOffset As Integer
        Dim SingleValue As Double

        ' Any exception ends the write silently, and the records and IDs already written stay.
        Try

            ' ForceSetIDs is resized to NumForceSets and filled from index 1 with applied sets
            ' only, in manager order. RecordOffset here counts applied sets, not file positions.
            ReDim ForceSetIDs(NumForceSets)
            For I = 1 To ForceSetManager.NumberofForceSets
                If ForceSetManager(I).Apply Then
                    Dim tempForceSet As ForceSet
                    tempForceSet = ForceSetManager(I)
                    RecordOffset = RecordOffset + 1
                    ForceSetIDs(RecordOffset) = tempForceSet.ForceSetID
                    If Not ASCIIFile Then
                        FilePut(OutFileNum, tempForceSet.ForceSetID)
                    Else
                        PrintLine(OutFileNum, tempForceSet.ForceSetID)
                    End If
                    For J = 0 To 3 ' for each boundary cond type
                        For K = 1 To 6 ' for max val, max time, min val, min time, mean and rms
                            Select Case K
                                Case 1 : SingleValue = tempForceSet.MaxForceIncludes(J)
                                Case 2 : SingleValue = tempForceSet.MaxForceTimeIncludes(J)
                                Case 3 : SingleValue = tempForceSet.MinForceIncludes(J)
                                Case 4 : SingleValue = tempForceSet.MinForceTimeIncludes(J)
                                Case 5 : SingleValue = tempForceSet.AvgForceIncludes(J)
                                Case 6 : SingleValue = tempForceSet.RMSForceIncludes(J)
                            End Select
                            If Not ASCIIFile Then
                                ' Values are held as Double but written as Single, matching the
                                ' Single the reader uses.
                                FilePut(OutFileNum, CSng(SingleValue))
                            Else
                                PrintLine(OutFileNum, CSng(SingleValue))
                            End If
                        Next K
                    Next J
                    tempForceSet = Nothing
                End If
            Next I


        Catch excep As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reads back the blocks written by WriteForceSetInfo, starting at
    ''' StartingForceSetMaxMinRecord. It stores each block's ID in ForceSetIDs and its 24 values
    ''' into the matching force set in the manager. Passing FromFileOpen True skips the automatic
    ''' OpenFile call.
    ''' </summary>
    Friend Sub ReadForceSetInfo(Optional ByVal FromFileOpen As Boolean = False)

        Dim RecordOffset As Long, I, J As Integer, ThreeCount As Integer
        Dim ForceSetID As Integer, ForceSetIndex As Integer, K As Integer
        Dim SingleValue As Single
        Dim SettingsFile As String
        Dim NumValues As Integer

        Try

            If FileIsOpen = False AndAlso FromFileOpen = False Then OpenFile(False, -1, False, False)
            ' ForceSetIDs is resized before any early exit, so callers always get an array of
            ' NumForceSets + 1 zeros even when nothing is read.
            ReDim ForceSetIDs(NumForceSets)
            If NumForceSets = 0 Then Exit Sub

            ' Nothing further is read when XTSFlag is 1, when the start record gives an offset of
            ' 0 or less, or when FileVersion is below 9.
            If XTSFlag = 1 Then Exit Sub
            'Get the file position of start of the Force sets
            RecordOffset = StartingForceSetMaxMinRecord - 1
            If RecordOffset <= 0 Then Exit Sub
            If FileVersion < 9 Then Exit Sub
            NumValues = 6  '(max val, max time, min val, min time, mean and rms)
            ' Each block spans 1 + 4 × NumValues = 25 records. With a start record of 100, the
            ' first ID is read at 100, its values at 101 to 124, and the next ID at 125.
            For I = 1 To NumForceSets
                RecordOffset = RecordOffset + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, ForceSetID, RecordOffset)
                Else
                    Seek(OutFileNum, RecordOffset)
                    SettingsFile = LineInput(OutFileNum)
                    If Not String.IsNullOrWhiteSpace(SettingsFile) Then
                        ForceSetID = CInt(SettingsFile)
                    Else
                        ForceSetID = 0
                    End If
                End If
                ' IDs are matched to sets through the manager, so the file order need not match
                ' the manager order. An index of 0 or less means no matching set, and that block's
                ' 24 values are skipped.
                ForceSetIndex = ForceSetManager.GetForceSetIndexFromID(ForceSetID)
                ForceSetIDs(I) = ForceSetID
                If ForceSetIndex > 0 Then
                    Dim tempForceSet As ForceSet
                    tempForceSet = ForceSetManager(ForceSetIndex)
                    For J = 0 To 3 ' for each boundary condition type
                        For K = 1 To NumValues
                            ' The offset advances before every read, so the 24 values follow the
                            ' ID with no gaps, in the same J-then-K order used when writing.
                            RecordOffset = RecordOffset + 1
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, SingleValue, RecordOffset)
                            Else
                                Seek(OutFileNum, RecordOffset)
                                SettingsFile = LineInput(OutFileNum)
                                If Not String.IsNullOrWhiteSpace(SettingsFile) Then
                                    SingleValue = CSng(SettingsFile)
                                Else
                                    SingleValue = 0
                                End If
                            End If
                            Select Case K
                                Case 1 : tempForceSet.MaxForceIncludes(J) = SingleValue
                                Case 2 : tempForceSet.MaxForceTimeIncludes(J) = SingleValue
                                Case 3 : tempForceSet.MinForceIncludes(J) = SingleValue
                                Case 4 : tempForceSet.MinForceTimeIncludes(J) = SingleValue
                                Case 5 : tempForceSet.AvgForceIncludes(J) = SingleValue
                                Case 6 : tempForceSet.RMSForceIncludes(J) = SingleValue
                            End Select

                        Next K
                    Next J
                    tempForceSet = Nothing
                Else
                    ' A set removed since the run: its values are passed over to the next ID
                    RecordOffset = RecordOffset + 4 * NumValues
                End If
            Next I

        Catch excep As Exception
        End Try

    End Sub

#End Region
End Class

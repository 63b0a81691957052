' Reads one transient output value for every printed compute section of a pipe at a given time
' step, converting the raw record data into the requested quantity. The pipe's print option
' decides how many points exist, and the requested parameter decides which slots of each record
' are read: pressure, upstream flow, cavity (downstream) flow, a partially-full fraction, or a
' single extra value. The record position of the first section and the stride between sections
' come from GetTransWHRecord, and both binary and ASCII files are read through the same offsets.
' Results go into PipeValues, which is resized to NumPoints, and the return value reports success.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Math
Partial Friend Class TransientOutputFile
    '---------------------------------------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------------------------------
    Friend Function GetPipeWHValuesForEntirePipe(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer,
                                                 ByRef AtTimeStep As Long, ByRef NumPoints As Integer,
                                                 ByRef PipeValues() As Single, Optional ByVal FilePipeIndex As Integer = -1) As Boolean
        '  Get values at compute nodes for all stations on a pipe.
        '  The transient outputs for pipes can be grouped into several categories
        '  Pressure-sensitive Variables- Outputs that require the pressure at each point to be read
        '    Flow-Sensitive Variables- Outputs that require the flow at each point to be read
        '           Cavity Flow Variables- Outputs that require the cavity flow at each point to be read
        '       Partially Full Variables- Outputs that require a partially full flag at each point to be read
        Dim Temp As Single, PresVal As Single, FlowVal1 As Single
        Dim FlowVal As Single, CavVal As Single, RHoVVal As Single, POvereVal As Single
        Dim PartialVal As Single
        Dim PressureVal As Single, AvgFlow As Single
        Dim PressureVar As Boolean, FlowVar As Boolean, CavityVar As Boolean
        Dim PartialFullVar As Boolean, OtherVarP As Boolean
        Dim TimeStep As Long
        Dim i1 As Long, i2 As Long
        Dim PostionInOutput As Long
        Dim RecordsPerEnsemble As Long
        Dim FlowArea As Single
        Dim Rho As Single
        Dim HtoP As Single
        Dim InputLine As String
        Dim PipeIndex As Integer
        Dim AtSec As Long
        Dim TimeSec As Single

        ' Nothing is read or resized when no output file is open; the caller only gets False.
        If FileIsOpen = False Then GetPipeWHValuesForEntirePipe = False : Exit Function
        Try
            ' A non-negative FilePipeIndex lets a caller that already knows the pipe's file index
            ' skip the tag lookup.
            If FilePipeIndex < 0 Then  'Look up the pipe by its tag 
                PipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
            Else
                PipeIndex = FilePipeIndex
            End If
            'Get number of points by looking at the pipe output options
            Select Case PipeTransWHOutType(PipeIndex)
                ' Example: a pipe with 10 compute sections printing all nodes gives 11 points,
                ' sections 0 through 10.
                Case 0  'print all nodes
                    NumPoints = PipeNumComputeSec(PipeIndex) + 1
                    AtSec = 0
                Case 1  'print only first and last node
                    NumPoints = 2
                    AtSec = 0
                Case 2  'print only upstream node
                    NumPoints = 1
                    AtSec = 0
                Case 3  'print only downstream node
                    NumPoints = 1
                    AtSec = PipeNumComputeSec(PipeIndex)
                ' Pipes that print nothing return True with NumPoints 0 and leave PipeValues
                ' untouched.
                Case 4, 5  'print nothing
                    NumPoints = 0
                    GetPipeWHValuesForEntirePipe = True
                    Exit Function
            End Select
            ' PipeValues is ByRef, so the caller receives an array sized to exactly one slot per
            ' printed point.
            ReDim PipeValues(NumPoints - 1)
            ' A negative Param returns after sizing, so a caller can learn the point count and get
            ' the array without any file read.
            If Param < 0 Then GetPipeWHValuesForEntirePipe = True : Exit Function
            PressureVar = False : FlowVar = False : CavityVar = False : PartialFullVar = False : OtherVarP = False
            'Put up some pipe data that will be used frequently
            FlowArea = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0)
            Rho = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
            HtoP = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputHtoP, 0)
            '-----------------------------
            'Get the data (Pressure and/or Flow and/or Cavity Flow and/or Partially full flag) at each section
            'First determine which data to read from the file and put it in PressureVar,FlowVar,CavityVar and PartialFullVar
            TimeSec = 0
            ' Within a record, slot 0 holds pressure, slot 1 the upstream flow and slot 2 the
            ' cavity flow; these flags choose which of them the loop reads.
            Select Case Param
                Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipeEGL
                    PressureVar = True
                Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                    PressureVar = True : FlowVar = True
                    ' With a cavitation model, the static-pressure correction uses the average of
                    ' the upstream and cavity flows rather than the upstream flow alone.
                    If CavitationModelUsed > 0 Then CavityVar = True Else CavityVar = False
                Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeReynoldsNum
                    FlowVar = True : If CavitationModelUsed > 0 Then CavityVar = True
                Case transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVelocityUp, transFilePipeEnum.transFilePipeMassFlowIntegrated,
                    transFilePipeEnum.transFilePipeMassFlowUpIntegrated, transFilePipeEnum.transFilePipeVolFlowIntegrated, transFilePipeEnum.transFilePipeVolFlowUpIntegrated, transFilePipeEnum.transFilePipeReynoldsNumUp
                    FlowVar = True
                Case transFilePipeEnum.transFilePipeMassFlowDown, transFilePipeEnum.transFilePipeVolFlowDown, transFilePipeEnum.transFilePipeVelocityDown, transFilePipeEnum.transFilePipeMassFlowDownIntegrated,
                    transFilePipeEnum.transFilePipeVolFlowDownIntegrated, transFilePipeEnum.transFilePipeReynoldsNumDown
                    ' Downstream quantities read only slot 2 under cavitation; without it, FlowVal
                    ' is a copy of the upstream flow read from slot 1.
                    If CavitationModelUsed > 0 Then CavityVar = True Else FlowVar = True

                Case transFilePipeEnum.transFilePipeLiquidHeight, transFilePipeEnum.transFilePipeLiquidElevation, transFilePipeEnum.transFilePctLiquidFull, transFilePipeEnum.transFileLiquidStation
                    ' Without partially-full support the fraction is fixed at 1, so every section
                    ' counts as completely full.
                    If PipeOutputSupportsPartiallyFull <> 0 Then PartialFullVar = True Else PartialVal = 1
            End Select
            'Get the Record number
            TimeStep = AtTimeStep
            If PartialFullVar = 0 Then
                ' The stride is the record distance between the first and second printed points.
                ' Example: point 0 at 100 and point 1 at 108 give a stride of 8, so point 3 is
                ' read at 124.
                PostionInOutput = GetTransWHRecord(PipeIndex, 0, 0, TimeStep, -1, False)
                If NumPoints > 1 Then RecordsPerEnsemble = GetTransWHRecord(PipeIndex, 1, 0, TimeStep, -1, False) - PostionInOutput Else RecordsPerEnsemble = 0
            Else
                ' The True flag asks GetTransWHRecord for the positions used by partially-full
                ' output, which the loop reads at the base slot.
                PostionInOutput = GetTransWHRecord(PipeIndex, 0, 0, TimeStep, -1, True)
                If NumPoints > 1 Then RecordsPerEnsemble = GetTransWHRecord(PipeIndex, 1, 0, TimeStep, -1, True) - PostionInOutput Else RecordsPerEnsemble = 0
            End If
            'Now mods based on vapor volumes
            Select Case Param
                ' Without cavitation each record holds pressure and flow and then Vm/Vsm, Im and
                ' friction factor at offsets 2, 3 and 4. With cavitation, cavity flow, vapor
                ' volume and vapor percent take offsets 2 to 4, which moves these three to 5, 6
                ' and 7.
                Case transFilePipeEnum.transFilePipeVmVsm
                    If CavitationModelUsed = 0 Then
                        PostionInOutput += 2
                    Else
                        PostionInOutput += 5
                    End If
                    ' OtherVarP makes the loop read the single value at the shifted position
                    ' straight into Temp.
                    OtherVarP = True
                Case transFilePipeEnum.transFilePipeIm
                    If CavitationModelUsed = 0 Then
                        PostionInOutput += 3
                    Else
                        PostionInOutput += 6
                    End If
                    OtherVarP = True
                Case transFilePipeEnum.transFilePipeFFactor
                    If CavitationModelUsed = 0 Then
                        PostionInOutput += 4
                    Else
                        PostionInOutput += 7
                    End If
                    OtherVarP = True
            End Select
            'The data is at a given section, put it in the output array
            For i1 = 0 To NumPoints - 1 'For each point
                ' Example: with the position 100 and stride 8 from above, the third point (i1 = 2)
                ' is read at 116.
                i2 = PostionInOutput + i1 * RecordsPerEnsemble
                ' AtSec is the section used for elevation lookups. For first-and-last output the
                ' second point maps to the last section, for all-node output it follows i1, and
                ' for downstream-only output it keeps the last section set above.
                If (AtSec = 0 AndAlso NumPoints = 2 AndAlso i1 = 1) AndAlso (PipeTransWHOutType(PipeIndex) = 1) Then AtSec = PipeNumComputeSec(PipeIndex) Else If i1 > 0 Then AtSec = i1
                If ASCIIFile = False Then 'Binary File
                    'There is partially full data,pressure and or flow data
                    If PressureVar = True Then FileGet(OutFileNum, PresVal, i2)
                    If FlowVar = True Then FileGet(OutFileNum, FlowVal1, i2 + 1)
                    ' FlowVal starts as the upstream flow, so when no cavity slot is read the two
                    ' flows match and their average equals the upstream flow.
                    FlowVal = FlowVal1
                    If CavityVar Then FileGet(OutFileNum, FlowVal, i2 + 2)
                    If PartialFullVar = True Then
                        If PipeOutputSupportsPartiallyFull <> 0 Then FileGet(OutFileNum, PartialVal, i2) Else PartialVal = 1
                    End If
                    ' The i2 > 0 condition skips this read when the computed position is zero.
                    If OtherVarP = True And i2 > 0 Then FileGet(OutFileNum, Temp, i2)
                Else 'ASCII File
                    'There is partially full data,pressure and or flow data
                    If PressureVar = True Then
                        ' The ASCII branch uses the same slot offsets as the binary branch,
                        ' positioning with Seek before reading and parsing one line.
                        Seek(OutFileNum, i2)
                        InputLine = LineInput(OutFileNum)
                        PresVal = CSingle(InputLine, False, False)
                    End If
                    If FlowVar = True Then
                        Seek(OutFileNum, i2 + 1)
                        InputLine = LineInput(OutFileNum)
                        FlowVal1 = CSingle(InputLine, False, False)
                    End If
                    FlowVal = FlowVal1
                    If CavityVar Then
                        Seek(OutFileNum, i2 + 2)
                        InputLine = LineInput(OutFileNum)
                        FlowVal = CSingle(InputLine, False, False)
                    End If
                    If PartialFullVar = True Then
                        If PipeOutputSupportsPartiallyFull <> 0 Then
                            Seek(OutFileNum, i2)
                            InputLine = LineInput(OutFileNum)
                            PartialVal = CSingle(InputLine, False, False)
                        Else
                            PartialVal = 1
                        End If
                    End If
                    If OtherVarP = True And i2 > 0 Then Seek(OutFileNum, i2) : InputLine = LineInput(OutFileNum) : Temp = CSingle(InputLine, False, False)
                End If
                ' Example: an upstream flow of 10 and a cavity flow of 12 average to 11.
                AvgFlow = 0.5 * (FlowVal1 + FlowVal)  'Average flow
                Select Case Param
                    Case transFilePipeEnum.transFilePipeVaporVolume
                        ' Vapor volume and its percentage exist in the record only under a
                        ' cavitation model, at offsets 3 and 4.
                        If CavitationModelUsed > 0 Then
                            If ASCIIFile = False Then FileGet(OutFileNum, Temp, i2 + 3) Else Seek(OutFileNum, i2 + 3) : InputLine = LineInput(OutFileNum) : Temp = CSingle(InputLine, False, False)
                        End If
                    Case transFilePipeEnum.transFilePipeVaporVolumePct
                        If CavitationModelUsed > 0 Then
                            If ASCIIFile = False Then
                                FileGet(OutFileNum, Temp, i2 + 4)
                            Else
                                Seek(OutFileNum, i2 + 4)
                                InputLine = LineInput(OutFileNum)
                                Temp = CSingle(InputLine, False, False)
                            End If
                        End If
                    Case transFilePipeEnum.transFilePipePressureStag
                        Temp = PresVal
                    Case transFilePipeEnum.transFilePipeEGL
                        ' Energy grade line is gauge head plus elevation. Example: stagnation
                        ' pressure 150, ambient 15 and HtoP 0.5 give 270, and an elevation of 20
                        ' gives 290.
                        Temp = (PresVal - GetPAmbientTransValue(GetPipeZSecElev(PipeIndex, AtSec))) / HtoP + GetPipeZSecElev(PipeIndex, AtSec)
                    Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                        ' Static pressure subtracts the AP coefficient times the squared average
                        ' flow from the stagnation pressure.
                        PressureVal = PresVal - GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputAP, 0) * (AvgFlow ^ 2)
                        ' Under a cavitation model the static pressure is clamped so that it never
                        ' drops below the pipe's vapor pressure.
                        If PressureVal < GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputVapPres, 0) And CavitationModelUsed > 0 Then PressureVal = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputVapPres, 0)
                        Temp = PressureVal
                        If Param = transFilePipeEnum.transFilePipeHGL Then
                            Temp = (PressureVal - GetPAmbientTransValue(GetPipeZSecElev(PipeIndex, AtSec))) / HtoP + GetPipeZSecElev(PipeIndex, AtSec)
                        End If
                    Case transFilePipeEnum.transFilePipeMassFlow
                        Temp = AvgFlow
                    Case transFilePipeEnum.transFilePipeMassFlowUp
                        Temp = FlowVal1
                    Case transFilePipeEnum.transFilePipeMassFlowDown
                        Temp = FlowVal
                    Case transFilePipeEnum.transFilePipeVolFlow
                        ' Volume flow is mass flow divided by density. For example, 50 divided by
                        ' 2 gives 25.
                        Temp = AvgFlow / Rho
                    Case transFilePipeEnum.transFilePipeVolFlowUp
                        Temp = FlowVal1 / Rho
                    Case transFilePipeEnum.transFilePipeVolFlowDown
                        Temp = FlowVal / Rho
                    Case transFilePipeEnum.transFilePipeVelocity
                        ' Velocity is mass flow over density times area. For example, 100 / (2 *
                        ' 0.5) gives 100.
                        Temp = AvgFlow / (Rho * FlowArea)
                    Case transFilePipeEnum.transFilePipeVelocityUp 'read  section i,i+1
                        Temp = FlowVal1 / (Rho * FlowArea)
                    Case transFilePipeEnum.transFilePipeVelocityDown
                        Temp = FlowVal / (Rho * FlowArea)
                    Case transFilePipeEnum.transFilePipeLiquidHeight
                        ' Liquid height scales the pipe's total length by the partially-full
                        ' fraction.
                        Temp = PartialVal * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0)
                    Case transFilePipeEnum.transFilePipeLiquidElevation
                        ' The full-pipe liquid mass (length × Rho × area) and the fraction of it
                        ' present are passed together so the helper can place the liquid surface.
                        Temp = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * Rho * FlowArea
                        Temp = GetLiquidElevation(PipeIndex, PartialVal * Temp, Temp)
                    Case transFilePipeEnum.transFilePctLiquidFull
                        Temp = PartialVal
                    Case transFilePipeEnum.transFileLiquidStation
                        Temp = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * Rho * FlowArea
                        Temp = GetNearestStationForLiquidLevel(PipeIndex, PartialVal * Temp, Temp)
                    Case transFilePipeEnum.transFilePipeReynoldsNum
                        ' The Reynolds-number variants differ only in which flow they pass: the
                        ' average, the upstream flow or the downstream flow.
                        Temp = PipeReynoldsNum_Fathom(PipeIndex, AvgFlow)
                    Case transFilePipeEnum.transFilePipeReynoldsNumUp
                        Temp = PipeReynoldsNum_Fathom(PipeIndex, FlowVal1)
                    Case transFilePipeEnum.transFilePipeReynoldsNumDown
                        Temp = PipeReynoldsNum_Fathom(PipeIndex, FlowVal)
                    Case transFilePipeEnum.transFilePipeElevation
                        ' Elevation needs no file data; it only depends on the section chosen in
                        ' AtSec.
                        Temp = GetPipeZSecElev(PipeIndex, AtSec)
                    Case transFilePipeEnum.transFilePipeCumLength

                    Case transFilePipeEnum.transFilePipeMassFlowIntegrated
                    Case transFilePipeEnum.transFilePipeMassFlowUpIntegrated
                    Case transFilePipeEnum.transFilePipeMassFlowDownIntegrated
                    Case transFilePipeEnum.transFilePipeVolFlowIntegrated
                    Case transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                    Case transFilePipeEnum.transFilePipeVolFlowDownIntegrated
                    Case transFilePipeEnum.transFilePipeName
                        'Handled by the calling routine
                    Case transFilePipeEnum.transFilePipeVmVsm
                    Case transFilePipeEnum.transFilePipeIm
                    Case transFilePipeEnum.transFilePipeFFactor
                End Select
                ' Each point's result lands at the index matching its order in the printed output.
                PipeValues(i1) = Temp
            Next
            GetPipeWHValuesForEntirePipe = True
        Catch ex As Exception
            ' Any read or conversion error is reported to the user and turns into a False return.
            ' Points filled before the error stay in PipeValues.
            ShowMessage(ex, Nothing, "")
            GetPipeWHValuesForEntirePipe = False
        End Try
    End Function
End Class

' Builds the diagram model from an EPANET import, first placing every common junction and then
' joining the placed junctions with pipes, and finally reporting renamed IDs and skipped pipes.
' Each junction goes through one path: its EPANET kind picks a JunctionTypeEnum, JunctionDragEnd
' places it, and the new JctObj(MaxJctIndex) entry then gets elevations, tank, pump, valve or
' emitter data in the units named by the file. Pipes then look up their end junctions by number
' among the junctions just placed, so junction placement must finish first. A shared progress form
' counts both phases, and cancelling at any point skips the closing report dialogs.
Option Compare Text
#Region " Option & Import Statements "

Option Strict Off
Option Explicit On

Imports System.ComponentModel.TypeConverter
Imports System.Management
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports C1.C1FlexGrid
Imports C1.Win.C1FlexGrid
Imports Northwoods.Go
Imports Microsoft.VisualBasic.Strings
Imports Northwoods.Go.Draw
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml.Linq

Imports C1.Win.C1Ribbon
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.Data.Common
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Forms
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraTab
Imports System.ServiceModel
Imports ImpMapping
Imports IMP_SimDataReader
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Drawing2D.LinearGradientBrush
Imports System.Drawing
Imports C1.Win.C1Report

#End Region

Partial Class Workspace_Form
    ''' <summary>
    ''' JctCorrections and PipeCorrections map each renamed ID to the number it was given and are
    ''' only read to build the closing reports. importForm is closed here when the user cancels.
    ''' </summary>
    Friend Sub EPA_PlaceComponents(ByVal import As TransferEPA_Form.EPA_Info, ByVal JctCorrections As Dictionary(Of String, Integer),
                               ByVal PipeCorrections As Dictionary(Of String, Integer), ByRef importForm As TransferEPA_Form)

        ' The loops start at index 1, so entry 0 of this array, like the pipe vertex and curve
        ' arrays below, is never placed.
        Dim CommonJcts() As TransferEPA_Form.EPA_CommonJct = CType(import.GetCommonJcts, TransferEPA_Form.EPA_CommonJct())
        ' The single Imperial/metric decision here picks feet or meters for every elevation,
        ' length, diameter and tank unit; the exact flow unit comes from import.options.Units in
        ' the Select Case blocks.
        Dim EPA_UnitType As EPA_UnitType = EPA_GetUnitType(import.options.Units)
        Dim Jtype As JunctionTypeEnum
        Dim JunctionPoint As PointF
        Dim PipeNumber As String
        Dim r1 As DialogResult
        Dim infoForm As General_ProgressBar_Form = New General_ProgressBar_Form()
        infoForm.StartPosition = FormStartPosition.CenterScreen
        ' The count excludes index 0 to match the loop below, so a five-element array reports four
        ' junctions.
        Dim numJctItems As Integer = CommonJcts.Length - 1
        Dim jctCount As Integer = 0
        ' Pipe items are counted the same way, one less than GetNumPipes, so the progress maximum
        ' is the sum of both counts.
        Dim numPipeItems As Integer = import.GetNumPipes - 1
        Dim pipeCount As Integer = 0
        Dim EPAImportWarningList As New List(Of String)

        Try

            ' The label starts at 0 of the total; the same text is rebuilt after each junction and
            ' each pipe from jctCount + pipeCount.
            infoForm.SetUpProgressBarForm("Importing EPANET Model", "Importing " & jctCount + pipeCount & " out of " & numJctItems + numPipeItems & " EPANET items...", numJctItems + numPipeItems, True)
            infoForm.StartPosition = FormStartPosition.CenterScreen
            ' DoEvents lets the progress form paint before the long synchronous loop starts.
            infoForm.Show(Me) : Application.DoEvents()

            ' Index 0 is skipped, matching numJctItems, so the last value of jctCount equals
            ' numJctItems when every junction is placed.
            For JCount = 1 To CommonJcts.Length - 1
                ' Cancellation is checked before each junction; it closes both forms, runs
                ' Import_Cancel and jumps past every report dialog.
                If infoForm.Cancelled = True Then
                    importForm.Hide() : importForm.Close()
                    infoForm.Close()
                    Import_Cancel() : GoTo Exitsub
                End If

                ' Grid snapping is switched off before each placement so the file's coordinates
                ' are not moved onto grid points by the diagram.
                DiagramWS.GridSnapDrag = GoViewSnapStyle.None
                ComponentData.WorkspacePref.SnapToGrid = GoSDPreference.Disabled
                JunctionWasMoved = False
                JunctionPoint = New PointF(CommonJcts(JCount).X, CommonJcts(JCount).Y)
                Dim JunctionLocation As PointF = New PointF(JunctionPoint.X, JunctionPoint.Y)

                ' The junction insert and its property changes are grouped into one diagram
                ' transaction, finished after the data is filled in.
                DiagramWS.StartTransaction()

                ' Both tests look the junction up by number in the whole import, so they depend on
                ' its links as well as on the node itself.
                Dim isDeadEnd As Boolean = EPA_IsDeadEnd(CommonJcts(JCount).Number, import)
                Dim HasAssignedFlow As Boolean = EPA_IsAssignedFlow(CommonJcts(JCount).Number, import)

                Select Case CommonJcts(JCount).Type

                    ' Order matters: a dead end wins over an assigned flow, and a flow-known
                    ' junction needs both an assigned flow and a positive base demand, so a zero
                    ' or negative demand falls through to the name test or to BRANCH.
                    Case TransferEPA_Form.EPA_JunctionTypes.Jct
                        If isDeadEnd = True Then
                            Jtype = JunctionTypeEnum.DEAD_END
                        ElseIf HasAssignedFlow = True And CommonJcts(JCount).jct.BaseDemand > 0 Then
                            Jtype = JunctionTypeEnum.FLOW_KNOWN
                        ElseIf CommonJcts(JCount).Name.Contains("Heat Exchanger") = True Then
                            Jtype = JunctionTypeEnum.HEAT_EXCH
                        Else
                            Jtype = JunctionTypeEnum.BRANCH
                        End If
                    ' Reservoirs and tanks share the TANK type; they are told apart later by
                    ' TankType (ground tank vs elevated tank).
                    Case TransferEPA_Form.EPA_JunctionTypes.Pump
                        Jtype = JunctionTypeEnum.PUMP
                    Case TransferEPA_Form.EPA_JunctionTypes.Reservoir
                        Jtype = JunctionTypeEnum.TANK
                    Case TransferEPA_Form.EPA_JunctionTypes.Tank
                        Jtype = JunctionTypeEnum.TANK
                    Case TransferEPA_Form.EPA_JunctionTypes.Valve
                        ' The four pressure/flow setting valves become control valves, throttle
                        ' and general purpose valves become plain valves, and CV becomes a check
                        ' valve.
                        Select Case CommonJcts(JCount).valve.ValveType
                            Case TransferEPA_Form.EPA_ValveTypes.PRV
                                Jtype = JunctionTypeEnum.CONTROL_VALVE
                            Case TransferEPA_Form.EPA_ValveTypes.PSV
                                Jtype = JunctionTypeEnum.CONTROL_VALVE
                            Case TransferEPA_Form.EPA_ValveTypes.PBV
                                Jtype = JunctionTypeEnum.CONTROL_VALVE
                            Case TransferEPA_Form.EPA_ValveTypes.FCV
                                Jtype = JunctionTypeEnum.CONTROL_VALVE
                            Case TransferEPA_Form.EPA_ValveTypes.TCV
                                Jtype = JunctionTypeEnum.VALVE
                            Case TransferEPA_Form.EPA_ValveTypes.GPV
                                Jtype = JunctionTypeEnum.VALVE
                            Case TransferEPA_Form.EPA_ValveTypes.CV
                                Jtype = JunctionTypeEnum.CHECK_VALVE
                        End Select
                    Case TransferEPA_Form.EPA_JunctionTypes.Emitter
                        Jtype = JunctionTypeEnum.SPRAY
                End Select

                Dim NewX As Single = JunctionLocation.X
                Dim NewY As Single = JunctionLocation.Y
                ' JunctionDragEnd places the junction of the chosen type at the file coordinates
                ' and receives the EPANET name; NewX and NewY are passed so the placement can
                ' report a changed position.
                JunctionDragEnd(Jtype, NewX, NewY, CtrlKeyDownEnum.None, True, Nothing, CommonJcts(JCount).Name)
                JunctionLocation.Y = NewY
                JunctionLocation.X = NewX
                ' The new junction is read from JctObj(MaxJctIndex), so this relies on the
                ' placement call having just appended it at the highest index.
                Dim NewJct As JunctionCommon = JctObj(MaxJctIndex)
                NewJct.Name = CommonJcts(JCount).Name
                NewJct.Number = CommonJcts(JCount).Number

                'hide names by default during an import
                NewJct.ShowNameNum = 1

                Select Case CommonJcts(JCount).Type
                    Case TransferEPA_Form.EPA_JunctionTypes.Jct

                        ' Under Option Compare Text this is a case-insensitive exact match, while
                        ' the type test above used Contains, so a name like "Heat Exchanger 2" is
                        ' typed HEAT_EXCH yet still gets its elevation here.
                        If CommonJcts(JCount).Name <> "Heat Exchanger" Then
                            NewJct.Elevation = CommonJcts(JCount).jct.Elevation

                            If EPA_UnitType = EPA_UnitType.Imperial Then
                                NewJct.ElevationUnits = "feet"
                            Else
                                NewJct.ElevationUnits = "meters"
                            End If
                            If Jtype = JunctionTypeEnum.FLOW_KNOWN Then
                                NewJct.JFlowKnown.FlowType = ImpMapping.EPA_FLOW_TYPE.ASSIGNED_FLOW
                                NewJct.JFlowKnown.Flow = CommonJcts(JCount).jct.BaseDemand
                                NewJct.JFlowKnown.FluidName = "water"
                                ' MGD, IMGD and MLD values are converted by scaling: for example
                                ' 0.5 MGD becomes 500000 gal/day, 2 IMGD becomes 9092.18 m3/day
                                ' and 3 MLD becomes 3000 m3/day. Unit codes not listed here, such
                                ' as CFS and CMD, leave FlowUnits unassigned by this block.
                                Select Case import.options.Units
                                    Case "GPM"
                                        NewJct.JFlowKnown.FlowUnits = "gal/min"
                                    Case "MGD"
                                        NewJct.JFlowKnown.Flow *= 1000000.0
                                        NewJct.JFlowKnown.FlowUnits = "gal/day"
                                    Case "IMGD"
                                        NewJct.JFlowKnown.Flow *= 4546.09
                                        NewJct.JFlowKnown.FlowUnits = "m3/day"
                                    Case "AFD"
                                        NewJct.JFlowKnown.FlowUnits = "acre-ft/day"
                                    Case "LPS"
                                        NewJct.JFlowKnown.FlowUnits = "liter/sec"
                                    Case "LPM"
                                        NewJct.JFlowKnown.FlowUnits = "liter/min"
                                    Case "MLD"
                                        NewJct.JFlowKnown.Flow *= 1000.0
                                        NewJct.JFlowKnown.FlowUnits = "m3/day"
                                    Case "CMH"
                                        NewJct.JFlowKnown.FlowUnits = "m3/hr"
                                End Select
                            End If
                        End If

                    Case TransferEPA_Form.EPA_JunctionTypes.Pump

                        NewJct.Elevation = CommonJcts(JCount).pump.Elevation

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.ElevationUnits = "feet"
                        Else
                            NewJct.ElevationUnits = "meters"
                        End If
                        ' A pump whose curve ID is not found among the import's curves is placed
                        ' with its elevation only, without any pump configuration.
                        Dim Curve As TransferEPA_Form.EPA_Curve = GetCurveFromNumber(CommonJcts(JCount).pump.CurveID, import.GetCurves)
                        If Curve IsNot Nothing Then
                            JctObj(MaxJctIndex).JPump.PumpCategory = PumpConfiguration.PUMPTYPE_STATION
                            JctObj(MaxJctIndex).JPump.PumpType = PumpConfiguration.PUMPTYPE_CENTRIFUGAL
                            ' A configuration is added and made current (number 1) before its
                            ' curve fit type and raw data name are set, since both are reached
                            ' through PumpConfig(CurrentConfig).
                            JctObj(MaxJctIndex).JPump.AddPumpConfig()
                            JctObj(MaxJctIndex).JPump.CurrentConfig = 1
                            JctObj(MaxJctIndex).JPump.PumpConfig(JctObj(MaxJctIndex).JPump.CurrentConfig).CurveFitType =
                            Common.PumpCurveFitEnum.CURVEFIT_CUBIC
                            JctObj(MaxJctIndex).JPump.FlowType = PumpConfiguration.PUMP_TYPE
                            JctObj(MaxJctIndex).JPump.PressureType = PumpConfiguration.PUMP_TYPE
                            ' These defaults stand for GPM and CMH, which the Select Case below
                            ' does not list; the other codes override the flow unit.
                            If EPA_UnitType = EPA_UnitType.Imperial Then
                                JctObj(MaxJctIndex).JPump.FlowUnits = "gal/min"
                                JctObj(MaxJctIndex).JPump.PressureUnits = "feet"
                            Else
                                JctObj(MaxJctIndex).JPump.FlowUnits = "m3/hr"
                                JctObj(MaxJctIndex).JPump.PressureUnits = "meters"
                            End If
                            ' The curve's flows are in the file's flow units, so the pump takes
                            ' that unit, scaled as the known flows above are for MGD, IMGD and MLD.
                            Dim CurveFlowScale As Single = 1
                            ' For example, a curve point of 0.25 MGD is stored as 250000 gal/day,
                            ' while its head value is kept unscaled.
                            Select Case import.options.Units
                                Case "CFS"
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "ft3/sec"
                                Case "MGD"
                                    CurveFlowScale = 1000000.0
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "gal/day"
                                Case "IMGD"
                                    CurveFlowScale = 4546.09
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "m3/day"
                                Case "AFD"
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "acre-ft/day"
                                Case "LPS"
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "liter/sec"
                                Case "LPM"
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "liter/min"
                                Case "MLD"
                                    CurveFlowScale = 1000.0
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "m3/day"
                                Case "CMD"
                                    JctObj(MaxJctIndex).JPump.FlowUnits = "m3/day"
                            End Select
                            'create raw data set
                            Dim nextRawAddress As String = ComponentData.RawDataManager.GetNextRawDataRef()
                            Dim newRawSetIndex As Integer = ComponentData.RawDataManager.CreateRawDataSet(nextRawAddress)
                            ComponentData.RawDataManager.Item(newRawSetIndex).ResetNumYGroups(3)

                            ' Points are copied from index 1, so a curve with XValues of length 4
                            ' adds three points, each to the first Y group.
                            For PCount As Integer = 1 To Curve.XValues.Length - 1
                                Dim PcountX As Single = CSng(Curve.XValues(PCount)) * CurveFlowScale
                                Dim PcountY As Single = CSng(Curve.YValues(PCount))
                                ComponentData.RawDataManager.Item(newRawSetIndex).AddXYData(PcountX, PcountY, 1, 0, False)
                            Next
                            ComponentData.RawDataManager.AddRawDataReference(nextRawAddress, NewJct.Number, ComponentData.ScenarioMgr.CurrentNumber, 1)
                            JctObj(MaxJctIndex).JPump.PumpConfig(JctObj(MaxJctIndex).JPump.CurrentConfig).RawDataFileName = nextRawAddress
                        End If

                    Case TransferEPA_Form.EPA_JunctionTypes.Reservoir

                        ' A reservoir is modelled as a ground tank open to 1 atm whose liquid
                        ' elevation is the EPANET head.
                        NewJct.JTank.TankType = TANK_TYPE.GRND_TANK
                        NewJct.JTank.SurfacePressure = 1
                        NewJct.JTank.SurfacePressureUnits = "atm"
                        NewJct.JTank.LiquidElevation = CommonJcts(JCount).reservoir.Head

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.JTank.LiquidElevationUnits = "feet"
                            NewJct.JTank.DepthUnits = "feet"
                        Else
                            NewJct.JTank.LiquidElevationUnits = "meters"
                            NewJct.JTank.DepthUnits = "meters"
                        End If

                    Case TransferEPA_Form.EPA_JunctionTypes.Tank
                        NewJct.JTank.TankType = TANK_TYPE.ELEV_TANK

                        NewJct.JTank.TankElevationBottom = CommonJcts(JCount).tank.BottomElevation

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.JTank.TankElevationBottomUnits = "feet"
                        Else
                            NewJct.JTank.TankElevationBottomUnits = "meters"
                        End If

                        NewJct.JTank.LiquidSurfaceType = SURFACE_TYPE.FREE_SURFACE
                        ' Liquid elevation is absolute: a tank with bottom elevation 100 and
                        ' initial level 10 gets 110.
                        NewJct.JTank.LiquidElevation = CommonJcts(JCount).tank.InitWaterLvl + CommonJcts(JCount).tank.BottomElevation

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.JTank.LiquidElevationUnits = "feet"
                        Else
                            NewJct.JTank.LiquidElevationUnits = "meters"
                        End If

                        ' Without a volume curve the tank is a plain cylinder: area is pi*d^2/4,
                        ' so a diameter of 20 gives about 314.16 square units.
                        If CommonJcts(JCount).tank.CurveID.Length = 0 Then
                            NewJct.JTank.UseTankVolumeData = VOL_DATA.NO_TABLE
                            NewJct.JTank.TankArea = CommonJcts(JCount).tank.Diameter * CommonJcts(JCount).tank.Diameter * 3.1415927 / 4
                            If EPA_UnitType = EPA_UnitType.Imperial Then
                                NewJct.JTank.TankAreaUnits = "feet2"
                            Else
                                NewJct.JTank.TankAreaUnits = "meters2"
                            End If
                        Else
                            NewJct.JTank.UseTankVolumeData = VOL_DATA.USE_TABLE
                            Dim Curve As TransferEPA_Form.EPA_Curve = GetCurveFromNumber(CommonJcts(JCount).tank.CurveID, import.GetCurves)
                            If Curve IsNot Nothing Then
                            End If
                        End If

                        ' The tank height is taken as the maximum water level, measured from the
                        ' bottom.
                        NewJct.JTank.TankHeight = CommonJcts(JCount).tank.MaxWaterLvl

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.JTank.TankHeightUnits = "feet"
                        Else
                            NewJct.JTank.TankHeightUnits = "meters"
                        End If

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.JTank.SurfacePressureUnits = "ft. H2O std."
                        Else
                            NewJct.JTank.SurfacePressureUnits = "m H2O std."
                        End If

                    Case TransferEPA_Form.EPA_JunctionTypes.Valve

                        NewJct.Elevation = CommonJcts(JCount).valve.Elevation
                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.ElevationUnits = "feet"
                        Else
                            NewJct.ElevationUnits = "meters"
                        End If
                        ' The valve setting goes to the user loss value for plain valves and to
                        ' the control value for control valves; check valves get no setting here.
                        Select Case Jtype
                            Case JunctionTypeEnum.VALVE
                                NewJct.JValve.LossType = ImpMapping.UNIT_FLOW_LOSS_TYPES.USER_ENTERED
                                NewJct.JValve.LossValueUser = CommonJcts(JCount).valve.ValveSetting
                            Case JunctionTypeEnum.CONTROL_VALVE
                                NewJct.JControlValve.ControlValue = CommonJcts(JCount).valve.ValveSetting
                            Case JunctionTypeEnum.RELIEF_VALVE

                        End Select

                    Case TransferEPA_Form.EPA_JunctionTypes.Emitter
                        NewJct.Elevation = CommonJcts(JCount).jct.Elevation
                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.ElevationUnits = "feet"
                        Else
                            NewJct.ElevationUnits = "meters"
                        End If
                        'set the flow units
                        NewJct.JSpray.LossValueUser = CommonJcts(JCount).emitter.FlowCoefficient
                        NewJct.JSpray.LossType = UNIT_FLOW_LOSS_TYPES.FROM_X_SQUARED
                        Select Case import.options.Units
                            Case "GPM"
                                NewJct.JSpray.FlowUnits = "gal/min"
                            Case "MGD"
                                NewJct.JSpray.LossValueUser *= 1000000.0
                                NewJct.JSpray.FlowUnits = "gal/day"
                            Case "IMGD"
                                NewJct.JSpray.LossValueUser *= 4546.09
                                NewJct.JSpray.FlowUnits = "m3/day"
                            Case "AFD"
                                NewJct.JSpray.FlowUnits = "acre-ft/day"
                            Case "LPS"
                                NewJct.JSpray.FlowUnits = "liter/sec"
                            Case "LPM"
                                NewJct.JSpray.FlowUnits = "liter/min"
                            Case "MLD"
                                NewJct.JSpray.LossValueUser *= 1000.0
                                NewJct.JSpray.FlowUnits = "m3/day"
                            Case "CMH"
                                NewJct.JSpray.FlowUnits = "m3/hr"
                        End Select

                        If EPA_UnitType = EPA_UnitType.Imperial Then
                            NewJct.JSpray.PressureUnits = "psid"
                        Else
                            NewJct.JSpray.PressureUnits = "m H2O std."
                        End If

                End Select

                ' Only this local reference is released; the junction stays in JctObj.
                NewJct = Nothing

                DiagramWS.FinishTransaction("Insert Junction")

                'update progress form
                jctCount += 1

                ' The change notifications run for the junction just placed at MaxJctIndex before
                ' the next one is created.
                Call ModelChangeEffect(-1, True, False)
                Call JctChangeEffect(MaxJctIndex, True)
                Call SetModelStatus(False, False, True)

                UpdateSelectionCount(True, True)

                ' Zooming to fit after each item keeps the whole model so far in view as it grows.
                FORMMenus.DoZoom("Fit", DiagramWS)

                DiagramWS.FinishTransaction("Insert Junction")

                ' Progress counts junctions and pipes together, matching the maximum set when the
                ' form was opened.
                infoForm.UpdateProgressBar(jctCount + pipeCount)
                infoForm.UpdateInfoLabelText("Importing " & jctCount + pipeCount & " out of " & numJctItems + numPipeItems & " EPANET items...")
            Next

        Catch ex As Exception
            ' An error stops junction placement and closes the progress form, but execution then
            ' continues into pipe placement.
            ShowMessage(ex, Me, "EPANET import encountered an error while placing junctions.") : infoForm.Close()
        End Try

        Try
            ' Pipes are matched to junctions by number among those already placed, so a pipe whose
            ' end was never placed is reported rather than drawn.
            For Each PipeEPA As TransferEPA_Form.EPA_Pipe In import.GetPipes

                If Not PipeEPA Is Nothing Then

                    ' Cancellation during pipe placement behaves as during junction placement and
                    ' skips every report dialog.
                    If infoForm.Cancelled = True Then
                        importForm.Hide() : importForm.Close()
                        infoForm.Close()
                        Import_Cancel() : GoTo Exitsub
                    End If

                    ' Only pipes whose status is not CV are placed by this loop; the others are
                    ' skipped without a warning.
                    If PipeEPA.Status <> TransferEPA_Form.EPA_PipeStatus.CV Then
                        ' The index is reserved before the end lookups and given back on a failed
                        ' lookup, so the next pipe reuses it and PipeObj never holds a gap.
                        MaxPipeIndex += 1
                        PipeIndex = MaxPipeIndex

                        ' A returned index of 0 means no placed junction matches the number; the
                        ' former-link flags are passed along with each number.
                        Dim JctIndexUpstream As Integer = GetJunctionIndexFromJunctionNumber(PipeEPA.UpstreamNumber, PipeEPA.isUpstreamFormerLink)
                        Dim JctIndexDownstream As Integer = GetJunctionIndexFromJunctionNumber(PipeEPA.DownstreamNumber, PipeEPA.isDownstreamFormerLink)

                        If JctIndexUpstream = 0 Then
                            EPAImportWarningList.Add(PipeEPA.Name & " has no upstream junction or the junction does not exist")
                            MaxPipeIndex -= 1
                            Continue For
                        End If

                        If JctIndexDownstream = 0 Then
                            EPAImportWarningList.Add(PipeEPA.Name & " has no downstream junction or the junction does not exist")
                            MaxPipeIndex -= 1
                            Continue For
                        End If

                        ' The array grows by one slot per placed pipe, keeping the existing pipes.
                        ReDim Preserve PipeObj(MaxPipeIndex)
                        PipeObj(PipeIndex) = New Pipe_Cls()
                        PipeObj(PipeIndex).PipeIndex = MaxPipeIndex
                        PipeObj(PipeIndex).UpstreamJctIndex = JctIndexUpstream
                        PipeObj(PipeIndex).DownstreamJctIndex = JctIndexDownstream
                        ' The diagram link and the pipe object point at each other, so later code
                        ' can reach the pipe data from the drawn link.
                        PipeObj(PipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                        DiagramWS.AllowSelect = False
                        PipeObj(PipeIndex).ScenarioName = ComponentData.ScenarioMgr.CurrentPathName
                        PipeObj(PipeIndex).Number = PipeEPA.Number
                        PipeObj(PipeIndex).Name = PipeEPA.Name
                        GoCurrentPipe = PipeObj(MaxPipeIndex).GoPipe
                        ' The link is added to the document before its points are set, then
                        ' reordered within the links layer's z-order.
                        DiagramWS.Document.Add(GoCurrentPipe)
                        DiagramWS.Document.LinksLayer.MoveBefore(Nothing, GoCurrentPipe)
                        ' The stroke runs from the upstream junction centre, through each file
                        ' vertex from index 1, to the downstream junction centre.
                        Dim pt As PointF = New PointF(JctObj(PipeObj(PipeIndex).UpstreamJctIndex).CenterX, JctObj(PipeObj(PipeIndex).UpstreamJctIndex).CenterY)
                        CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(pt)

                        For VCount As Integer = 1 To PipeEPA.vertices.Length - 1
                            Dim vpt As PointF = New PointF(CSng(PipeEPA.vertices(VCount).X), CSng(PipeEPA.vertices(VCount).Y))
                            CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(vpt)
                        Next

                        ' The downstream index is always positive here because a zero was rejected
                        ' above; the offset branch draws a diagonal stub of 128 units from the
                        ' upstream centre.
                        If PipeObj(PipeIndex).DownstreamJctIndex > 0 Then
                            Dim spt As Object = New PointF(JctObj(PipeObj(PipeIndex).DownstreamJctIndex).CenterX, JctObj(PipeObj(PipeIndex).DownstreamJctIndex).CenterY)
                            CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(CType(spt, PointF))
                        Else
                            Dim spt As PointF = New PointF(JctObj(PipeObj(PipeIndex).UpstreamJctIndex).CenterX + 128, JctObj(PipeObj(PipeIndex).UpstreamJctIndex).CenterY + 128)
                            CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(spt)
                        End If

                        DiagramWS.GridSnapDrag = GoViewSnapStyle.None
                        DiagramWS.Selection.Clear()
                        ' The new pipe is selected while its data is set and its label updated,
                        ' then the selection is cleared again.
                        DiagramWS.Selection.Add(GoCurrentPipe)
                        With GoCurrentPipe.AFTPipe
                            ' The whole EPANET length goes into a single length segment.
                            .AddLengthSegment(PipeEPA.Length, 0)
                            If EPA_UnitType = EPA_UnitType.Imperial Then
                                .LengthUnits = "feet"
                            Else
                                .LengthUnits = "meters"
                            End If
                            .ID = PipeEPA.Diameter
                            If EPA_UnitType = EPA_UnitType.Imperial Then
                                .IDUnits = "inches"
                            Else
                                .IDUnits = "mm"
                            End If
                            .Roughness = PipeEPA.Roughness
                            ' Hazen-Williams roughness is stored as C values and Darcy-Weisbach as
                            ' absolute roughness in feet; any other head loss model leaves the
                            ' roughness type as it was.
                            If import.options.HeadLossModel = "H-W" Then
                                .RoughnessType = HW_C_VALUES
                            ElseIf import.options.HeadLossModel = "D-W" Then
                                .RoughnessType = DW_ROUGHNESS_FT
                                .RoughnessUnits = "feet"
                            Else

                            End If
                            .Losses = PipeEPA.MinorLoss
                            ' A positive minor loss is also written as a loss string of the form
                            ' 800:1:<loss>:-1, with the loss value passed through ToSTR and
                            ' CDecimalWrite; zero or negative losses add no string.
                            If CSingle(PipeEPA.MinorLoss.ToString) > 0 Then
                                PipeNumber = ToSTR(800)
                                PipeNumber = PipeNumber & ":1"
                                PipeNumber = PipeNumber & ":" & CDecimalWrite(ToSTR(CSingle(PipeEPA.MinorLoss.ToString)))
                                PipeNumber = PipeNumber & ":-1"
                                .PipeLossString = PipeNumber
                            End If
                            .UpdateLabel(True)
                        End With
                        Call UpdateObjectLabel(GoCurrentPipe)
                        DiagramWS.Selection.Clear()
                        pipeCount += 1
                        Call ModelChangeEffect(-1, True, False)
                        ' Notifications and progress are updated once per placed pipe, so skipped
                        ' pipes do not advance the progress bar.
                        Call PipeChangeEffect(PipeIndex, True)
                        UpdateSelectionCount(True, True)
                        FORMMenus.DoZoom("Fit", DiagramWS)
                        infoForm.UpdateProgressBar(jctCount + pipeCount)
                        infoForm.UpdateInfoLabelText("Importing " & jctCount + pipeCount & " out of " & numJctItems + numPipeItems & " EPANET items...")
                    End If
                End If
            Next
        Catch ex As Exception
            ShowMessage(ex, Me, "EPANET import encountered an error while placing pipes.") : infoForm.Close()
        End Try

        ' The progress form is closed before any report dialog is shown.
        infoForm.Close()

        Dim warningList() As String

        ' Each report array has Count+2 slots, filled from index 1; for example three corrections
        ' give five slots, entries 1 to 3 filled, slot 4 empty, and ShowDataWithArray is told 4.
        If JctCorrections.Count > 0 Then
            warningList = New String(JctCorrections.Count + 1) {}
            Dim JCorrectionForm As General_Info_Form = New General_Info_Form
            Dim dictCount As Integer = 0
            For Each Jct As String In JctCorrections.Keys
                dictCount += 1
                warningList.SetValue(Jct & " was changed to " & JctCorrections(Jct), dictCount)
            Next

            With JCorrectionForm
                .HideHelp()
                .Text = "Junction ID Changes"
                .LBL_Header.Text = "The following junction IDs were changed due to naming conflicts:"
                .ShowDataWithArray(0, 0, warningList, warningList.Length - 1, True, True)
            End With

            JCorrectionForm.StartPosition = FormStartPosition.CenterScreen
            JCorrectionForm.ShowDialog(Me)
        End If

        ' Pipe ID changes are reported the same way, in a separate modal dialog after the junction
        ' one.
        If PipeCorrections.Count > 0 Then
            warningList = New String(PipeCorrections.Count + 1) {}
            Dim PCorrectionForm As General_Info_Form = New General_Info_Form
            Dim dictCount As Integer = 0
            For Each Jct As String In PipeCorrections.Keys
                dictCount += 1
                warningList.SetValue(Jct & " was changed to " & PipeCorrections(Jct), dictCount)
            Next

            With PCorrectionForm
                .HideHelp()
                .Text = "Pipe ID Changes"
                .LBL_Header.Text = "The following pipe IDs were changed due to naming conflicts:"
                .ShowDataWithArray(0, 0, warningList, warningList.Length - 1, True, True)
            End With

            PCorrectionForm.StartPosition = FormStartPosition.CenterScreen
            PCorrectionForm.ShowDialog(Me)
        End If

        ' Pipes dropped for a missing end junction are listed last, as non-critical warnings.
        If EPAImportWarningList.Count > 0 Then
            warningList = New String(EPAImportWarningList.Count + 1) {}
            Dim EPAWarningForm As General_Info_Form = New General_Info_Form
            Dim dictCount As Integer = 0
            For Each WarningText As String In EPAImportWarningList
                dictCount += 1
                warningList.SetValue(WarningText, dictCount)
            Next

            With EPAWarningForm
                .HideHelp()
                .Text = "EPANET Import Warnings"
                .LBL_Header.Text = "The following non-critical warnings were encountered while importing:"
                .ShowDataWithArray(0, 0, warningList, warningList.Length - 1, True, True)
            End With

            EPAWarningForm.StartPosition = FormStartPosition.CenterScreen
            EPAWarningForm.ShowDialog(Me)
        End If

' A cancelled import jumps here, so none of the three report dialogs is shown.
Exitsub:
    End Sub


End Class

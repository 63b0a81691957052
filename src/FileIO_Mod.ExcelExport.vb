' Builds three parallel lists for one output object type: parameter IDs, their unit families and
' their display units. A Select Case picks that type's display order, parameter table and count of
' used parameters. The loop then walks the display order, keeps the entries that pass the
' validity, junction type and transient pipe checks, and appends each kept one to all three lists
' in step. The lists are appended to, not cleared, so earlier entries stay in front.
Option Strict Off
Option Explicit On

Partial Module FileIO_Mod

    ''' <summary>
    ''' Adds, in the Output window's display order, every output parameter shown for the object
    ''' type: its ID, unit family and display units, one entry to each list. JctType above 0
    ''' leaves out the junction parameters of other junction types.
    ''' </summary>
    Friend Sub GetListOfOutputParams(ByVal ObjType As ComponentData.objtypesEnum, ByVal ParamList As List(Of Integer), ByVal UnitFamilyList As List(Of Integer), ByVal UnitsList As List(Of String), ByVal JctType As Integer)
        Dim Order() As ComponentData.OutputDisplayStruct = Nothing, Params() As OutputParameter = Nothing, NumUsed As Integer
        With ComponentData.OutputData
            Select Case ObjType
                ' Each Case sets all three values from one family, because Order(i).ParamID is an
                ' index into that same Params table.
                Case objtypesEnum.objtypePipe : Order = .DisplayOrderPipe : Params = PipeOutputParams : NumUsed = .NumPipeParamsUsed
                Case objtypesEnum.objtypeJct : Order = .DisplayOrderJct : Params = JctOutputParams : NumUsed = .NumJctParamsUsed
                Case objtypesEnum.objtypePipeTransient, objtypesEnum.objtypePipeTransientMaxMin : Order = .DisplayOrderPipeTrans : Params = PipeTransOutputParams : NumUsed = .NumPipeTransParamsUsed
                Case objtypesEnum.objtypeJctTransient : Order = .DisplayOrderJctTrans : Params = JctTransOutputParams : NumUsed = .NumJctTransParamsUsed
                Case objtypesEnum.objtypePumpSummary : Order = .DisplayOrderPumpSum : Params = PumpSumOutputParams : NumUsed = .NumPumpSumParamsUsed
                Case objtypesEnum.objtypeValveSummary : Order = .DisplayOrderValveSum : Params = ValveSumOutputParams : NumUsed = .NumValveSumParamsUsed
                Case objtypesEnum.objtypeHexSummary : Order = .DisplayOrderHexSum : Params = HexSumOutputParams : NumUsed = .NumHexSumParamsUsed
                Case objtypesEnum.objtypeTankSummary : Order = .DisplayOrderTankSum : Params = TankSumOutputParams : NumUsed = .NumTankSumParamsUsed
                Case objtypesEnum.objtypePumpTransient : Order = .DisplayOrderPumpTrans : Params = PumpTransSumOutputParams : NumUsed = .NumPumpTransSumParamsUsed
                Case objtypesEnum.objtypeValveTransient : Order = .DisplayOrderValveTrans : Params = ValveTransSumOutputParams : NumUsed = .NumValveTransSumParamsUsed
                Case objtypesEnum.objtypeHexTransient : Order = .DisplayOrderHexTrans : Params = HexTransSumOutputParams : NumUsed = .NumHexTransSumParamsUsed
                Case objtypesEnum.objtypeTankTransient : Order = .DisplayOrderTankTrans : Params = TankTransSumOutputParams : NumUsed = .NumTankTransSumParamsUsed
                Case objtypesEnum.objtypeSizingSizingTable : Order = .DisplayOrderPipeOpt : Params = PipeOptOutputParams : NumUsed = .NumPipeOptParamsUsed
                ' Pipe and junction cost reports and additional losses share one order and one
                ' parameter table.
                Case objtypesEnum.objtypeCostReportPipes, objtypesEnum.objtypeCostReportJcts, objtypesEnum.objtypeAddLoss : Order = .DisplayOrderCostReport : Params = CostReportOutputParams : NumUsed = .NumCostReportParamsUsed
                Case objtypesEnum.objtypePipeHTOutput : Order = .DisplayOrderPipeHT : Params = PipeHTOutputParams : NumUsed = .NumPipeHTParamsUsed
                Case objtypesEnum.objtypePipeInternal : Order = .DisplayOrderPipeInternal : Params = PipeInternalParams : NumUsed = .NumPipeInternalParamsUsed
                Case objtypesEnum.objtypeSlurryOutput : Order = .DisplayOrderSlurry : Params = SlurryOutputParams : NumUsed = .NumSlurryParamsUsed
                Case objtypesEnum.objtypeSlurryTransient : Order = .DisplayOrderSlurryTrans : Params = SlurryTransOutputParams : NumUsed = .NumSlurryTransParamsUsed
                Case objtypesEnum.objtypeForceSet : Order = .DisplayOrderForceSum : Params = ForceSumOutputParams : NumUsed = .NumForceSumParamsUsed
            End Select
        End With
        ' A type with no Case, such as a pipe range set, leaves Order and Params as Nothing, so
        ' nothing is added.
        If Order Is Nothing OrElse Params Is Nothing Then Exit Sub
        ' Slot 0 is never read. The bound is the smaller of NumUsed and the last index, so a count
        ' larger than the array can't read past it. Example: NumUsed 12 with Order sized 0 to 9
        ' runs i from 1 to 9.
        For i As Integer = 1 To Math.Min(NumUsed, Order.Length - 1)
            Dim ID As Integer = Order(i).ParamID
            ' A negative or out-of-range ID, or an empty table slot, skips that entry instead of
            ' throwing.
            If ID < 0 OrElse ID > Params.Length - 1 OrElse Params(ID) Is Nothing Then Continue For
            ' Parameters with JctType 0 or below belong to every junction type and always pass.
            ' Example: with JctType 5 asked, parameters tagged 0 or 5 stay and one tagged 3 is
            ' skipped.
            If JctType > 0 AndAlso Params(ID).JctType > 0 AndAlso Params(ID).JctType <> JctType Then Continue For
            ' As the transient pipe tables show them: settling slurry parameters only in that mode,
            ' and in the Max/Min table only the max/min parameters
            If ObjType = objtypesEnum.objtypePipeTransient OrElse ObjType = objtypesEnum.objtypePipeTransientMaxMin Then
                If Output_Mod.IsPipeTransParamSSLOnly(ID) AndAlso Not Workspace_Mod.IsSettlingSlurryMode() Then Continue For
                ' An entry is dropped if either the settling slurry check or the max/min check
                ' fails.
                If ObjType = objtypesEnum.objtypePipeTransientMaxMin AndAlso Not Output_Mod.IsPipeParamMaxMin(ID) Then Continue For
            End If
            ' Every list gets exactly one entry per kept parameter, so index k means the same
            ' parameter in all three.
            ParamList.Add(ID)
            UnitFamilyList.Add(Params(ID).UnitType)
            ' Missing display units become an empty string, so UnitsList never holds Nothing.
            UnitsList.Add(If(Order(i).OutputDisplayUnits, ""))
        Next
    End Sub

End Module

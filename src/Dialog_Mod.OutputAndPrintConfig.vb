' Writes the output-display, print-page and graph settings held in OutputData, PrintPageConfigs
' and CurrentGraphFormat as labelled text lines to a StreamWriter that the caller supplies. Each
' of the three Save routines writes one section and ends it with an empty or space-only line, so a
' caller can write them one after another into the same stream. List values are comma-separated
' after a "Label= " or "Key=" prefix, and text that could contain commas or line breaks is escaped
' with control characters. None of the routines opens, flushes or closes the stream.
Partial Module Dialog_Mod
#Region "Output File Configuration Save and Load"
    ''' <summary>
    ''' Writes two lines for each of eight output tables (pipe, junction, pipe transient, pump
    ''' summary, valve summary, slurry, slurry transient, force summary): first the ParamIDs in
    ''' display order, then their display units. Both loops run over the same 1-based range, so the
    ''' nth unit belongs to the nth ParamID. A "General Section Options" line, a set of single-value
    ''' lines and an empty line follow.
    ''' </summary>
    Friend Sub SaveOutputPref(ByVal StreamWriter As IO.StreamWriter)
        ' Errors are suppressed only when EXE_Mode is set: a failing statement is skipped and
        ' writing resumes at the next one. Otherwise any exception, such as an index past the end
        ' of a DisplayOrder array, propagates to the caller with part of the section already
        ' written.
        If EXE_Mode Then On Error Resume Next
        Dim Temp As String
        Dim Index As Integer
        ' With NumPipeParamsUsed = 3 and ParamIDs 4, 1 and 9 this produces "Pipe Data Order=
        ' 4,1,9". With a count of 0 the loop never runs, and only the label and its trailing space
        ' are written.
        Temp = "Pipe Data Order= "
        For Index = 1 To OutputData.NumPipeParamsUsed
            ' A separator goes only before the second and later items, so the list has no leading
            ' or trailing comma.
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderPipe(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Pipe Data Units= "
        For Index = 1 To OutputData.NumPipeParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            ' Units are appended as stored, with no conversion through ToSTR.
            Temp = Temp & OutputData.DisplayOrderPipe(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Junction Data Order= "
        For Index = 1 To OutputData.NumJctParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderJct(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Junction Data Units= "
        For Index = 1 To OutputData.NumJctParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderJct(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")

        ' Transient pipe parameters have their own count and order array, separate from the
        ' steady-state pipe list above.
        Temp = "Pipe Transient Data Order= "
        For Index = 1 To OutputData.NumPipeTransParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderPipeTrans(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Pipe Transient Data Units= "
        For Index = 1 To OutputData.NumPipeTransParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderPipeTrans(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Pump Summary Order= "
        ' The summary tables follow the same pattern of an order line followed by a units line.
        For Index = 1 To OutputData.NumPumpSumParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderPumpSum(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Pump Summary Units= "
        For Index = 1 To OutputData.NumPumpSumParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderPumpSum(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Valve Summary Order= "
        For Index = 1 To OutputData.NumValveSumParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderValveSum(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Valve Summary Units= "
        For Index = 1 To OutputData.NumValveSumParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderValveSum(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")
        Temp = "Slurry Output Order= "
        ' The slurry tables use NumSlurryParamsUsed and NumSlurryTransParamsUsed as their own
        ' bounds.
        For Index = 1 To OutputData.NumSlurryParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderSlurry(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")
        Temp = "Slurry Output Units= "
        For Index = 1 To OutputData.NumSlurryParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderSlurry(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")
        Temp = "Slurry Transient Order= "
        For Index = 1 To OutputData.NumSlurryTransParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderSlurryTrans(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")
        Temp = "Slurry Transient Units= "
        For Index = 1 To OutputData.NumSlurryTransParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderSlurryTrans(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Force Summary Data Order= "
        For Index = 1 To OutputData.NumForceSumParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & ToSTR(OutputData.DisplayOrderForceSum(Index).ParamID)
        Next
        StreamWriter.WriteLine(Temp & "")

        Temp = "Force Summary Data Units= "
        For Index = 1 To OutputData.NumForceSumParamsUsed
            If Index > 1 Then
                Temp = Temp & ","
            End If
            Temp = Temp & OutputData.DisplayOrderForceSum(Index).OutputDisplayUnits
        Next
        StreamWriter.WriteLine(Temp & "")
        With OutputData
            ' This line holds 15 comma-separated fields. The first seven are left empty because
            ' those settings are written on their own lines below. BalanceDetail is field 8,
            ' ShowControlValves 9, ShowReliefValves 10, ShowCheckValves 11, ShowRegularValves 12,
            ' DetailedOptControls 13, field 14 is empty, and ShowThreeWayValves is 15.
            Temp = "General Section Options= "
            Temp = Temp & ","     ' For "WrapHeaders"
            Temp = Temp & ","     ' For "Digits"
            Temp = Temp & ","     ' For "Limit"
            Temp = Temp & ","     ' For "DecAlign"
            Temp = Temp & ","     ' For "Exponential"
            Temp = Temp & ","     ' For "GridsOnlyBW"
            Temp = Temp & ","     ' For "GridsOnlyBW"
            ' Each flag is converted with ToSTR and followed by a comma, except the last.
            Temp = Temp & ToSTR(.BalanceDetail) & ","
            Temp = Temp & ToSTR(.ShowControlValves) & ","
            Temp = Temp & ToSTR(.ShowReliefValves) & ","
            Temp = Temp & ToSTR(.ShowCheckValves) & ","
            Temp = Temp & ToSTR(.ShowRegularValves) & ","
            Temp = Temp & ToSTR(.DetailedOptControls) & ","
            ' Keeping this slot empty holds ShowThreeWayValves at field 15.
            Temp = Temp & ","     ' For "ControlValveSizing"
            Temp = Temp & ToSTR(.ShowThreeWayValves)
            StreamWriter.WriteLine(Temp)

            ' From here each setting gets its own "Key= value" line. CStr of a Boolean writes True
            ' or False.
            StreamWriter.WriteLine("Wrap Headers= " & CStr(.WrapHeaders))
            StreamWriter.WriteLine("Digits= " & CStr(.Digits))
            StreamWriter.WriteLine("Use Exponential= " & CStr(.Exponential))
            StreamWriter.WriteLine("Column Alignment= " & CStr(.DecAlign))
            StreamWriter.WriteLine("Magnitude Limit= " & CStr(.Limit))
            StreamWriter.WriteLine("Output To Printer= " & CStr(.OutputToPrinter))
            StreamWriter.WriteLine("Output To File= " & CStr(.OutputToFile))
            StreamWriter.WriteLine("Auto Transfer Results= " & CStr(.AutoTransfer))
            StreamWriter.WriteLine("Transfer Valve State= " & CStr(.XferValveState))
            StreamWriter.WriteLine("Save Model After Transfer= " & CStr(.SaveModel))
            ' The title is written unaltered, so it takes up the rest of the line after the key.
            StreamWriter.WriteLine("Analysis Title= " & .Title)
            ' This flag goes through CBooleanWrite rather than CStr, as ShowGridsBW does below.
            StreamWriter.WriteLine("DAReverseColors= " & CBooleanWrite(.DesignAlertReverseColors))
            ' Colours are stored as OLE colour integers from ColorTranslator.ToOle, which
            ' ColorTranslator.FromOle converts back into a Color.
            StreamWriter.WriteLine("DABackColor= " & ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertBackColor)))
            StreamWriter.WriteLine("DAForeColor= " & ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertForeColor)))
            StreamWriter.WriteLine("GridHeaderColor= " & ToSTR(System.Drawing.ColorTranslator.ToOle(.HeaderColor)))
            StreamWriter.WriteLine("GridFixedColumnColor= " & ToSTR(System.Drawing.ColorTranslator.ToOle(.FixedColColor)))
            StreamWriter.WriteLine("ShowGridsBW= " & CBooleanWrite(.ShowGridsBW))
            StreamWriter.WriteLine("ShowResultsDiagCol= " & ToSTR(.ShowResultsDiagCol))
            ' The transient table type, message limit and force flags are written with CStr like
            ' the other single values.
            StreamWriter.WriteLine("MaxMin Table= " & CStr(.MaxMinTransientType))
            StreamWriter.WriteLine("Max Trans Messages= " & CStr(.MaxMesagesPerJct))
            StreamWriter.WriteLine("Include Friction= " & CStr(.ForceIncFriction))
            StreamWriter.WriteLine("Include Momentum= " & CStr(.ForceIncMomemtum))
            StreamWriter.WriteLine("Show Jct Connectors= " & CStr(.ShowJctConnectors))

            ' The empty line ends the output-preferences section.
            StreamWriter.WriteLine()
        End With
    End Sub
#End Region

#Region "Print Page Configurations"

    ''' <summary>
    ''' Writes one line per print-page property in the form "Name=0," followed by the values of
    ''' PrintPageConfigs(1) through (5), comma-separated with no trailing comma. The leading 0 fills
    ''' element 0, so splitting the text after "=" on commas puts config n at element n. For
    ''' example, box heights of 10, 12, 10, 8 and 8 give "BoxHeight=0,10,12,10,8,8".
    ''' </summary>
    Friend Sub SavePrintPageConfig(ByVal StreamWriter As IO.StreamWriter)
        ' Errors are suppressed unconditionally here. Because each value and its comma are written
        ' in a single Write call, a value that throws is dropped together with its separator, and
        ' the line then has one element fewer.
        On Error Resume Next
        StreamWriter.Write("BoxFont=0,")
        ' The font text is escaped: commas become character 20 and CrLf pairs become character 21,
        ' so the font neither splits into extra list elements nor breaks the line. Reading it back
        ' means reversing both replacements.
        StreamWriter.Write(FontToString(PrintPageConfigs(1).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(2).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(3).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(4).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        ' The fifth value has no trailing comma. WriteLine then ends the line.
        StreamWriter.Write(FontToString(PrintPageConfigs(5).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)))
        StreamWriter.WriteLine()

        StreamWriter.Write("BoxHeight=0,")
        ' Numeric and Boolean values are converted with CStr before the comma is appended.
        StreamWriter.Write(CStr(PrintPageConfigs(1).BoxHeight) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(2).BoxHeight) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(3).BoxHeight) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(4).BoxHeight) & ",")
        StreamWriter.Write(PrintPageConfigs(5).BoxHeight)
        StreamWriter.WriteLine()

        StreamWriter.Write("BoxMiddleText=0,")
        ' Middle text gets the same escaping as the fonts. "Rev A, draft" followed by a CrLf and
        ' "Page 2" becomes "Rev A" + chr 20 + " draft" + chr 21 + "Page 2", which stays a single
        ' list element on a single line.
        StreamWriter.Write(PrintPageConfigs(1).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(2).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(3).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(4).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(5).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)))
        StreamWriter.WriteLine()

        StreamWriter.Write("BoxPosition=0,")
        ' BoxPosition is stored as its integer value through CInt.
        StreamWriter.Write(CInt(PrintPageConfigs(1).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(2).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(3).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(4).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(5).BoxPosition))
        StreamWriter.WriteLine()


        StreamWriter.Write("ImagePath=0,")
        ' Image paths are written as stored, each followed by a comma except the fifth.
        StreamWriter.Write(PrintPageConfigs(1).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(2).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(3).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(4).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(5).ImagePath)
        StreamWriter.WriteLine()

        StreamWriter.Write("Landscape=0,")
        ' Landscape is converted with CStr, so a Boolean flag is written as True or False.
        StreamWriter.Write(CStr(PrintPageConfigs(1).Landscape) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(2).Landscape) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(3).Landscape) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(4).Landscape) & ",")
        StreamWriter.Write(PrintPageConfigs(5).Landscape)
        StreamWriter.WriteLine()

        StreamWriter.Write("LineColor=0,")
        ' Line colours use the same OLE colour integer form as the design-alert and grid colours.
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(1).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(2).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(3).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(4).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(5).LineColor))
        StreamWriter.WriteLine()

        StreamWriter.Write("LineStyle=0,")
        ' LineStyle, like BoxPosition and PaperKind, is saved as an integer through CInt.
        StreamWriter.Write(CInt(PrintPageConfigs(1).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(2).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(3).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(4).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(5).LineStyle))
        StreamWriter.WriteLine()

        StreamWriter.Write("LineWidth=0,")
        ' Line widths use CStr, while the bottom, right and top margins go through CDecimalWrite.
        StreamWriter.Write(CStr(PrintPageConfigs(1).LineWidth) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(2).LineWidth) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(3).LineWidth) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(4).LineWidth) & ",")
        StreamWriter.Write(PrintPageConfigs(5).LineWidth)
        StreamWriter.WriteLine()


        StreamWriter.Write("marginBottom=0,")
        ' Margin values are formatted by CDecimalWrite rather than CStr.
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginBottom) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginBottom) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginBottom) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginBottom) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginBottom))
        StreamWriter.WriteLine()

        StreamWriter.Write("marginLeft=0,")
        StreamWriter.Write(CStr(PrintPageConfigs(1).marginLeft) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(2).marginLeft) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(3).marginLeft) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(4).marginLeft) & ",")
        StreamWriter.Write(PrintPageConfigs(5).marginLeft)
        StreamWriter.WriteLine()

        StreamWriter.Write("marginLeft=0,")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginLeft))
        StreamWriter.WriteLine()

        StreamWriter.Write("marginRight=0,")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginRight))
        StreamWriter.WriteLine()

        StreamWriter.Write("marginTop=0,")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginTop))
        StreamWriter.WriteLine()

        StreamWriter.Write("Scaling=0,")
        ' Scaling is joined to the comma with "&", which converts it to its string form.
        StreamWriter.Write(PrintPageConfigs(1).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(2).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(3).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(4).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(5).Scaling)
        StreamWriter.WriteLine()

        StreamWriter.Write("StretchImage=0,")
        ' StretchImage is converted with CStr in the same way as Landscape.
        StreamWriter.Write(CStr(PrintPageConfigs(1).StretchImage) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(2).StretchImage) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(3).StretchImage) & ",")
        StreamWriter.Write(CStr(PrintPageConfigs(4).StretchImage) & ",")
        StreamWriter.Write(PrintPageConfigs(5).StretchImage)
        StreamWriter.WriteLine()

        StreamWriter.Write("PaperKind=0,")
        ' PaperKind is stored as its integer value, as BoxPosition is.
        StreamWriter.Write(CInt(PrintPageConfigs(1).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(2).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(3).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(4).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(5).PaperKind))
        StreamWriter.WriteLine()
        ' The WriteLine above ends the PaperKind line. This call then writes a line holding a
        ' single space, which closes the print-page section.
        StreamWriter.WriteLine(" ")
    End Sub
#End Region

#Region "Graph Configurations"
    ''' <summary>
    ''' Writes CurrentGraphFormat as the single value of one line, with CrLf pairs replaced by
    ''' character 21 so that a multi-line format fits on that line. Commas are left alone because
    ''' the whole rest of the line is the value. The key has a space before the "=", unlike the
    ''' print-page keys, and an empty line follows. With errors suppressed, a throwing Replace skips
    ''' the whole line, but the empty line is still written.
    ''' </summary>
    Friend Sub SaveGraphConfig(ByVal StreamWriter As IO.StreamWriter)
        On Error Resume Next
        StreamWriter.WriteLine("CurrentGraphFormat =" & CurrentGraphFormat.Replace(vbCrLf, Convert.ToChar(21)))
        StreamWriter.WriteLine()
    End Sub
#End Region

End Module

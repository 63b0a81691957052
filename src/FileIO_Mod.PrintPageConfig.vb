' Loads and saves print page settings for five page configurations held in PrintPageConfigs(1) to
' PrintPageConfigs(5). PrintPageConfigRead asks GetInputLine for one key at a time and spreads
' fields 1 to 5 of that key's comma-separated line over the five configurations.
' Write_INI_PrintPageConfig rebuilds the INI file through a temporary file. It replaces only the
' [PrintPageConfig] section with what SavePrintPageConfig writes and copies the other sections
' around it. Text that may hold commas or line breaks is stored with character codes 20 and 21 in
' their place, and the reader turns these back.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.ComponentModel
Imports System.Web.HttpUtility
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Conversion
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraPrinting
Imports DevExpress.Export
Imports System.Drawing.Printing
Partial Module FileIO_Mod

    ''' <summary>
    ''' ErrLocation is cleared when every key is read without an exception and set to "Print Page
    ''' Configuration" otherwise. A key that GetInputLine does not find, shown by ilr not being
    ''' positive, leaves that field unchanged in all five configurations.
    ''' </summary>
    Public Sub PrintPageConfigRead(ByRef ErrLocation As String)
        Try

            Dim ilr As Integer = 0
            Dim ilr_line As String = ""
            Dim line() As String

            GetInputLine("BoxFont", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                ' Field 0 is skipped, and fields 1 to 5 go to configurations 1 to 5. A line with
                ' fewer than six fields raises an index exception that ends the whole read through
                ' the outer Catch. Splitting runs before character 20 is turned back into a comma,
                ' so a font description keeps its own commas only in that escaped form.
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).BoxFont = CommonControls.FontFromString(line(1).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10)))
                PrintPageConfigs(2).BoxFont = CommonControls.FontFromString(line(2).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10)))
                PrintPageConfigs(3).BoxFont = CommonControls.FontFromString(line(3).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10)))
                PrintPageConfigs(4).BoxFont = CommonControls.FontFromString(line(4).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10)))
                PrintPageConfigs(5).BoxFont = CommonControls.FontFromString(line(5).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10)))
            End If

            GetInputLine("BoxHeight", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                ' Option Strict Off lets the text field be assigned with implicit conversion to
                ' the property's type. Text that cannot convert throws, and the outer Catch stops
                ' the read there.
                PrintPageConfigs(1).BoxHeight = line(1)
                PrintPageConfigs(2).BoxHeight = line(2)
                PrintPageConfigs(3).BoxHeight = line(3)
                PrintPageConfigs(4).BoxHeight = line(4)
                PrintPageConfigs(5).BoxHeight = line(5)
            End If

            GetInputLine("BoxMiddleText", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                ' Unlike the other keys, a failure here, such as a short line, is swallowed so the
                ' keys after it still load. Configurations assigned before the failing field keep
                ' their new text.
                Try
                    line = ilr_line.Split(","c)
                    PrintPageConfigs(1).BoxMiddleText = line(1).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                    PrintPageConfigs(2).BoxMiddleText = line(2).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                    PrintPageConfigs(3).BoxMiddleText = line(3).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                    PrintPageConfigs(4).BoxMiddleText = line(4).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                    PrintPageConfigs(5).BoxMiddleText = line(5).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                Catch ex As Exception
                End Try
            End If

            GetInputLine("BoxPosition", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).BoxPosition = line(1)
                PrintPageConfigs(2).BoxPosition = line(2)
                PrintPageConfigs(3).BoxPosition = line(3)
                PrintPageConfigs(4).BoxPosition = line(4)
                PrintPageConfigs(5).BoxPosition = line(5)
            End If

            GetInputLine("ImagePath", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).ImagePath = line(1).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                PrintPageConfigs(2).ImagePath = line(2).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                PrintPageConfigs(3).ImagePath = line(3).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                PrintPageConfigs(4).ImagePath = line(4).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
                PrintPageConfigs(5).ImagePath = line(5).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), Chr(13) & Chr(10))
            End If

            GetInputLine("Landscape", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).Landscape = line(1)
                PrintPageConfigs(2).Landscape = line(2)
                PrintPageConfigs(3).Landscape = line(3)
                PrintPageConfigs(4).Landscape = line(4)
                PrintPageConfigs(5).Landscape = line(5)
            End If

            GetInputLine("LineColor", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                ' FromOle takes an OLE colour integer, and Option Strict Off converts the text
                ' field to Integer before the call.
                PrintPageConfigs(1).LineColor = System.Drawing.ColorTranslator.FromOle(line(1))
                PrintPageConfigs(2).LineColor = System.Drawing.ColorTranslator.FromOle(line(2))
                PrintPageConfigs(3).LineColor = System.Drawing.ColorTranslator.FromOle(line(3))
                PrintPageConfigs(4).LineColor = System.Drawing.ColorTranslator.FromOle(line(4))
                PrintPageConfigs(5).LineColor = System.Drawing.ColorTranslator.FromOle(line(5))
            End If

            GetInputLine("LineStyle", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).LineStyle = line(1)
                PrintPageConfigs(2).LineStyle = line(2)
                PrintPageConfigs(3).LineStyle = line(3)
                PrintPageConfigs(4).LineStyle = line(4)
                PrintPageConfigs(5).LineStyle = line(5)
            End If

            GetInputLine("LineWidth", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).LineWidth = line(1)
                PrintPageConfigs(2).LineWidth = line(2)
                PrintPageConfigs(3).LineWidth = line(3)
                PrintPageConfigs(4).LineWidth = line(4)
                PrintPageConfigs(5).LineWidth = line(5)
            End If

            GetInputLine("marginBottom", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                ' Margins go through CommonNumbers.CDecimalRead rather than the implicit
                ' conversion used for the other non-text keys.
                PrintPageConfigs(1).marginBottom = CommonNumbers.CDecimalRead(line(1))
                PrintPageConfigs(2).marginBottom = CommonNumbers.CDecimalRead(line(2))
                PrintPageConfigs(3).marginBottom = CommonNumbers.CDecimalRead(line(3))
                PrintPageConfigs(4).marginBottom = CommonNumbers.CDecimalRead(line(4))
                PrintPageConfigs(5).marginBottom = CommonNumbers.CDecimalRead(line(5))
            End If

            GetInputLine("marginLeft", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).marginLeft = CommonNumbers.CDecimalRead(line(1))
                PrintPageConfigs(2).marginLeft = CommonNumbers.CDecimalRead(line(2))
                PrintPageConfigs(3).marginLeft = CommonNumbers.CDecimalRead(line(3))
                PrintPageConfigs(4).marginLeft = CommonNumbers.CDecimalRead(line(4))
                PrintPageConfigs(5).marginLeft = CommonNumbers.CDecimalRead(line(5))
            End If

            GetInputLine("marginRight", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).marginRight = CommonNumbers.CDecimalRead(line(1))
                PrintPageConfigs(2).marginRight = CommonNumbers.CDecimalRead(line(2))
                PrintPageConfigs(3).marginRight = CommonNumbers.CDecimalRead(line(3))
                PrintPageConfigs(4).marginRight = CommonNumbers.CDecimalRead(line(4))
                PrintPageConfigs(5).marginRight = CommonNumbers.CDecimalRead(line(5))
            End If

            GetInputLine("marginTop", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).marginTop = CommonNumbers.CDecimalRead(line(1))
                PrintPageConfigs(2).marginTop = CommonNumbers.CDecimalRead(line(2))
                PrintPageConfigs(3).marginTop = CommonNumbers.CDecimalRead(line(3))
                PrintPageConfigs(4).marginTop = CommonNumbers.CDecimalRead(line(4))
                PrintPageConfigs(5).marginTop = CommonNumbers.CDecimalRead(line(5))
            End If

            GetInputLine("Scaling", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).Scaling = line(1)
                PrintPageConfigs(2).Scaling = line(2)
                PrintPageConfigs(3).Scaling = line(3)
                PrintPageConfigs(4).Scaling = line(4)
                PrintPageConfigs(5).Scaling = line(5)
            End If

            GetInputLine("StretchImage", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).StretchImage = line(1)
                PrintPageConfigs(2).StretchImage = line(2)
                PrintPageConfigs(3).StretchImage = line(3)
                PrintPageConfigs(4).StretchImage = line(4)
                PrintPageConfigs(5).StretchImage = line(5)
            End If

            GetInputLine("PaperKind", ilr, ilr_line, ErrLocation)
            If ilr > 0 Then
                line = ilr_line.Split(","c)
                PrintPageConfigs(1).PaperKind = line(1)
                PrintPageConfigs(2).PaperKind = line(2)
                PrintPageConfigs(3).PaperKind = line(3)
                PrintPageConfigs(4).PaperKind = line(4)
                PrintPageConfigs(5).PaperKind = line(5)
            End If

            ' This is reached only after every key has been processed, so a cleared ErrLocation
            ' means the whole section loaded.
            ErrLocation = ""

        Catch ex As Exception
            ' Keys read before the exception keep their new values in PrintPageConfigs, and the
            ' keys after it are left as they were.
            ErrLocation = "Print Page Configuration"
        End Try
    End Sub

    Public Sub Write_INI_PrintPageConfig()
        Dim temp_FileName As String
        Dim fp As System.IO.StreamWriter
        Dim rl As System.IO.StreamReader
        Dim line As String
        Dim EndString As String

        Try
            ' Output goes to a temporary file first, so the INI file is only replaced once the
            ' whole new content has been written.
            temp_FileName = GetTempFileName(FilePathObj.pathtypeEnum.pathtypeINIFile)

            ' Both streams use Encoding.Default, so copied lines keep the same code page they were
            ' read with.
            fp = New System.IO.StreamWriter(temp_FileName, False, System.Text.Encoding.Default)
            rl = New System.IO.StreamReader(INI_FileName, System.Text.Encoding.Default)
            line = ""
            ' Option Compare Text makes this header match case-insensitive. The header line itself
            ' is written out before the loop stops, and every copied line is trimmed, so leading
            ' and trailing spaces are dropped from the rebuilt file.
            Do Until line = "[PrintPageConfig]" Or rl.EndOfStream = True
                line = rl.ReadLine()
                line = line.Trim()
                fp.WriteLine(line)
            Loop
            ' When the header was not found, it is written here so the new section
            ' still has a heading.
            If line <> "[PrintPageConfig]" Then
                fp.WriteLine()
                fp.WriteLine("[PrintPageConfig]")
            End If
            ' The new section body is written straight after the header, in place of the old one.
            SavePrintPageConfig(fp)

            line = ""
            ' This skips the old section's lines up to the next line starting with "[". When the
            ' header was never found, the first loop has already reached the end of the file. This
            ' loop then exits at once with line = "", and nothing further is copied.
            Do Until (line <> "" AndAlso line.Substring(0, 1) = "[") Or rl.EndOfStream = True
                line = rl.ReadLine()
            Loop


            ' The next section's header was consumed by the skip loop, so it is written here
            ' before the rest of the file is copied.
            If line <> "" AndAlso line.Substring(0, 1) = "[" Then
                fp.WriteLine(line)
                line = ""
                Do Until rl.EndOfStream = True
                    line = rl.ReadLine()
                    line = line.Trim()
                    fp.WriteLine(line)
                Loop
            End If
            ' Both streams are closed before FileCopy so the temporary file is fully flushed and
            ' the INI file is not held open while it is overwritten.
            fp.Close()
            rl.Close()
            ' The INI file is overwritten by copying rather than by renaming, and the temporary
            ' file is then deleted. A backup of the new INI file is made last.
            FileCopy(temp_FileName, INI_FileName)
            Kill(temp_FileName)
            BackupFile(FilePathObj.pathtypeEnum.pathtypeINIFile)
        Catch ex As Exception
            Dim emptyFile As System.IO.StreamWriter
            ' rl is still Nothing when the failure came before the reader opened, for example when
            ' INI_FileName does not exist. An empty INI file is then created so a later save can
            ' open it.
            If rl Is Nothing Then
                If Not CommonFiles.FileExists(INI_FileName) Then
                    emptyFile = New System.IO.StreamWriter(INI_FileName, False, System.Text.Encoding.Default)
                    emptyFile.Close()
                End If
            Else
                rl.Close()
            End If
            ' Err.Number and Err.Description are filled by Visual Basic from the caught exception.
            EndString = "Error updating initialization page configration. User updates not made. Error #" & CommonStrings.ToSTR(Err.Number) & ": " & Err.Description
            ShowMessage(EndString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
            If fp IsNot Nothing Then fp.Close()
            ' The partly written temporary file is removed. The INI file is only replaced at
            ' FileCopy, so a failure before that step leaves it unchanged.
            If CommonFiles.FileExists(temp_FileName) Then Kill(temp_FileName)
        End Try
    End Sub

End Module

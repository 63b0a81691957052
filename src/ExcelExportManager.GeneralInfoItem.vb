' Writes one general-information item of an Excel export into a worksheet, picking the text by the
' item's ParameterID. Each ID from 0 to 12 builds a single string from a localized label and
' project, scenario or system-property data, and that string is written to the item's start cell.
' ID 13 instead copies every entry of the general output list box into consecutive rows, starting
' at the start cell and staying in its column. Before each cell is written, CheckForCellData is
' called with the same workbook, worksheet and row values. When the item asks for Excel comments,
' ProcessComments then annotates that cell.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Partial Friend Class ExcelExportManager
#Region "Declarations"

#End Region


    Private Sub ProcessExcelExportItemOther(ByRef ExcelWorksheet As Excel.Worksheet, ByRef ExportItem As ExcelExportItem, ByVal ExportItemRow As Integer)

        Dim NewData As String
        Dim Row As Integer, Col As Integer, RCAddress As String

        Dim AtmParenth As String = ""
        Dim RowOffset As Integer = 0
        Dim ColumnOffset As Integer = 0
        Dim NewTextBlock As String = ""
        Dim IVRowOffset As Integer = 0
        Dim IVColumnOffset As Integer = 0
        Dim NoteWord1 As String = ""

        Dim Temp_DNS As List(Of String)

        Dim NoteWord As String

        ' Sets the prefix put before the fixed property values of IDs 8 to 12. Viscosity and
        ' vapor-pressure modes get "Default " unless density is constant, and density and
        ' temperature-dependent modes get none. If no case matches, NoteWord stays Nothing, and VB
        ' concatenates Nothing as an empty string.
        Select Case ComponentData.SystemData.VariableProperties
            Case SystemPropertiesNS.VariableEnum.varPROPERTIESDENSITY
                NoteWord = ""
            Case SystemPropertiesNS.VariableEnum.varPROPERTIESVISCOSITY
                If ComponentData.SystemData.ConstantDensity = SystemPropertiesNS.BooleanEnum.Yes Then
                    NoteWord = ""
                Else
                    NoteWord = "Default "
                End If
            Case SystemPropertiesNS.VariableEnum.varPROPERTIESVAPORPRESSURE
                If ComponentData.SystemData.ConstantDensity = SystemPropertiesNS.BooleanEnum.Yes Then
                    NoteWord = ""
                Else
                    NoteWord = "Default "
                End If
            Case SystemPropertiesNS.VariableEnum.varTEMPERATUREDEPENDENT
                NoteWord = ""
        End Select

        ' Turns the A1-style start cell into the Row and Col that every later write uses as its
        ' target, so this call must come before the export block.
        ConvertExcelCellReferenceToRC(ExportItem.StartCell, Row, Col, RCAddress)

        Select Case ExportItem.ParameterID

            ' IDs 0 to 5 all take the form "<label>: <value>". The scenario IDs read whichever
            ' scenario ScenarioMgr.CurrentNumber points to.
            Case Is = 0
                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Title") & ": " & ComponentData.OutputData.Title.Trim

            Case Is = 1
                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Analysis run on") & ": " & SolveMod.StartDateAndTime

            Case Is = 2
                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Input File") & ": " & GlobalDeclarations.ProjectPathName

            Case Is = 3
                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Output File") & ": " & ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).TransientOutputFileNameFullPath

            Case Is = 4
                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).Name

            Case Is = 5
                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber).FullPath

            Case Is = 6

                ' Only ProjectFluid(1) is consulted, here and in IDs 7 to 9. Only the fluid-source
                ' name goes into the text; it is a literal, except for user-defined fluids, whose
                ' name is localized.
                Select Case ComponentData.SystemData.ProjectFluid(1).FluidType

                    Case Is = FluidEnum.fldUserDefined
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "User Specified")

                    Case Is = FluidEnum.fldNative
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": AFT Standard"

                    Case Is = FluidEnum.fldChempak
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": Chempak"

                    Case Is = FluidEnum.fldChempakMixture
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": Chempak Mixture"

                    Case Is = FluidEnum.fldASMESteamWaterTables
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": ASME Steam/Water Tables"

                    Case Is = FluidEnum.fldBayerLiquor
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": Bayer Liquor"

                    Case Is = GlobalDeclarations.FluidEnum.fldREFPROP
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": REFPROP"

                    Case Is = FluidEnum.fldREFPROPMixture
                        NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database") & ": REFPROP Mixture"

                End Select


            Case Is = 7
                With ComponentData.SystemData.ProjectFluid(1)

                    Select Case ComponentData.SystemData.ProjectFluid(1).FluidType

                        ' User-defined fluids show only their alias, after "= " rather than ": ".
                        Case Is = FluidEnum.fldUserDefined

                            NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & "= " & .FluidNameAlias.Trim

                        Case Is = FluidEnum.fldNative, FluidEnum.fldChempak, FluidEnum.fldChempakMixture, FluidEnum.fldASMESteamWaterTables, FluidEnum.fldBayerLiquor, GlobalDeclarations.FluidEnum.fldREFPROP, FluidEnum.fldREFPROPMixture

                            ' The library name is added in parentheses only when a non-empty alias
                            ' differs from it. For example, alias "Water A" and name "Water" give
                            ' "Fluid: Water A (Water)", while an empty alias gives "Fluid: Water".
                            If .FluidNameAlias <> .FluidName And Not CommonStrings.EmptyString(.FluidNameAlias) Then

                                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & NoteWord1 & ": " & .FluidNameAlias & " (" & .FluidName & ")"
                            Else
                                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid") & NoteWord1 & ": " & .FluidName

                            End If

                    End Select

                End With

            Case Is = 8
                With ComponentData.SystemData
                    ' Only the Chempak, ASME, and REFPROP sources get a pressure line. Native,
                    ' Bayer Liquor and user-defined fluids fall to Case Else and export the
                    ' localized "N/A".
                    Select Case ComponentData.SystemData.ProjectFluid(1).FluidType

                        Case FluidEnum.fldChempak, FluidEnum.fldChempakMixture, FluidEnum.fldASMESteamWaterTables, FluidEnum.fldREFPROP, FluidEnum.fldREFPROPMixture

                            ' When pressure units exist, the number is formatted by ToSTR and
                            ' followed by its units; otherwise the value is the localized
                            ' "Unspecified" text.
                            If UnitsExist(.PressureUnits) Then
                                NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & .PressureUnits
                            Else
                                NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Unspecified")
                            End If


                        Case Else

                            NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")

                    End Select

                End With



            Case Is = 9
                With ComponentData.SystemData
                    Select Case ComponentData.SystemData.ProjectFluid(1).FluidType

                        Case Is = FluidEnum.fldUserDefined
                            NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")

                        ' For native fluids the line's label depends on the fluid's
                        ' independent-variable type. Without temperature units, the whole cell
                        ' becomes "N/A" instead of a labelled line.
                        Case FluidEnum.fldNative
                            If UnitsExist(.TemperatureUnits) Then
                                Select Case ComponentData.SystemData.ProjectFluid(1).IndependentVariableType
                                    Case Is = FluidPresetEnum.presetDensity
                                        NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & .TemperatureUnits

                                    Case Is = FluidPresetEnum.presetViscosity, Is = FluidPresetEnum.presetSolids
                                        NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solids") & "= " & ToSTR(.Temperature) & " " & .TemperatureUnits

                                End Select

                            Else
                                NewData = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
                            End If


                        ' Unlike native fluids, these sources keep the label when units are
                        ' missing and write "Temperature= N/A".
                        Case Is = FluidEnum.fldChempak, Is = FluidEnum.fldChempakMixture, FluidEnum.fldASMESteamWaterTables, FluidEnum.fldBayerLiquor, GlobalDeclarations.FluidEnum.fldREFPROP, FluidEnum.fldREFPROPMixture
                            If UnitsExist(.TemperatureUnits) Then
                                NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & .TemperatureUnits
                            Else
                                NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A")
                            End If

                    End Select

                End With

            Case Is = 10
                ' IDs 10 to 12 share one pattern: prefix, label, "= ", then either value and units
                ' or "Unspecified". With the English label and a "Default " prefix, a density of
                ' 62.4 in lbm/ft3 exports as "Default Density= 62.4 lbm/ft3", assuming ToSTR
                ' renders 62.4 unchanged.
                If UnitsExist(ComponentData.SystemData.DensityUnits) Then
                    NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & ToSTR(ComponentData.SystemData.Density) & " " & ComponentData.SystemData.DensityUnits
                Else
                    NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density") & "= " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified")
                End If

            Case Is = 11
                If UnitsExist(ComponentData.SystemData.ViscosityUnits) Then
                    NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & ToSTR(ComponentData.SystemData.Viscosity) & " " & ComponentData.SystemData.ViscosityUnits
                Else
                    NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified")
                End If


            Case Is = 12
                If UnitsExist(ComponentData.SystemData.VaporPressureUnits) Then
                    NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & ToSTR(ComponentData.SystemData.VaporPressure) & " " & ComponentData.SystemData.VaporPressureUnits
                Else
                    NewData = NoteWord & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified")
                End If

            Case Is = 13

                ' Temp_DNS is created only in this branch. Its being non-Nothing is what switches
                ' the export below from a single cell to one row per list entry.
                Temp_DNS = New List(Of String)
                ' Each list-box item is converted with CStr, so the text copied is the item's
                ' string form, in list order.
                For Each TempData In GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items
                    Temp_DNS.Add(CStr(TempData))
                Next

        End Select

        '------------------------------------------------------------------------------------------------------------------
        ' Export Data.
        '------------------------------------------------------------------------------------------------------------------
        If Temp_DNS Is Nothing Then

            ' CheckForCellData runs before the write, while the target cell still holds its
            ' earlier content.
            Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, Row, Col)

            ExcelWorksheet.Cells(Row, Col).Value2 = NewData

            If ExportItem.ExcelComments Then

                ' Single-value items are annotated with the "General Information" caption.
                Call ProcessComments(ExcelWorksheet, ExportItemRow, Row, Col, "General Information", "None")

            End If
        Else

            ' cntCell is the row offset from the start cell. With a start row of 5 and three list
            ' entries, the entries land in rows 5, 6 and 7 of column Col.
            Dim cntCell As Integer = 0

            For Each TempData As String In Temp_DNS

                ' Each target row is passed to CheckForCellData before it is written.
                Call CheckForCellData(ExcelWorkbook.Name, ExcelWorksheet, WhatDataIsOverwritten.Data, ExportItemRow, (Row + cntCell), Col)

                ExcelWorksheet.Cells(Row + cntCell, Col).Value2 = TempData

                ' Blank or whitespace-only entries are still written, which keeps rows aligned
                ' with list positions, but they get no comment.
                If ExportItem.ExcelComments And TempData.Trim <> "" Then

                    Call ProcessComments(ExcelWorksheet, ExportItemRow, Row + cntCell, Col, "General Output Information", "None")

                End If

                ' The offset advances for every entry, blank ones included, so each entry keeps
                ' its own row.
                cntCell = cntCell + 1

            Next

        End If

    End Sub

End Class

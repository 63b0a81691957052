' Writes a text summary of the global SystemData settings into a ListBox, one item per line: the
' ambient pressure model, gravity and the two Reynolds transition numbers. Labels come from
' LanguageObj and unit names from GetCustomDisplayUnit. The pressure section depends on
' AmbientPressureVariation. In the table case, rows are tab-separated and line up on the single
' tab stop set first.
Option Strict Off
Option Explicit On

Imports DevExpress.Utils.Drawing
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraCharts
Imports System.Windows.Forms

Partial Module Output_Mod
    '=================================================================
    '   GeneralSystemInfo
    '       Prepates general system information for the Batch Data tab
    'CALLS: GetCustomDisplayUnit
    '=================================================================
    Friend Sub GeneralSystemInfo(ByRef List1 As ListBox)
        ' Dimension variables 
        Dim LBSTR As String
        ' i first takes the result of SetTabStopsInListBox and is later reused as the table loop
        ' counter.
        Dim i As Integer
        Dim Tabs(0 To 0) As Integer
        ' In EXE_Mode a failing line is skipped so the rest still prints; otherwise errors reach
        ' the caller.
        If EXE_Mode = True Then
            On Error Resume Next
        End If
        ' The one stop at 50 is where the vbTab-separated Pressure column of the elevation table
        ' starts.
        Tabs(0) = 50
        'Print the System Information to the selected device 
        'Set the Tab Stops 
        i = SetTabStopsInListBox(List1, Tabs)
        'Add information to the output display.
        List1.Items.Add(" ")
        With SystemData
            ' Only these three enum values print anything, so any other value leaves out the
            ' pressure lines.
            Select Case .AmbientPressureVariation
                Case AmbientPressureVariationEnum.ConstantPressure
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure (constant)") & "= " & .AmbientPressure.ToString & " " & GetCustomDisplayUnit(UnitConvertIndex.PressIndex, .AmbientPressureUnits))
                Case AmbientPressureVariationEnum.SubZeroDensity
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure (above zero elevation)") & "= " & .AmbientPressure.ToString & " " & GetCustomDisplayUnit(UnitConvertIndex.PressIndex, .AmbientPressureUnits))
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Sub-zero Elevation Density") & "= " & .AmbientPressSubZeroDensity.ToString & " " & GetCustomDisplayUnit(UnitConvertIndex.Dens_Index, .AmbientPressSubZeroDensityUnits))
                Case AmbientPressureVariationEnum.UseTable
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure Varies By Elevation"))
                    LBSTR = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation") _
                        & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure")
                    List1.Items.Add(LBSTR)
                    ' The units row sits under the header row, with X in length units and Y taken
                    ' from table column 1.
                    LBSTR = GetCustomDisplayUnit(UnitConvertIndex.Length_Index, .AmbientPressureTable.XUnits) _
                        & vbTab & GetCustomDisplayUnit(UnitConvertIndex.PressIndex, .AmbientPressureTable.YUnits(1))
                    List1.Items.Add(LBSTR)
                    ' Points are 1-based and only Y column 1 is shown; with zero points only the
                    ' two heading rows appear.
                    For i = 1 To .AmbientPressureTable.NumDataPoints
                        LBSTR = CStr(.AmbientPressureTable.XValue(i)) _
                            & vbTab & CStr(.AmbientPressureTable.YValue(i, 1))
                        List1.Items.Add(LBSTR)
                    Next
            End Select
            'Gravity
            If .Gravity = 1 Then
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Gravitational Acceleration") & "= " & .Gravity & " g")
            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Gravitational Acceleration") & "= " & .Gravity & " g's")
            End If
            'Reynolds Transitions
            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Turbulent Flow Above Reynolds Number") & "= " & .ReTransTurb)
            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar Flow Below Reynolds Number") & "= " & .ReTransLam)
        End With
    End Sub

End Module

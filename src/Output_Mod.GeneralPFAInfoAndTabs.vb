' Writes PFA pulse, filter and positive displacement pump settings into a list box as readable
' "label = value" lines, and provides lookups for tab page indices and pipe section output-file
' choices. GeneralPFAInfo first runs the two PFA setup calculations and only then reads the shared
' PFAParameters record, so what it lists reflects values after those calls. The GetTabIndex
' overloads scan tab pages by text, name or tag. GetPipeSectionOutfileIndexFromText inverts
' GetPipeSectionOutfileText by trying each enum value in turn. Because of Option Compare Text,
' every string equality test here ignores case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports EGIS.ShapeFileLib
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraEditors
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.API.Native
Imports DevExpress.XtraSpreadsheet.API
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Forms
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Office.Utils
Imports System.Web

Partial Module Output_Mod
#Region "PFA TransientPipesOutputData"
    ''' <summary>
    ''' Appends the report lines to List1 and never clears it, so callers can stack this block after
    ''' other output. Each label goes through LanguageObj for translation, and most optional lines
    ''' appear only when their value is positive or their units string exists.
    ''' </summary>
    Friend Sub GeneralPFAInfo(ByRef List1 As ListBox, AddBlankLine As Boolean)
        Dim i As Integer

        Dim Jct1 As Integer
        Dim Jct2 As Integer
        Dim Add As Boolean

        Dim ArrSize As Integer
        Dim Temp1() As Integer
        Dim Temp2() As Integer

        Dim FromJct As String
        Dim ToJct As String

        Dim s As String
        Dim NewLine As String

        ' In EXE_Mode a failing statement is skipped and the next one runs, so one bad value drops
        ' a single line instead of aborting the whole listing.
        If EXE_Mode Then On Error Resume Next

        ReDim Temp1(0)

        If AddBlankLine Then List1.Items.Add(" ")

        ' These two calls must come before the With block, because the lines below read
        ' PFAParameters and PressureResponseBlockSize after these calculations have run.
        PFA_Mod.CalculatePulsationSetupVariables(PFAParameters)

        PFA_Mod.CalculateSectionPipesVariables()

        With PFAParameters

            List1.Items.Add("===== " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "PULSE INFORMATION", "", "", "", "", "", "") & " =====")

            Add = False
            ' Only a positive junction index is treated as found. A result of zero or less prints
            ' N/A instead of indexing JctObj.
            Jct1 = JctIndexFromTag(.PFAPulseLocationTag)
            If Jct1 > 0 Then
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Properties Applied At", "", "", "", "", "", "") & " = " & JctObj(Jct1).NumberAndName(True, 1, False))

            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Properties Applied At", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", ""))
            End If

            If CommonStrings.UnitsExist(.PFAPulseStartTimeUnits) Then
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Start Time", "", "", "", "", "", "") & " = " & .PFAPulseStartTime.ToString & " " & .PFAPulseStartTimeUnits)
            End If

            ' Magnitude type 0 reports the computed PFAPulseMagnitudeValue under the automatic
            ' label, and shows N/A when that value is not above zero. Any nonzero type prints
            ' PFAUserPulseMagnitudeValue instead, with no positivity check.
            If .PFAPulseMagnitudeType = 0 Then
                If .PFAPulseMagnitudeValue > 0! Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Magnitude", "", "", "", "", "", "") & " = " & .PFAPulseMagnitudeValue.ToString & " " & .PFAPulseMagnitudeUnits & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "(Automatic - Twice Steady-State Flow)", "", "", "", "", "", ""))
                Else
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Magnitude", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", ""))
                End If
            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Magnitude", "", "", "", "", "", "") & " = " & .PFAUserPulseMagnitudeValue.ToString & " " & .PFAPulseMagnitudeUnits)
            End If

            If .PFAUseFiltering Then
                ' The filter type text "Chebyshev" is appended as a literal and is not passed
                ' through LanguageObj.
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Low Pass Filter", "", "", "", "", "", "") & " = Chebyshev")
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Order", "", "", "", "", "", "") & " = " & .PFAFilterOrder.ToString)
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ripple Allowed", "", "", "", "", "", "") & " = " & .PFAFilterRipple.ToString & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "dB", "", "", "", "", "", ""))
            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Low Pass Filtering", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Not Used", "", "", "", "", "", ""))
            End If

            ' Only the user and pump cutoff types produce lines. For any other cutoff type this
            ' block adds nothing, so neither the cutoff type nor the frequency appears.
            Select Case .PFACutoffFequencyType
                Case pfacutofftypeEnum.pfacutofftypeUser
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Cutoff Frequency Type", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "User Specified", "", "", "", "", "", ""))
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Cutoff Frequency", "", "", "", "", "", "") & " = " & .PFACutoffFrequency.ToString & "Hz")
                Case pfacutofftypeEnum.pfacutofftypePDPump
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Cutoff Frequency Type", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Based on Pump", "", "", "", "", "", ""))
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Cutoff Frequency", "", "", "", "", "", "") & " = " & .PFACutoffFrequency.ToString & "Hz")
            End Select

            ' PressureResponseBlockSize is read outside the With, from module scope rather than
            ' from PFAParameters. A value of zero or less is shown as N/A.
            If PressureResponseBlockSize > 0 Then
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Block Size", "", "", "", "", "", "") & " = " & PressureResponseBlockSize.ToString)
            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Block Size", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "N/A", "", "", "", "", "", ""))
            End If

            ' The pump section with its own heading is written only for the positive displacement
            ' pump source. Any other source yields the single "Other" line.
            If .PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Source", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Positive Displacement Pump", "", "", "", "", "", ""))

                List1.Items.Add(" ")
                List1.Items.Add("===== " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "POSITIVE DISPLACEMENT PUMP INFORMATION", "", "", "", "", "", "") & " =====")

                ' Heads, speed and speed buffer are printed together only when the head count is
                ' positive. With 0 heads all three lines are omitted.
                If .PFAPumpNumHeads > 0 Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Number of Heads", "", "", "", "", "", "") & " = " & .PFAPumpNumHeads.ToString)
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pump Speed", "", "", "", "", "", "") & " = " & .PFAPumpSpeed.ToString & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "RPM", "", "", "", "", "", ""))
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Speed Buffer", "", "", "", "", "", "") & " = " & .PFAPumpSpeedBuffer.ToString & "%")
                End If

                If CommonStrings.UnitsExist(.PFAPumpMinRPMUnits) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Minimum RPM", "", "", "", "", "", "") & " = " & .PFAPumpMinRPM.ToString & " " & .PFAPumpMinRPMUnits)
                End If

                If CommonStrings.UnitsExist(.PFAPumpBoreUnits) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pump Bore", "", "", "", "", "", "") & " = " & .PFAPumpBore.ToString & " " & .PFAPumpBoreUnits)
                End If

                If CommonStrings.UnitsExist(.PFAPumpStrokeUnits) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pump Stroke", "", "", "", "", "", "") & " = " & .PFAPumpStroke.ToString & " " & .PFAPumpStrokeUnits)
                End If

                If CommonStrings.UnitsExist(.PFAPumpRodLengthUnits) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Rod Length", "", "", "", "", "", "") & " = " & .PFAPumpRodLength.ToString & " " & .PFAPumpRodLengthUnits)
                End If

                If CommonStrings.UnitsExist(.PFAPumpClearanceUnits) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Clearance", "", "", "", "", "", "") & " = " & .PFAPumpClearance.ToString & " " & .PFAPumpClearanceUnits)
                End If

                If CommonStrings.UnitsExist(.PFAPumpDischargePressUnits) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Discharge Pressure", "", "", "", "", "", "") & " = " & .PFAPumpDischargePress.ToString & " " & .PFAPumpDischargePressUnits)
                End If

                ' The test is >= 0, so a tolerance of exactly 0 is still listed and only negative
                ' values hide the line, unlike the scenario RPM and frequency checks below, which
                ' need values above zero.
                If .PFASteadyStatePulsationTolerance >= 0 Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Steady-State Pulsation Tolerance", "", "", "", "", "", "") & " = " & .PFASteadyStatePulsationTolerance.ToString)
                End If

                If .PFAScenarioRPM > 0 Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pump Speed for Scenario", "", "", "", "", "", "") & " = " & .PFAScenarioRPM.ToString)
                End If

                If .PFAScenarioFreq > 0 Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Frequency for Scenario", "", "", "", "", "", "") & " = " & .PFAScenarioFreq.ToString)
                End If

            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulse Source", "", "", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Other", "", "", "", "", "", ""))
            End If

        End With

    End Sub

#End Region

#Region "SelectGridParams Form"
    ''' <summary>
    ''' Returns the index of the first tab page whose Text equals TabKey, compared
    ''' case-insensitively. When TabKey is empty it matches on Tag instead, and -9999 means no tag
    ''' was given. If nothing matches, including when both arguments are left at their defaults, the
    ''' result is 0, which looks the same as a match on the first page.
    ''' </summary>
    Friend Function GetTabIndex(ByRef LocalTab As TabControl, Optional ByRef TabTag As Integer = -9999, Optional ByRef TabKey As String = "") As Integer


        Dim T2 As TabControl
        Dim i As Integer
        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next

        Index = 0

        T2 = LocalTab
        With T2
            For i = 0 To .TabPages.Count - 1
                ' TabKey takes priority: when it is non-empty, TabTag is ignored even if it was
                ' supplied.
                If Not String.IsNullOrEmpty(TabKey) Then
                    If .TabPages(i).Text = TabKey Then
                        Index = i
                        ' Exit For keeps the earliest match. With page tags 3, 7, 7, a TabTag of 7
                        ' returns 1, not 2.
                        Exit For
                    End If
                Else
                    If TabTag > -9999 Then
                        If .TabPages(i).Tag = TabTag Then
                            Index = i
                            Exit For
                        End If
                    End If
                End If
            Next i
        End With

        GetTabIndex = Index

    End Function

    ''' <summary>
    ''' Works like the TabControl overload, but it matches TabName against each page's Name property
    ''' rather than its Text. It also returns 0 when no page matches.
    ''' </summary>
    Friend Function GetTabIndex(ByRef LocalTab As AFTTab, Optional ByRef TabTag As Integer = -9999, Optional ByRef TabName As String = "") As Integer


        Dim T2 As AFTTab
        Dim i As Integer
        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next

        Index = 0

        T2 = LocalTab
        With T2
            For i = 0 To .TabPages.Count - 1
                If Not String.IsNullOrEmpty(TabName) Then
                    If .TabPages(i).Name = TabName Then
                        Index = i
                        Exit For
                    End If
                Else
                    If TabTag > -9999 Then
                        If .TabPages(i).Tag = TabTag Then
                            Index = i
                            Exit For
                        End If
                    End If
                End If
            Next i
        End With

        GetTabIndex = Index

    End Function

    ''' <summary>
    ''' Maps an output-station option index to its display text. Index 4 is "None" and 5 is "User",
    ''' so the order is not strictly the listed order. Any other index assigns nothing, so the
    ''' function returns Nothing.
    ''' </summary>
    Friend Function GetPipeSectionOutfileText(Index As Integer) As String

        Select Case Index
            Case 0
                GetPipeSectionOutfileText = "All Stations"
            Case 1
                GetPipeSectionOutfileText = "Inlet and Outlet"
            Case 2
                GetPipeSectionOutfileText = "Inlet Only"
            Case 3
                GetPipeSectionOutfileText = "Outlet Only"
            Case 5
                GetPipeSectionOutfileText = "User (Five Stations Max)"
            Case 4
                GetPipeSectionOutfileText = "None"
        End Select
    End Function

    ''' <summary>
    ''' Works out the index by calling GetPipeSectionOutfileText for each enum value from
    ''' pipeTransOutFileAll to pipeTransOutFileUser and returning the first one whose text matches
    ''' CheckText. It returns -1 when none match or when the text's index falls outside that enum
    ''' range.
    ''' </summary>
    Friend Function GetPipeSectionOutfileIndexFromText(CheckText As String) As Integer
        Dim Index As pipeTransOutFileEnum

        GetPipeSectionOutfileIndexFromText = -1

        For Index = pipeTransOutFileEnum.pipeTransOutFileAll To pipeTransOutFileEnum.pipeTransOutFileUser
            ' Under Option Compare Text, "inlet only" matches "Inlet Only", so it yields the enum
            ' value 2, provided 2 lies in the loop range.
            If CheckText = GetPipeSectionOutfileText(Index) Then
                GetPipeSectionOutfileIndexFromText = Index
                Exit For
            End If
        Next Index

    End Function


#End Region

End Module

' Resets global settings to fixed startup values: one routine clears feature switches, output
' options and solver choices, and the other rebuilds the graph preferences with palette 5, a white
' background and eleven line styles. Both only assign constants, so calling either again
' overwrites anything set earlier.
Option Strict Off
Option Explicit On
Imports ImpulseVer10
Imports EGIS.ShapeFileLib
Imports System.Environment
Imports AFTImpulseVer10Libs
Imports System.ServiceModel
Imports System.Reflection.BindingFlags
Imports System.Drawing.Drawing2D
Imports System.IO.Compression
Imports DevExpress.XtraEditors
Imports DevExpress.Data.Filtering.Helpers
Imports Northwoods.Go
Imports DevExpress.XtraRichEdit.Import.Rtf
Imports Microsoft.VisualBasic.Logging

Partial Module ComponentData
    Friend Sub LoadINIControlDefaults()

		WorkspacePref.ForceUpdateConnections = 0
		VariableGUsed = False
		' User logging is on only when DemoType is 0 and this is not a viewer build; any other
		' DemoType, or ViewerVersion being True, turns it off.
		If DemoType = 0 And ViewerVersion = False Then
			LogUsersToFile = True
		Else
			LogUsersToFile = False
		End If
		HideAllAnnotations = False
        IsAFT_LansarelSearch = False

        EnableJalbeliaFeatures = False
        UseOldJalbeliaProps = False
        EnableBrownGarnerelFeatures = False
		ShowBrownGarnerelMenu = False

        UseOldVRDMethods = False

        ShowSolutionsGraph = False
        HideForceSummaryInOutput = False
        WriteOutputForceSetNum = -1
        WriteForceCalcDetails = 0
        DontLPFForcingFunction = False


        ShowPumpSystemCurveExplanation = False
        EnableDalnoliaConstraints = False
        UserMinFlowSplit = -1
		UseStaticPressureAtDeadTee = 0
		GroveFlexFlo = False
		AllowSteadyTransientMismatch = False
		ShowStaggeredGrid = False
        UseControlValveOverrides = False

        TVSimpleType = TVSimpleTypeEnum.Haaland_Newton

        InfinitePipeMethod = 0

        RSecTriggerRelTolerance = 0.01

        ShowUserLogMessages = False

    End Sub

    Friend Sub LoadGraphPreferenceDefaults()
        ' Initialize runs first; the loop and color list below index GraphLineThickness and
        ' GraphLineColor from 0 through 10, so both must hold at least 11 entries after it.
        GraphPreference.Initialize()
        Dim i As Integer

        With GraphPreference
            .Palette = 5
            .BackgroundColor = System.Drawing.Color.White
            For i = 0 To 10
                .GraphLineThickness(i) = 1
            Next i
            ' Each of the eleven indexes gets its own color, while every line keeps the same
            ' thickness of 1.
            .GraphLineColor(0) = Color.Blue
            .GraphLineColor(1) = Color.Red
            .GraphLineColor(2) = Color.LightGreen
            .GraphLineColor(3) = Color.Pink
            .GraphLineColor(4) = Color.Brown
            .GraphLineColor(5) = Color.LightBlue
            .GraphLineColor(6) = Color.Yellow
            .GraphLineColor(7) = Color.Green
            .GraphLineColor(8) = Color.Magenta
            .GraphLineColor(9) = Color.Black
            .GraphLineColor(10) = Color.Aquamarine
        End With

	End Sub
End Module

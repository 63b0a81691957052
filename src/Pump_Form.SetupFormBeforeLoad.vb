' Prepares the pump form before display by resetting cancel and jump state, setting tab icons,
' loading junction data while LoadFlag is set, then sizing the constants and efficiency grids.
Option Strict Off
Option Explicit On
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports C1.Win.C1FlexGrid
Imports Core
Imports System.Math
Imports NationalInstruments.Analysis.Conversion
Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iSpecWinCurveData
    Implements Junction_Mod.iCommonJunctionTransientform

    Public WithEvents FRM_Type As System.Windows.Forms.GroupBox
    Public WithEvents GRD_Constants As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents GRD_EfficiencyData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TAB_Specs As CodeBase.AFTTab


    Public Sub SetupFormBeforeLoad()
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        SetFormObj()
        NumTempRawData = 0
        ' Icons are built before the next line assigns the image list to the tabs.
        Call SetTabIconImages()
        TAB_Specs.ImageList = TabIcons
        ' LoadFlag stays True until the method ends.
        LoadFlag = True
        ArrangeForm
        Call New_JctLoad()
        Dim b As Boolean
        ' The button flashes only when the FRM_Type option is 0 and the pump has no
        ' configurations.
        If _
            GetOption(FRM_Type, -1) = 0 And
            FormJctObj.JPump.NumConfigs = 0 _
        Then
            b = True
            ButtonFlash(b)
        End If
        SizeGridGeneric(GRD_Constants, 10, 0, False, False)
        SizeGridGeneric(GRD_EfficiencyData, 10, 0, False, False)
        LoadFlag = False
    End Sub



End Class

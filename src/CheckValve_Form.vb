' Declares the instance fields of a designer-generated Windows Forms class. These cover the
' labels, group boxes, text box, chart and split buttons it shows, and plain state for a junction
' object, focus positions, saved identifiers and named data series. The class also implements
' three junction interfaces.
#Region "Imports"
Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.Serialization
Imports ARMOREDFORCETRANSIENT_Header
Imports C1.Win.C1FlexGrid
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraEditors.Mask.Html5
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Win32
Imports Northwoods.Go
#End Region

<DesignerGenerated()>
Partial Friend Class CheckValve_Form
    Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iSpecWinOptimization

    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Because these controls are declared WithEvents, methods can bind to their events through
    ''' Handles clauses. Assigning a new control to one of these fields moves those handlers to the
    ''' new control.
    ''' </summary>
    Friend WithEvents LBL_EstimateCloseVelocity As Global.System.Windows.Forms.Label
    Friend WithEvents LBL_Traditional As Global.System.Windows.Forms.Label
    Friend WithEvents LBL_InertiaModel As Global.System.Windows.Forms.Label
    Friend WithEvents FRM_PerfDataType As Global.System.Windows.Forms.GroupBox
    Friend WithEvents LBL_ThorleyReference As Global.System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As Global.System.Windows.Forms.GroupBox
    Friend WithEvents AftCheckedGroupBox1 As Global.CodeBase.AFTCheckedGroupBox
    Friend WithEvents AftCheckedGroupBox2 As Global.CodeBase.AFTCheckedGroupBox
    ''' <summary>
    ''' This chart control comes from the DevExpress charting library, unlike the labels, buttons
    ''' and text box, which are standard Windows Forms controls.
    ''' </summary>
    Friend WithEvents GRA_DynPerformance As Global.DevExpress.XtraCharts.ChartControl
    Friend WithEvents btn_GRA_DynPerformanceExpand As System.Windows.Forms.Button
    Friend WithEvents TXT_DecelCalcInt As System.Windows.Forms.TextBox
    Friend WithEvents LBL_DecelCalcInt As System.Windows.Forms.Label
    Friend WithEvents LBL_DecelCalcIntUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_FluidVelValveClosureText As System.Windows.Forms.Label
    Friend WithEvents LBL_FluidVelValveClosureBar As System.Windows.Forms.Label
    Friend WithEvents LBL_ForwardVelNote As System.Windows.Forms.Label
    Friend WithEvents BTN_EditTransGrid_OpeningTransient As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_ClosingTransient As AFTButtonSplit
    Friend WithEvents BTN_EditCvThetaGrid As AFTButtonSplit
    Friend WithEvents LBL_DimensionalSizeCaution As System.Windows.Forms.Label
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel

#Region "Common Junction Form Variables"
	Private mvarFormUsage As GlobalDeclarations.specwinUsageEnum

	Public FormJctObj As JunctionCommon
	Private OriginalCustomData As String
	Private CloseFormFlag As Boolean

	Private HighlightOn As Integer
	Private LoadFlag As Boolean

	Private FullBuildStringUponFormEntry As String
	Private OutputDependentBuildStringUponEntry As String
	Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum

    ''' <summary>
    ''' These fields are Public, so code outside the form can read and set them directly, without
    ''' going through properties.
    ''' </summary>
    Public Cancelled As Boolean
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public CurrentJctIndex As Integer
    Public TempRawDataObj As RawDataSet
    Public TempRawDataOverwrite As Integer
    Public RawDataFileName As String

#End Region

#Region "Check Valve Spec Window Variables"
	''' <summary>
	''' Integer fields start at 0 until they are assigned, so before any assignment these focus
	''' positions read as row 0, column 0.
	''' </summary>
	Private RowOnFocus As Integer
	Private ColOnFocus As Integer
	Private RowOnFocusConst As Integer
	Private ColOnFocusConst As Integer
	Private ButtonFlashCount As Integer


	''' <summary>
	''' Dim at class level declares a private field, giving it the same access as the Private lines
	''' around it.
	''' </summary>
	Dim NewGridComboIndex As Integer

	Private NumSaveDAIDs As Integer
	''' <summary>
	''' Declared without bounds, this array is Nothing until it is assigned or ReDim'd, so indexing
	''' it before then throws.
	''' </summary>
	Private SaveDAIDs() As Integer


	''' <summary>
	''' This field stays Nothing until a dictionary is created. Once created, enumeration follows
	''' sorted key order, and adding a duplicate key throws ArgumentException.
	''' </summary>
	Private SeriesList As SortedDictionary(Of String, DataSeries)
#End Region

End Class

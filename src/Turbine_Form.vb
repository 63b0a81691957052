' Declares the form-level state for a partial Windows Form that implements iCommonJunctionForm and
' iCommonJunctionTransientform. The state includes designer controls, initialization and cancel
' flags, and a JunctionCommon reference. It also holds saved strings, jump and current indices, a
' temporary RawDataSet, and three row and column pairs.
#Region "Turbine_Form Header"
#End Region

Option Strict Off

Imports System.Drawing.Drawing2D '---------------------------Used for drawing icon pictures
Imports C1.Win.C1FlexGrid.Classic
Imports NationalInstruments
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Monitoring
Imports NationalInstruments.Analysis.SpectralMeasurements

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Turbine_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets methods of this class handle these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents RENVEVIATabPage1 As CodeBase.AFTTab
    Friend WithEvents BTN_EditFourQuadData_FhTab As AFTButtonSplit
    Friend WithEvents BTN_EditFourQuadData_FbTab As AFTButtonSplit
    Friend WithEvents LBL_LayersInfoHelp As LinkLabel

#Region "Form Declarations"
    '-- Form level variables
    '''''*************************************
    Public RENVEVIAComboBoxesInitialized As Boolean
    ''' <summary>
    ''' Like every Boolean field in this region, this starts as False until it is assigned, and the
    ''' Integer fields start at zero.
    ''' </summary>
    Public RENVEVIAListBoxesInitialized As Boolean
    Private mvarFormUsage As GlobalDeclarations.specwinUsageEnum
    Private NewGridComboIndex As Integer
    Private CloseFormFlag As Boolean
    Private HighlightOn As Boolean
    Private LoadFlag As Boolean
    Public FormJctObj As JunctionCommon
    Private OriginalCustomData As String
    Private PreviousType As Integer
    Private FullBuildStringUponFormEntry As String
    Private OutputDependentBuildStringUponEntry As String
    Public Cancelled As Boolean
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public CurrentJctIndex As Integer
    Public TempRawDataObj As RawDataSet
    Public TempRawDataOverwrite As Integer
    Public RawDataFileName As String
    Private RowOnFocus As Integer
    Private ColOnFocus As Integer
    Private RowOnFocusParameters As Integer
    Private ColOnFocusParameters As Integer
    Private RowOnFocusConst As Integer
    Private ColOnFocusConst As Integer
    Private ButtonFlashCount As Integer '---------------Used in BTN_Constraints (see TIM_ButtonFlash_Tick)
    Private NumSaveDAIDs As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is dimensioned, while NumSaveDAIDs
    ''' is a separate Integer that starts at zero.
    ''' </summary>
    Private SaveDAIDs() As Integer 'DA Manager variable
#End Region
End Class

' Declares the fields of a Windows Forms user control that is split across partial class files.
' The fields are designer-created controls, among them a tooltip, a label and a split button with
' grid-editing menu items, plus working state for fluid, pipe, slurry and rheology data. Each
' field starts at its type's default of Nothing, False or zero.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' WithEvents lets methods of this class handle these controls' events through Handles clauses,
    ''' and assigning a different instance moves those handlers to the new one.
    ''' </summary>
    Friend WithEvents LBL_WaspSizeDist As System.Windows.Forms.Label
    Friend WithEvents BTN_EditGrid As AFTButtonSplit
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem

    Private lvwColumnSorter As CommonSort.ListViewColumnSorter
    Private SaveSystemData As ComponentData.SystemProperties

    Private CloseFormFlag As Boolean
    Private CurrentFluidObj As Fluid
    Private LocalPipeObj As Pipe_Cls

    Private FluidFlag As Integer
    Private Loaded As Boolean

    Private LoadFlag As Boolean

    Private DoNotChangeSelection As Boolean

    ''' <summary>
    ''' These arrays have no bounds, so they stay Nothing until ReDim or an assignment gives them
    ''' storage, and indexing them before then throws.
    ''' </summary>
    Private TempCPFluidname() As String 'this is the array of properties on the listview for an individual COMPONENT
    Private TempCPFluidnameAlias() As String 'this is the array of properties on the listview for an individual COMPONENT
    Private NumFluidAlias As Integer
    Private DemoChempakFluids() As String

    Private LastDatabaseChoice As Integer
    ' Set while a library option is checked from code, so the library handlers stay idle.
    Private mblnRestoringLibrary As Boolean
    Private ChempakInitializedFlag As Boolean
    Private mvarFormUsageType As Integer
    Private FormDisplayMode As formmodeEnum
    ''' <summary>
    ''' Single keeps about seven significant digits, so temperatures stored here are rounded past
    ''' that.
    ''' </summary>
    Private TempMaxTemperature As Single
    Private TempMinTemperature As Single
    Private PipeFluidObjectIndex As Integer

    ''' <summary>
    ''' Friend lets any code in the same assembly read and write this field and the other Friend
    ''' fields below.
    ''' </summary>
    Friend Cancelled As Boolean
    Private HeatTransferPropertiesChanged As Boolean
    Private TempD50D85Units As String
    Private TempD100Units As String
    Friend LocalSlurryMRawDataUsed As Integer
    Private mvarLocalSlurryMRawData As RawDataSet
    Private mvarLocalRheologicalData As RawDataSet
    Friend LocalNSLConstant0 As Single
    Friend LocalNSLConstant1 As Single
    Friend LocalNSLSlope As Single
    Friend LocalNSLCurveType As viscModelConsts
    Friend LocalNSLRawDataType As Integer
    Private mvarLocalPAmbientTable As RawDataSet
    ''' <summary>
    ''' This enumeration is nested in this same class, so it is named through the class.
    ''' </summary>
    Friend SlurryFormUsage As AS_SSLSolidsSlurryDefUC.SlurryFormUsageEnum

    Friend FluidData As AnalysisSetup.FluidPropertiesData

End Class

' Holds the child controls and the per-instance working state of a WinForms user control: the
' selected fluid and pipe, raw data sets, curve constants, temperature limits and several load,
' selection and close flags. The class is partial, so these fields belong to the same type as any
' other part of it.
Imports CodeBase.ComponentData
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Public, unlike the Friend controls below, so code outside this assembly can also reach this
    ''' tooltip.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Declared WithEvents, so Handles clauses can bind handlers to these controls' events, and
    ''' assigning a new object to the field moves those bindings to it.
    ''' </summary>
    Friend WithEvents CHK_ATKFInTurbulent As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ATKFImproved As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_SameAsParent As AFTButtonSplit
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    Private lvwColumnSorter As CommonSort.ListViewColumnSorter
    Private SaveSystemData As SystemProperties
    Private CloseFormFlag As Boolean    'Used to help close a form without executing code from it's event handlers
    Private CurrentFluidObj As Fluid
    Private LocalPipeObj As Pipe_Cls

    ''' <summary>
    ''' Integer fields start at 0 and Boolean flags at False when the control is created, until some
    ''' code sets them.
    ''' </summary>
    Private FluidFlag As Integer
    Private Loaded As Boolean
    Private LoadFlag As Boolean
    Private DoNotChangeSelection As Boolean
    Private TempCPFluidname() As String
    Private TempCPFluidnameAlias() As String
    Private NumFluidAlias As Integer
    Private DemoChempakFluids() As String
    Private LastDatabaseChoice As Integer
    Private ChempakInitializedFlag As Boolean

    Private mvarFormUsageType As Integer

    Private FormDisplayMode As formmodeEnum
    Private TempMaxTemperature As Single
    Private TempMinTemperature As Single
    Private PipeFluidObjectIndex As Integer
    ''' <summary>
    ''' Friend fields such as this one, the LocalNSL values and ViscData can be read and written by
    ''' any code in the same assembly, unlike the Private state around them.
    ''' </summary>
    Friend Cancelled As Boolean

    Private HeatTransferPropertiesChanged As Boolean
    Private TempD50D85Units As String
    Friend LocalSlurryMRawDataUsed As Integer
    Private mvarLocalSlurryMRawData As RawDataSet
    Private mvarLocalRheologicalData As RawDataSet
    Friend LocalNSLConstant0 As Single
    Friend LocalNSLConstant1 As Single
    Friend LocalNSLConstant2 As Single
    Friend LocalNSLSlope As Single
    Friend LocalNSLCurveType As GlobalDeclarations.viscModelConsts
    Private HelpContextID As Integer
    Friend LocalNSLRawDataType As Integer
    Private mvarLocalPAmbientTable As RawDataSet

    Friend ViscData As CodeBase.AnalysisSetup.FluidPropertiesData
    Private CustomBinghamFluid As Boolean

End Class

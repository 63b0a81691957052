Imports CommonConstants
Imports GlobalConstants
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports CommonSort
Imports GlobalDeclarations
Imports CodeUvTsat
Imports System.Math
Imports ImpulseFitObjs
Imports AnalysisForm
Imports MathFunctions
Imports ChempakVBWrapper

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' IContainer.Dispose disposes every component that was added to this container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Public still reaches no further than the assembly, because the class itself is Friend.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BTN_NonNewtonianAppDefault As System.Windows.Forms.Button
    Friend WithEvents BTN_NonNewtonianJctsNone As System.Windows.Forms.Button
    Friend WithEvents CHK_ATKFInTurbulent As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ATKFImproved As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_SameAsParent As CodeBase.AFTButtonSplit
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LBL_DisableInfo As System.Windows.Forms.Label
    Friend WithEvents PNL_FluidGroups As System.Windows.Forms.Panel

    Private lvwColumnSorter As CommonSort.ListViewColumnSorter
    Private SaveSystemData As ComponentData.SystemProperties
    Private CloseFormFlag As Boolean

    Private CurrentFluidObj As Fluid
    Private LocalPipeObj As Pipe_Cls
    Private FluidFlag As Integer    'this flag internally stores what the user wants to do. Do - hide, or undo - create, opposite the
    Private Loaded As Boolean
    Private LoadFlag As Boolean
    Private DoNotChangeSelection As Boolean
    ''' <summary>
    ''' Array fields declared without bounds are Nothing until they are ReDim'd or assigned, so For
    ''' Each, UBound or indexing on them before then fails. NumFluidAlias starts at 0 on its own and
    ''' the language does not tie it to their length.
    ''' </summary>
    Private TempCPFluidname() As String
    Private TempCPFluidnameAlias() As String
    Private NumFluidAlias As Integer
    ''' <summary>
    ''' Like the arrays above, this is Nothing until it is given a size.
    ''' </summary>
    Private DemoChempakFluids() As String
    Private LastDatabaseChoice As Integer
    ' Set while a library option is checked from code, so the library handlers stay idle.
    Private mblnRestoringLibrary As Boolean
    Private ChempakInitializedFlag As Boolean

    ''' <summary>
    ''' Starts at 0 until it is assigned.
    ''' </summary>
    Private mvarFormUsageType As Integer

    ''' <summary>
    ''' Starts at the underlying enum value 0 until it is assigned.
    ''' </summary>
    Private FormDisplayMode As formmodeEnum

    'HEAT TRANSFER - saturation limit checking variables
    Private TempMaxTemperature As Single
    ''' <summary>
    ''' Like TempMaxTemperature, this starts at 0, so until both are set the stored range is 0 to 0.
    ''' </summary>
    Private TempMinTemperature As Single

    Private PipeFluidObjectIndex As Integer

    ''' <summary>
    ''' Starts as False until it is set.
    ''' </summary>
    Friend Cancelled As Boolean       'flag that informs user wants to cancel

    'HEAT TRANSFER - Checks to see if properties have been changed - explicit 'if' block may be needed
    '                in event that a user only pulls data and wants to risk input data into heat
    '                transfer aside from the dialog form - they'd have to check mod flag and dialog
    '                would proceed anyway
    Private HeatTransferPropertiesChanged As Boolean

    'hold onto the string when the alias is reset so the fluid database flag doesn't change
    Private TempD50D85Units As String

    Friend LocalSlurryMRawDataUsed As Integer
    Private mvarLocalSlurryMRawData As RawDataSet

    Private mvarLocalRheologicalData As RawDataSet
    'Local variables to store when override occurs for each constant
    Friend LocalNSLConstant0 As Single
    Friend LocalNSLConstant1 As Single
    Friend LocalNSLConstant2 As Single
    Friend LocalNSLSlope As Single
    ''' <summary>
    ''' An enum field starts at the underlying value 0 until it is assigned.
    ''' </summary>
    Friend LocalNSLCurveType As GlobalDeclarations.viscModelConsts
    Private HelpContextID As Integer
    Friend LocalNSLRawDataType As Integer
    Private mvarLocalPAmbientTable As RawDataSet

    Friend HTData As CodeBase.AnalysisSetup.FluidPropertiesData

End Class

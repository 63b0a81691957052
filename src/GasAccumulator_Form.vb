Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class GasAccumulator_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared without WithEvents, unlike TT_TankGeometryFrame, so no Handles clause can bind to
    ''' this tooltip's events; any handler for it must be attached with AddHandler.
    ''' </summary>
    Public TT_CalculateGeometryOptions As System.Windows.Forms.ToolTip
    Friend WithEvents IMG_VariableTankAreaDiagram As System.Windows.Forms.PictureBox
    Friend WithEvents BTN_EditAreaGrid As AFTButtonSplit
    ''' <summary>
    ''' The menu items below are WithEvents too, so their click handlers follow whichever item
    ''' objects these fields hold.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel

#Region " Variable Declarations "

#Region "Form-Level Variables Set On Entry (or are Constants)"
    ''' <summary>
    ''' Private, so outside code cannot read or set the usage directly.
    ''' </summary>
    Private mvarFormUsage As GlobalDeclarations.specwinUsageEnum
    Public RENVEVIAComboBoxesInitialized As Boolean
    Public RENVEVIAListBoxesInitialized As Boolean
    ''' <summary>
    ''' A reference field, so it is Nothing until assigned; any member access before that throws a
    ''' NullReferenceException.
    ''' </summary>
    Public FormJctObj As JunctionCommon
    ''' <summary>
    ''' Until assigned this holds the enum's zero value, whichever member that is, so reading it
    ''' before close does not show a real saved state.
    ''' </summary>
    Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum
#End Region

#Region "Form-Level Variables Set During Use"

    ''' <summary>
    ''' Holds no array until sized; reading an element before that throws.
    ''' </summary>
    Private GridWidth() As Single   'Array used to hold the grid column widths.
    ''' <summary>
    ''' Same as GridWidth: no array exists until it is sized.
    ''' </summary>
    Private GridLeft() As Single    'Array used to hold the grid column Left() positions.
    ''' <summary>
    ''' Starts False, so the form reads as not loading until this is set.
    ''' </summary>
    Private LoadFlag As Boolean     'True if the form is loading, False if it is not
    Private CloseFormFlag As Boolean    'True if closing form
    Private HighlightOn As Boolean      'True if highlight grid mode
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private Popup As Integer            'Used to control the displaying of the Popup for the editing grid
    ''' <summary>
    ''' Starts False, so a form closed by any route other than setting this reads as not cancelled.
    ''' </summary>
    Public Cancelled As Boolean         'Set to true when "Cancel" is clicked
    '-----------------------------------------------------------------------------
    Private GridLeftShow As Single  'Left() X-position of when the grid is displayed
    ''' <summary>
    ''' Stored as Single, the same type used for the grid positions above.
    ''' </summary>
    Private GridClickY As Single    'Y-position of mouse when the left mouse button was pressed down
    '-----------------------------------------------------------------------------
    Private FillGrid As Integer             'Number of columns that are valid
    ''' <summary>
    ''' These indexes all start at 0, so a value of 0 alone does not show whether an index was ever
    ''' assigned.
    ''' </summary>
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public CurrentJctIndex As Integer   'Structure array index of the current junction
    ''' <summary>
    ''' The three highlight flags start False, so nothing is highlighted until one is set.
    ''' </summary>
    Private HighlightLength As Boolean
    Private HighlightDiameter As Boolean
    Private HighlightVolume As Boolean

    ''' <summary>
    ''' Nothing until assigned, not an empty string. VB's = operator treats Nothing and "" as equal,
    ''' but String.Equals and Is do not, so the comparison used on this value matters.
    ''' </summary>
    Private OriginalCustomData As String        'Holds the string representing what the Custom List was on entry
    '-----------------------------------------------------------------------
    'Whole Form Variables
    Private OutputDependentBuildStringUponEntry As String
    ''' <summary>
    ''' Like OutputDependentBuildStringUponEntry, this is Nothing until captured, and the same
    ''' Nothing-versus-empty rule applies when comparing it.
    ''' </summary>
    Private FullBuildStringUponFormEntry As String

#End Region
#End Region
End Class

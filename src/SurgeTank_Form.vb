' Declares the fields of a Windows form that implements the two junction form interfaces of
' Junction_Mod. The fields are the designer-built pictures, labels, tooltips, menu items and split
' buttons, plus the flags, indexes and strings that hold the form's editing state. Option Strict
' Off permits late binding and implicit narrowing conversions throughout the class.
Option Strict Off
Option Explicit On

Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class SurgeTank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

#Region " Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses; each such field is Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents TAB_DesignAlerts As CodeBase.AFTTabPage
    Friend WithEvents IMG_SurgeTankUpper As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_TankLower As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_SurfacePressureLeader As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_DetailView As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_CheckValve As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_Orifice As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_InitialLiquidHeight As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_ConstantAreaDippingTube_Highlight As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_VariableAreaDippingTube_Highlight As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_InitialLiquidHeight_Diagram_Unknown As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_InitialLiquidHeight_Diagram_KnownZero As System.Windows.Forms.PictureBox
    Friend WithEvents TIP_TankHeightOption As System.Windows.Forms.ToolTip
    Friend WithEvents IMG_InitialLiquidHeight_Diagram_KnownPossible As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_NoConnector_Mask As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_TankDiagramBottom As System.Windows.Forms.Label
    Friend WithEvents LBL_TankVolume As System.Windows.Forms.Label
    Friend WithEvents LBL_TankLevel As System.Windows.Forms.Label
    Friend WithEvents IMG_VariableTankAreaDiagram As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_TankVolumeUnits As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As ToolStripMenuItem
    Friend WithEvents BTN_EditAreaGrid As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_FirstTransient As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_SecondTransient As AFTButtonSplit
    Friend WithEvents LBL_LayersInfoHelp As LinkLabel
#End Region

    ''' <summary>
    ''' Being public, these flags can be read or set by any code holding the form, and they start
    ''' False.
    ''' </summary>
    Public RENVEVIAComboBoxesInitialized As Boolean
    Public RENVEVIAListBoxesInitialized As Boolean

    ''' <summary>
    ''' A class-level Dim declares a private field, so this and the other Dim fields below are
    ''' visible only inside this class.
    ''' </summary>
    Dim mvarFormUsage As GlobalDeclarations.specwinUsageEnum

    Dim LoadFlag As Boolean
    Dim CloseFormFlag As Boolean
    Dim HighlightOn As Boolean
    Dim Popup As Integer
    ''' <summary>
    ''' Public so that outside code can hand the form its junction object; it is Nothing until
    ''' assigned.
    ''' </summary>
    Public FormJctObj As JunctionCommon
    Private OriginalCustomData As String


    Dim GridLeftShow As Single
    Dim GridClickY As Single
    Dim PreviousType As Integer
    Dim FillGrid As Integer
    Dim FullBuildStringUponFormEntry As String
    Dim OutputDependentBuildStringUponEntry As String
    Public Cancelled As Boolean

    ''' <summary>
    ''' These Integer fields start at 0, which cannot be told apart from a value deliberately set to
    ''' 0.
    ''' </summary>
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public CurrentJctIndex As Integer

    ''' <summary>
    ''' Private Integer fields that stay 0 until code in this class assigns them.
    ''' </summary>
    Dim RowOnFocus As Integer
    Dim ColOnFocus As Integer

End Class

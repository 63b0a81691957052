' Declares fields for a Windows Forms form class, split across partial files, that implements two
' junction-form interfaces; it holds designer controls, Boolean state flags, the JunctionCommon
' object the form works on, grid row and column focus, and saved strings. Option Strict Off
' permits late binding and implicit narrowing conversions in this file.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports Junction_Mod
Imports Transient_Mod
Imports Steady_Mod
Imports C1.Win.C1FlexGrid.Classic
Imports ImpMath

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Weir_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets event handlers in this class attach to these split buttons through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents BTN_EditDownstreamAreaGrid As AFTButtonSplit
    Friend WithEvents BTN_EditUpstreamAreaGrid As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_FirstTransient As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_SecondTransient As AFTButtonSplit
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel

    ''' <summary>
    ''' Both flags start as False until code elsewhere in the class sets them.
    ''' </summary>
    Friend RENVEVIAComboBoxesInitialized As Boolean
    Friend RENVEVIAListBoxesInitialized As Boolean

    Private mvarFormUsage As specwinUsageEnum
    Private LoadFlag As Boolean
    Private CloseFormFlag As Boolean
    Private HighlightOn As Boolean
    Private Popup As Integer

    Friend FormJctObj As JunctionCommon

    Private OriginalCustomData As String
    Private GridLeftShow As Single
    Private GridClickY As Single

    Private PreviousType As Integer
    Private FillGrid As Integer

    Friend Cancelled As Boolean
    ''' <summary>
    ''' These Integer fields start at zero when the form is created.
    ''' </summary>
    Friend JumpToJctIndex As Integer
    Friend JumpToPipeIndex As Integer
    Friend CurrentJctIndex As Integer

    Private FullBuildStringUponFormEntry As String
    Private OutputDependentBuildStringUponEntry As String

    Private RowOnFocus As Integer
    Private ColOnFocus As Integer

End Class

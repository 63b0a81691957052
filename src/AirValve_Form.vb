<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class AirValve_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Unlike the controls below, this is not WithEvents, so no Handles clause can bind to its
    ''' events. Being Public, code outside the form can also reach it.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TAB_Notes As CodeBase.AFTTabPage
    Friend WithEvents TAB_Status As CodeBase.AFTTabPage
    Friend WithEvents TAB_DesignAlerts As CodeBase.AFTTabPage
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel

    'flag to indiate all AFT comboboxes have been initialized....

    'flag to indiate all AFT listboxes have been initialized....

    'various form usage flags...
    Dim mvarFormUsage As GlobalDeclarations.specwinUsageEnum

    'the calling object....
    Public FormJctObj As JunctionCommon

    ''' <summary>
    ''' A class-level Dim is Private, but it is still shared by every partial file of this class.
    ''' The value is Nothing until code assigns it.
    ''' </summary>
    Dim OriginalCustomData As String

    'flag to indicate that the form needs to be closed...
    Dim CloseFormFlag As Boolean

    'various form usage flags...
    Dim HighlightOn As Boolean
    ''' <summary>
    ''' Both flags start as False when the form is constructed and stay False until code in this
    ''' class sets them.
    ''' </summary>
    Dim LoadFlag As Boolean

    'most up to date build versions ofthe data strings
    Dim FullBuildStringUponFormEntry As String
    ''' <summary>
    ''' Both strings are Nothing until assigned. Nothing is not the same as a captured empty build
    ''' string, so this field alone does not show whether a value was taken on form entry.
    ''' </summary>
    Dim OutputDependentBuildStringUponEntry As String
    'model saved state flags

    ''' <summary>
    ''' Starts as False when the form is constructed. Callers reading it after the form closes see
    ''' False unless code in this class has set it.
    ''' </summary>
    Public Cancelled As Boolean

    ''' <summary>
    ''' Both indices start at 0 until assigned. A caller cannot tell "never set" apart from an
    ''' explicit 0 by the value alone.
    ''' </summary>
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer

    ''' <summary>
    ''' Public and starting at 0, like the jump indices. Code outside this form can read or
    ''' overwrite it at any time.
    ''' </summary>
    Public CurrentJctIndex As Integer
End Class

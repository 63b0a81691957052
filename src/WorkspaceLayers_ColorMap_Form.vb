' Declares the controls and private state of a partial UserControl that edits color-map display
' settings across four AFTTabPage pages (display parameters, general display, show selected and
' color map) and a context menu. Every control is a Friend WithEvents field, so other parts of the
' class can attach handlers through Handles clauses. The LoadData region holds plain private
' fields. Each of them starts at its type's default value until other code of the class sets it.
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports DevExpress.Utils
Imports DevExpress.Utils.Svg
Imports C1.Win.C1FlexGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class WorkspaceLayers_ColorMap_Form
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses. Assigning a new instance to any of
    ''' these fields unhooks the handlers from the old one and hooks them to the new one.
    ''' </summary>
    Friend WithEvents BTN_DefaultLocation As System.Windows.Forms.Button
    ''' <summary>
    ''' The menu item and separator fields below are only declared here. Which strip they belong to,
    ''' and in what order, is decided where the items are added, not by their position next to
    ''' cmParams.
    ''' </summary>
    Friend WithEvents cmParams As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPipeParameters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mJunctionParameters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mGeneralDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mPipeDisplayOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mJunctionDisplayOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mColorMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mLabelLocations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mAllData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' AFTTabPage, AFTComboBox and AFTUnitComboBox are types of this program, not WinForms types.
    ''' Check their own code before changing how these fields are used.
    ''' </summary>
    Friend WithEvents TAB_ColorMap As AFTTabPage
    ''' <summary>
    ''' The panels _FRM_TabFolder_0 to _FRM_TabFolder_3 are each declared right after
    ''' TAB_DisplayParameters, TAB_GeneralDisplay, TAB_ShowSelected and TAB_ColorMap respectively.
    ''' Their numbers run opposite to the order in which the tabs appear in this list.
    ''' </summary>
    Friend WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Friend WithEvents GrpBoxAutoColorMap As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' LBL_Prameter and LBL_Parameter further down are two separate labels whose names differ by
    ''' one letter, so check which one a change is meant for.
    ''' </summary>
    Friend WithEvents LBL_Prameter As System.Windows.Forms.Label
    Friend WithEvents LBL_Units As System.Windows.Forms.Label
    Friend WithEvents FRM_MapOptions As System.Windows.Forms.GroupBox
    Friend WithEvents TAB_ShowSelected As AFTTabPage
    Friend WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Friend WithEvents FRA_ShowJcts As System.Windows.Forms.GroupBox
    Friend WithEvents FRA_ShowPipes As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_InOutDescription_ShowSelected As System.Windows.Forms.Label
    Friend WithEvents TAB_GeneralDisplay As AFTTabPage
    Friend WithEvents _FRM_TabFolder_1 As System.Windows.Forms.Panel
    Friend WithEvents FRM_TextOptions As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_Font As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Fonts_Data As System.Windows.Forms.Button
    Friend WithEvents BTN_Fonts_Title As System.Windows.Forms.Button
    Friend WithEvents BTN_Fonts_Legend As System.Windows.Forms.Button
    Friend WithEvents LBL_Font_Data As System.Windows.Forms.Label
    Friend WithEvents LBL_Font_Title As System.Windows.Forms.Label
    Friend WithEvents LBL_Font_Legend As System.Windows.Forms.Label
    Friend WithEvents LBL_LegendFontCaption As System.Windows.Forms.Label
    Friend WithEvents LBL_TitleFontCaption As System.Windows.Forms.Label
    Friend WithEvents LBL_TextFontCaption As System.Windows.Forms.Label
    Friend WithEvents FRM_NumberFormat As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Digits As System.Windows.Forms.Label
    Friend WithEvents LBL_InOutDescription_GeneralDisplay As System.Windows.Forms.Label
    Friend WithEvents TAB_DisplayParameters As AFTTabPage
    Friend WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Friend WithEvents LabelNumberofConditions As System.Windows.Forms.Label
    Friend WithEvents BTN_GenerateColorMap As Windows.Forms.Button
    Friend WithEvents LabelHeaderColorMapMax As System.Windows.Forms.Label
    Friend WithEvents LabelHeaderColorMapMin As System.Windows.Forms.Label
    Friend WithEvents GroupBoxDataOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectSpcPipes As Windows.Forms.Button
    Friend WithEvents btnSelectNonePipes As Windows.Forms.Button
    Friend WithEvents btnSelectAllPipes As Windows.Forms.Button
    Friend WithEvents btnSelectInvertPipes As Windows.Forms.Button
    Friend WithEvents btnSelectWrkPipes As Windows.Forms.Button
    Friend WithEvents btnSelectSpcJcts As Windows.Forms.Button
    Friend WithEvents btnSelectNoneJcts As Windows.Forms.Button
    Friend WithEvents LBL_PipeSize As Windows.Forms.Label
    Friend WithEvents CHK_ShowBorders As Windows.Forms.CheckBox
    Friend WithEvents LBL_PipeSizeValue As Windows.Forms.Label
    Friend WithEvents PNL_AnimScale As Windows.Forms.Panel
    Friend WithEvents chk_UseInvertedScale As Windows.Forms.CheckBox
    Friend WithEvents CHK_AutoScale As Windows.Forms.CheckBox
    Friend WithEvents IMG_HeatMap As Windows.Forms.PictureBox
    Friend WithEvents TXT_MinValue As Windows.Forms.TextBox
    Friend WithEvents TXT_MaxValue As Windows.Forms.TextBox
    Friend WithEvents LBL_MinValue As Windows.Forms.Label
    Friend WithEvents LBL_MaxValue As Windows.Forms.Label
    ''' <summary>
    ''' LBL_Value1 to LBL_Value9 are nine labels, and LBL_Value9 is declared before LBL_Value8. The
    ''' order in which fields are declared does not decide where the labels appear or the order in
    ''' which code handles them.
    ''' </summary>
    Friend WithEvents LBL_Value1 As Windows.Forms.Label
    Friend WithEvents LBL_Value2 As Windows.Forms.Label
    Friend WithEvents LBL_Value3 As Windows.Forms.Label
    Friend WithEvents LBL_Value4 As Windows.Forms.Label
    Friend WithEvents LBL_Value5 As Windows.Forms.Label
    Friend WithEvents LBL_Value6 As Windows.Forms.Label
    Friend WithEvents LBL_Value7 As Windows.Forms.Label
    Friend WithEvents LBL_Value9 As Windows.Forms.Label
    Friend WithEvents LBL_Value8 As Windows.Forms.Label
    Friend WithEvents lbl_ParameterUnits As Windows.Forms.Label
    Friend WithEvents CMB_AnimParameter As AFTComboBox
    Friend WithEvents LBL_Parameter As System.Windows.Forms.Label
    Friend WithEvents CMB_ParameterUnits As AFTUnitComboBox
    Friend WithEvents FRM_Data As Windows.Forms.GroupBox
    ''' <summary>
    ''' Radio buttons with AutoCheck on that share one parent container allow only one checked at a
    ''' time. These four behave as one choice only if they sit in the same container.
    ''' </summary>
    Friend WithEvents OPT_DataType_Minimum As Windows.Forms.RadioButton
    Friend WithEvents OPT_DataType_Maximum As Windows.Forms.RadioButton
    Friend WithEvents OPT_DataType_Relative As Windows.Forms.RadioButton
    Friend WithEvents OPT_DataType_Absolute As Windows.Forms.RadioButton
    Friend WithEvents PNL_AnimSettings As Windows.Forms.Panel
    Friend WithEvents FRM_Parameter As Windows.Forms.Panel
    Friend WithEvents PIC_AnimOutputWarning As Windows.Forms.PictureBox
    Friend WithEvents LBL_PipesCannotAnimate As Windows.Forms.Label
    Friend WithEvents PIC_PipesCannotAnimateInfo As Windows.Forms.PictureBox
    ''' <summary>
    ''' A DevExpress ToolTipController supplies tooltips to the DevExpress controls it is assigned
    ''' to. One controller can serve several controls, so changing its settings affects all of them.
    ''' </summary>
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController

#Region "LoadData"

    ''' <summary>
    ''' These three flags are Integer rather than Boolean and start at 0. Code testing them may
    ''' compare against values other than 0 and 1, so check the callers before changing the type.
    ''' </summary>
    Private RefreshCheckBox As Integer
    Private CheckedByUser As Integer
    Private ActiveColor As Integer

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private fields around it.
    ''' ResetDBFlag starts at 0 and LoadFlag at False.
    ''' </summary>
    Dim ResetDBFlag As Integer
    Dim LoadFlag As Boolean

    ''' <summary>
    ''' Graphics here must resolve to a namespace or type of the program, because
    ''' System.Drawing.Graphics has no ColorMapInfo member. The field holds its type's default value
    ''' until it is assigned.
    ''' </summary>
    Dim LocalColorMapInfo As Graphics.ColorMapInfo

    ''' <summary>
    ''' LayerID starts at 0, so a value of 0 alone cannot be told apart from a field that has not
    ''' yet been set.
    ''' </summary>
    Private LayerID As Integer

#End Region

End Class

' Builds a settings panel for the color map or animation of one workspace layer. The constructor
' stores the layer ID and reads the layer's visibility from the layer dataset. The Load handler
' then sets fonts and defaults, fills the comparison-operator table and the condition-count combo,
' and fetches or creates the layer's ColorMapInfo in ColorMapInfoByLayer. It then loads the map
' and selects either the animation or the color-map option. LoadFlag is True only while Load runs,
' and EnableOrDisableButtons ties button availability to the grid row count and to existing user
' input.
Option Compare Text

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports ComponentData
Imports Library_ColorMapSupportData
Imports System.Drawing
Imports System.Windows.Forms
Imports NationalInstruments.Analysis.Math
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Math

Partial Class WorkspaceLayers_ColorMap_Form
    Inherits System.Windows.Forms.UserControl

    Public WithEvents BTN_RemoveColor_ClearAll As System.Windows.Forms.Button
    Public WithEvents BTN_RemoveColor_RemoveSetting As System.Windows.Forms.Button
    Public WithEvents BTN_ReverseColorSpread As System.Windows.Forms.Button

    Friend RENVEVIAComboBoxesInitialized As Boolean = False
    Friend RENVEVIAListBoxesInitialized As Boolean = False
    ''' <summary>
    ''' Five slots, indexes 0 to 4, which Load fills with the comparison operators in ascending
    ''' order.
    ''' </summary>
    Private Oper(4) As String
    Private FontArray(3) As Drawing.Font
    Private IsLayerVisible As Boolean = False

    Private Max As Single = 0
    Private Min As Single = 0
    Private MaxForDigits As Single = 0
    Private MinForDigits As Single = 0

    Private ParamGroupAvailable As New List(Of OutputParamGroupEnum)
    Private GroupEnumByParameterName As New Dictionary(Of String, OutputParamGroupEnum)

    Private LoadingColorMap As Boolean = False
    Private TTController As New DevExpress.Utils.ToolTipController


#Region "Constructors"

    Public Sub New(LayerIDIn As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        LayerID = LayerIDIn

        'Class specific initializations, 
        Dim LayerDSRows = Workspace_Layers_Module.WorkspaceLayersDS.Layer.Select("LayerID = " & LayerID)
        ' If several rows match, the last one decides IsLayerVisible; with no match it stays
        ' False.
        For Each LayerDSRow As Workspace_Layers_DS.LayerRow In LayerDSRows
            If LayerDSRow.LayerVisible = True Then
                IsLayerVisible = True
            Else
                IsLayerVisible = False
            End If
        Next

    End Sub

#End Region
    ' initialise
    Private Sub VisualOptionsForm_Load(ByVal sender As Object,
                                   ByVal e As System.EventArgs) Handles MyBase.Load

        SetFonts(Me)
        OPT_DisplayJcts_All.Checked = True
        OPT_DisplayPipes_All.Checked = True

        ' Hidden while controls are rearranged and filled, then shown again at the end of Load.
        Me.Visible = False

        ' ReDim without Preserve discards any earlier contents before the five operators are
        ' assigned again.
        ReDim Oper(4)

        '   Row selection options.
        Me.GRD_ColorMap.ShowButtons = ShowButtonsEnum.WhenEditing

        ' In EXE mode, errors in the rest of Load are skipped instead of raised, so later steps
        ' still run.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        Me.Size = New Point(755, 680)

        ArrangeForm()

        LoadFlag = True

        Oper(0) = "<"
        Oper(1) = "<="
        Oper(2) = "="
        Oper(3) = ">="
        Oper(4) = ">"

        ' If no map exists for the layer, a new one is created and stored under the layer ID,
        ' overwriting any entry already under that key.
        LocalColorMapInfo = LayerGetColorMapInfoForCurrentLayer(LayerID)
        If LocalColorMapInfo Is Nothing Then
            LocalColorMapInfo = New Graphics.ColorMapInfo
            If Not ColorMapInfoByLayer.ContainsKey(LayerID) Then
                ColorMapInfoByLayer.Add(LayerID, LocalColorMapInfo)
            Else
                ColorMapInfoByLayer(LayerID) = LocalColorMapInfo
            End If
        End If

        If Graphics.VisualOutput.Font Is Nothing Then Graphics.VisualOutput.Font = ComponentData.WorkspacePref.WkspFont

        'init the combo box
        CMB_NumberOfConditions.BindStart()
        ' Offers nine choices, 2 through 10, each shown as its own number.
        For i As Integer = 2 To 10
            CMB_NumberOfConditions.AFTListAdd(CStr(i), i)
        Next
        CMB_NumberOfConditions.BindEnd()

        LoadColorMap()

        ' Min/max text is refreshed only once a unit is selected.
        If Not CMB_Units.AFTListSelectedNameText = "" Then
            UpdateMinMaxText()
        End If

        EnableOrDisableButtons()
        '   Show the form.
        If LocalColorMapInfo.IsAnimLayer Then
            OPT_Animation.Checked = True
            LoadAnimParameters()
            SetupAnimSettings()
        Else : OPT_ColorMap.Checked = True
        End If

        FRM_MapOrAnimation.Location = New Point(7, 17)
        PNL_ColorMapSettings.Location = New Point(7, 59)

        FRM_MapOrAnimation.Visible = True
        Cursor.Current = Cursors.Default
        Me.Visible = True

        LoadFlag = False

    End Sub


    ' enable or disable buttons
    Private Sub EnableOrDisableButtons()

        ' With 3 grid rows all three buttons are enabled; with 2 rows only the two remove buttons
        ' are enabled; with 1 row none are.
        BTN_ReverseColorSpread.Enabled = Me.GRD_ColorMap.Rows > 2
        BTN_RemoveColor_ClearAll.Enabled = Me.GRD_ColorMap.Rows > 1
        BTN_RemoveColor_RemoveSetting.Enabled = Me.GRD_ColorMap.Rows > 1
        ' The condition count is locked once the map holds user input.
        CMB_NumberOfConditions.Enabled = Not LocalColorMapInfo.UserInputExists

    End Sub

End Class

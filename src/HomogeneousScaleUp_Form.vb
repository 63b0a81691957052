' Declares the controls and private state of a Windows form, and lets it release its designer
' component container when disposed. Each control field is declared WithEvents so that handlers
' can attach to it with Handles clauses. The Dispose override first releases the owned container
' and then always hands off to the base Form.
#Region "Imports"
Imports C1.Win.C1FlexGrid
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.CurveFitting
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Math
Imports EGIS.ShapeFileLib
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class HomogeneousScaleUp_Form
    Inherits System.Windows.Forms.Form

#Region "Controls"
    ''' <summary>
    ''' Container released in Dispose; it can be Nothing, which Dispose checks before using it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents means that assigning a new control to this field moves any Handles-bound handlers
    ''' onto the new instance.
    ''' </summary>
    Friend WithEvents CMB_Size As AFTComboBox
    Friend WithEvents CMB_Material As AFTComboBox
    Friend WithEvents CMB_YUnits As AFTUnitComboBox
    Friend WithEvents CMB_XUnits As AFTUnitComboBox
    Friend WithEvents CMB_SlurryPressureParameter As AFTComboBox
    Friend WithEvents CMB_SlurryFlowParameter As AFTComboBox
    Friend WithEvents CMB_GraphIDUnits As AFTUnitComboBox
    Friend WithEvents CMB_GraphPipeType As AFTComboBox
    Friend WithEvents CMB_GraphPipeSize As AFTComboBox
    Friend WithEvents CMB_GraphPipeMaterial As AFTComboBox
    Friend WithEvents FRM_SecondMaterial As System.Windows.Forms.Panel
    ''' <summary>
    ''' The right-click menu for grid editing; its items are declared separately below so each can
    ''' have its own handler.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClearRawData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTN_EditGrid As AFTButtonSplit
#End Region

#Region "Global Declarations"
    ' Class Globals
    ' Graphing Globals
    Friend Cancelled As Boolean

    Private RowOnFocus As Integer
    Private ColOnFocus As Integer
    Private NumUniqueDiameters As Integer
    Private UniqueDiameters() As Single
    Private RhoSlurry As Single
    Private UnscaledPipeID As Single
    Private GraphHasBeenCustomizedHere As Boolean
    Private NumTurbulent As Integer
    Private LoadFlag As Boolean

#End Region

    ''' <summary>
    ''' The debugger steps over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base cleanup still runs if disposing the container throws.
        Try
            ' This runs only on an explicit dispose, not during finalization, and AndAlso stops a
            ' Nothing container from being dereferenced.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form releases its window handle and its child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class

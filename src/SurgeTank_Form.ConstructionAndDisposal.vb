' Builds the surge tank junction form by creating its designer controls and then initializing its
' list controls. Disposal releases the designer component container only when disposing
' explicitly, then always hands off to the base Form.
Option Explicit On
Imports System.Math
Imports DevExpress.XtraSpreadsheet.Commands

Partial Friend Class SurgeTank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

    'Required by the Windows Form Designer

    Public WithEvents CMB_SameAs As AFTComboBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As AFTComboBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_CustomList As AFTComboBox
    Public WithEvents CMB_ElevationUnits As AFTUnitComboBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Public WithEvents LBL_JctNumber As System.Windows.Forms.Label
    Public WithEvents LBL_SameAs As System.Windows.Forms.Label
    Public WithEvents LBL_Name As System.Windows.Forms.Label
    Public WithEvents LBL_CustomList As System.Windows.Forms.Label
    Public WithEvents LBL_NeededPipes As System.Windows.Forms.Label

    Public AFTComboBoxesInitialized As Boolean = False
    Public AFTListBoxesInitialized As Boolean = False

    ''' <summary>
    ''' Both arrays have upper bound 4, so each holds five elements indexed 0 through 4.
    ''' </summary>
    Private GridWidth(4), GridLeft(4) As Single
    ''' <summary>
    ''' Each new form instance starts with ModelSavedFlag here.
    ''' </summary>
    Public ModelSavedStateAfterClose As ModelSaveFlagEnum = ModelSavedFlag

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' This runs after InitializeComponent, so the controls created there already exist when it
        ' runs.
        CommonControls.InitListControls(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            Static fTerminateCalled As Boolean
            If Not fTerminateCalled Then fTerminateCalled = True
            ' The Nothing check skips the container when it was never assigned.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs whether Disposing is True or False, after the container has been
        ' released.
        MyBase.Dispose(Disposing)
    End Sub

End Class

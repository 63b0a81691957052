' Builds and tears down a check-valve junction dialog that implements iCommonJunctionForm,
' iSpecWinCurveData and iSpecWinOptimization. The constructor copies ModelSavedFlag into
' ModelSavedStateAfterClose and creates an empty SeriesList before InitializeComponent builds the
' controls, so both already hold values while the controls are being set up. On an explicit
' dispose, Dispose sets fTerminateCalled and releases the components container, and it always
' hands off to the base Form. The WithEvents fields hold the dialog's controls so their events can
' be bound with Handles clauses.
#Region "Imports"

Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports C1.Win.C1FlexGrid
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Unit_Changer_Classes.Unit_Changer_Mod
Imports DevExpress.XtraGrid.Columns

#End Region

Partial Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iSpecWinCurveData, iSpecWinOptimization           ' Implementierung der Schnittstellen

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ModelSavedStateAfterClose = ModelSavedFlag
        ' SortedDictionary keeps the DataSeries entries ordered by their string key, so
        ' enumeration follows key order rather than insertion order, and adding a key that is
        ' already present throws.
        SeriesList = New SortedDictionary(Of String, DataSeries)()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only for an explicit Dispose call; on the finalizer path, managed
        ' objects such as the container are left alone.
        If Disposing Then
            If Not fTerminateCalled Then fTerminateCalled = True
            ' components stays Nothing when the designer added no container-tracked component, so
            ' this check avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This runs on both paths so the Form still releases its own handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to any of them moves
    ''' the Handles-bound event handlers to the new instance.
    ''' </summary>
    Public WithEvents TIM_ButtonFlash As System.Windows.Forms.Timer
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents CMB_ElevationUnits As AFTUnitComboBox
    Public WithEvents TXT_ElevationOut As System.Windows.Forms.TextBox
    Public WithEvents CHK_ElevationSame As System.Windows.Forms.CheckBox
    Public WithEvents LBL_ElevationIn As System.Windows.Forms.Label
    Public WithEvents LBL_ElevationOut As System.Windows.Forms.Label
    Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
    Public WithEvents LBL_ConnectedPipe_Downstream As System.Windows.Forms.Label
    Public WithEvents LBL_ConnectedPipe_Upstream As System.Windows.Forms.Label
    Public WithEvents LBL_DownstreamPipe As System.Windows.Forms.Label
    Public WithEvents LBL_UpstreamPipe As System.Windows.Forms.Label
    Public WithEvents FRM_Pipes As System.Windows.Forms.GroupBox
    Public WithEvents CMB_SameAs As AFTComboBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As AFTComboBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_CustomList As AFTComboBox
    Public WithEvents TXT_CloseVelocity As System.Windows.Forms.TextBox
    Public WithEvents CMB_CloseVelocityUnits As AFTUnitComboBox
    Public WithEvents FRM_CloseVelocity As System.Windows.Forms.GroupBox
    Public WithEvents CMB_RestrictedAreaUnits As AFTUnitComboBox
    Public WithEvents TXT_RestrictedArea As System.Windows.Forms.TextBox
    Public WithEvents FRM_RestrictedArea As System.Windows.Forms.GroupBox
    Public WithEvents TXT_FD As System.Windows.Forms.TextBox
    Public WithEvents TXT_FL As System.Windows.Forms.TextBox
    Public WithEvents TXT_xt As System.Windows.Forms.TextBox
    Public WithEvents CMB_IDUnits As AFTUnitComboBox
    Public WithEvents TXT_ID As System.Windows.Forms.TextBox
    Public WithEvents BTN_IDInfo As System.Windows.Forms.Button
    Public WithEvents BTN_FDInfo As System.Windows.Forms.Button
    Public WithEvents BTN_FLInfo As System.Windows.Forms.Button
    Public WithEvents BTN_CVGuide As System.Windows.Forms.Button
    Public WithEvents OPT_DeltaPressureType_Head As System.Windows.Forms.RadioButton
    Public WithEvents OPT_DeltaPressureType_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents CMB_DeltaPressureUnits As AFTUnitComboBox
    Public WithEvents TXT_DeltaPressure As System.Windows.Forms.TextBox
    Public WithEvents LBL_DeltaPressure As System.Windows.Forms.Label
    Public WithEvents FRM_DeltaPressure As System.Windows.Forms.GroupBox
    Public WithEvents CMB_BaseAreaType As AFTComboBox
    Public WithEvents TXT_UserBaseArea As System.Windows.Forms.TextBox
    Public WithEvents CMB_UserBaseAreaUnits As AFTUnitComboBox
    Public WithEvents FRM_BaseAreaType As System.Windows.Forms.GroupBox
    Public WithEvents TXT_Loss As System.Windows.Forms.TextBox
    Public WithEvents BTN_CVInfo As System.Windows.Forms.Button
    Public WithEvents BTN_Constants As System.Windows.Forms.Button
    ''' <summary>
    ''' Like every field here, these are Public, so code outside the form can read or replace the
    ''' controls directly.
    ''' </summary>
    Public WithEvents OPT_Loss_ResistanceCurve As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Loss_KConstant As System.Windows.Forms.RadioButton

End Class

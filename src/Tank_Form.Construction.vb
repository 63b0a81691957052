' Holds the construction and disposal part of the partial tank dialog form. The constructor first
' runs InitializeComponent, then calls BindStart followed by BindEnd on each of the eight event
' object and location combo boxes. The Dispose override releases the designer's component
' container. The WithEvents fields hold the controls whose events other parts of the class handle.
Option Explicit On

#Region "Imports"

#End Region

#Region "Tank Form"
''' <summary>
''' A tank is used as a reservoir or storage area for liquids and gasses.
''' </summary>
Partial Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' Both flags start False and are Friend, so code elsewhere in the assembly can read or set
    ''' them.
    ''' </summary>
    Friend AFTComboBoxesInitialized As Boolean = False
    Friend AFTListBoxesInitialized As Boolean = False

    ''' <summary>
    ''' Events must be bound in the constructor so that keeypress events will work
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' BindEnd actually binds it
        Me.CMB_EventFirstObject_FirstEvent.BindStart()
        ' BindStart always comes before BindEnd on the same combo box, and both run after
        ' InitializeComponent has created the controls.
        Me.CMB_EventFirstObject_FirstEvent.BindEnd()

        Me.CMB_EventFirstLocation_FirstEvent.BindStart()
        Me.CMB_EventFirstLocation_FirstEvent.BindEnd()

        Me.CMB_EventSecondObject_FirstEvent.BindStart()
        Me.CMB_EventSecondObject_FirstEvent.BindEnd()

        Me.CMB_EventSecondLocation_FirstEvent.BindStart()
        Me.CMB_EventSecondLocation_FirstEvent.BindEnd()

        ' The same four combo boxes are repeated for the second event.
        Me.CMB_EventFirstObject_SecondEvent.BindStart()
        Me.CMB_EventFirstObject_SecondEvent.BindEnd()

        Me.CMB_EventFirstLocation_SecondEvent.BindStart()
        Me.CMB_EventFirstLocation_SecondEvent.BindEnd()

        Me.CMB_EventSecondObject_SecondEvent.BindStart()
        Me.CMB_EventSecondObject_SecondEvent.BindEnd()

        Me.CMB_EventSecondLocation_SecondEvent.BindStart()
        Me.CMB_EventSecondLocation_SecondEvent.BindEnd()

        ' Add any initialization after the InitializeComponent() call
    End Sub
    ''' <summary>
    ''' Field initializers run when the form is constructed, so this takes the value
    ''' GlobalDeclarations.ModelSavedFlag holds at that moment, not at close.
    ''' </summary>
    Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum = GlobalDeclarations.ModelSavedFlag

    Private fTerminateCalled As Boolean

#Region "Windows Form Designer generated code "
    'UserForm overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' When Disposing is False, the component container is left alone and control passes
        ' straight to the base class.
        If Disposing Then
            ' The flag is set on the first disposing call and is never reset here.
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            ' The component container can be Nothing, so it is checked before disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class is called on every path, whatever the value of Disposing.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Public WithEvents CMB_SameAs As AFTComboBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As AFTComboBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_CustomList As AFTComboBox
    Public WithEvents CMB_ElevationUnits As AFTUnitComboBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
    Public WithEvents LBL_ZeroDepthMessage As System.Windows.Forms.Label
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Public WithEvents LBL_SameAs As System.Windows.Forms.Label
    Public WithEvents LBL_JctNumber As System.Windows.Forms.Label
    Public WithEvents LBL_Name As System.Windows.Forms.Label
    Public WithEvents LBL_CustomList As System.Windows.Forms.Label
    Public WithEvents LBL_NeededPipes As System.Windows.Forms.Label
    Public WithEvents CMB_EventSecondObject_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventSecondLocation_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventFirstObject_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventFirstLocation_FirstEvent As AFTComboBox
    Public WithEvents CMB_EventFirstLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventFirstObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondObject_SecondEvent As AFTComboBox
#End Region

End Class
#End Region

Partial Friend Class Weir_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' InitListControls must follow InitializeComponent, because the list controls it sets up are
    ''' created there.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'initialize the list controls
        Call InitListControls(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Static fTerminateCalled As Boolean
        If Disposing Then
            If fTerminateCalled = False Then fTerminateCalled = True
            ' components stays Nothing when the designer adds no components, so it is checked
            ' first.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs whether or not Disposing is True; only the components container is
        ' skipped when it is False.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

    Public WithEvents CMB_SameAs As AFTComboBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As AFTComboBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_CustomList As AFTComboBox
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Public WithEvents LBL_JctNumber As System.Windows.Forms.Label
    Public WithEvents LBL_SameAs As System.Windows.Forms.Label
    Public WithEvents LBL_Name As System.Windows.Forms.Label
    Public WithEvents LBL_CustomList As System.Windows.Forms.Label

    Friend AFTComboBoxesInitialized As Boolean = False            'Have combo boxes been initialized
    Friend AFTListBoxesInitialized As Boolean = False             'Has list boxes been initilized

    'These variables are used to scale the dialogs at run time.
    Private GridWidth(4) As Single
    ''' <summary>
    ''' VB bounds are inclusive, so each of GridWidth and GridLeft holds five entries, indices 0
    ''' through 4.
    ''' </summary>
    Private GridLeft(4) As Single

    'Used to determine what state the model was in when the dialog was 
    'cancelled (closed with the 'X'. This is needed because the dialog
    'resets the model saved flag to zero if it makes a copy of the 
    'current data.
    Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum = GlobalDeclarations.ModelSavedFlag
End Class

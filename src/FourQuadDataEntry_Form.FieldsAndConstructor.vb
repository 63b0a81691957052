Option Explicit On
Option Strict On

Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public _4QOPTestPoint As Integer = -1

    Private LoadCMBFlag As Boolean = False

    Public BEPFlow As Double = 0
    Public BEPHead As Double = 0
    Public BEPEff As Double = 0

    Public rho As Single = CSng(Common_Mod.GetSpecialOutputFlags(0, False))
    ''' <summary>
    ''' VB bounds are inclusive, so (2) gives three entries, indices 0 to 2.
    ''' </summary>
    Private AutomaticallyScale(2) As Boolean
    Private YScale(2) As Point
    Private MaxX As Double = Common_Mod.GetSpecialOutputFlags(0, False)
    Private MinX As Double = Common_Mod.GetSpecialOutputFlags(0, False)
    Private NsCalculated As Single = CSng(Common_Mod.GetSpecialOutputFlags(0, False))
    Private canDrawGraph As Boolean = True
    Private cantDrawGraphReasons As List(Of String) = New List(Of String)

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend Sub New(ByVal FourQuadInfoIn As FourQuadEntryInfo,
                       ByRef formObjIn As JunctionCommon)

        MyBase.New()

        ' Set before InitializeComponent so that handlers fired while the controls are being
        ' created can see the form is still loading.
        loadFlag = True

        ' All of the procedures in this form use the same object as formObjIn, not a copy of it.
        ' This is something we should consider changing in the future. Initialize a "fallback"
        ' copy of the entry object in case the form is unloaded before (instead of) the HGL editor.
        ' Since we're using the original object, it's not going to be necessary to copy information
        ' between the fallback object and the original object during form initialization.
        Me.FormJctObj = formObjIn
        ' The fallback is taken before InitializeComponent, so it holds the junction as it was
        ' passed in, before any edits made through this form.
        Me.FormJctObj_Fallback = New JunctionCommon() ' Used for fallback In the event Of early Closure
        Me.FormJctObj_Fallback.InitializeJctType(17)
        Me.FormJctObj_Fallback.CopyMeFrom(formObjIn, 5) ' 5 = Fallback Copy flag

        FourQuadParams = FourQuadInfoIn

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        CommonControls.InitListControls(Me)

        ' Set after InitializeComponent, so this width overrides the designer's size.
        Me.Width = 848

    End Sub

End Class

' Declares the designer-generated half of a user control, along with the private fields that hold
' its sectioning, timing and search state. The constructor sets the load flag, builds the child
' controls and then passes the finished control to a shared list-setup routine. Dispose releases
' the designer's component container before the base control cleans up.
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraEditors
Imports CodeBase.ComponentData
Imports System.Windows.Forms.DataVisualization.Charting


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PNL_NoPipesJcts As Panel
    Friend WithEvents LBL_UCDisabled As Label
    Friend WithEvents PIC_UCDisabled As PictureBox

#Region " Declarations "

    Private ControllingPipeIndex As Integer
    Private TimeStepSelected As Single
    Private NumberOfSectionsSelected As Integer
    Private IdealNumberOfSectionsInControllingPipe As Single()
    Private SelectedControllingPipeIdealNumSections As Single
    Private PicFlashCount As Integer
    Private ButtonFlashCount As Integer
    Private CloseFormFlag As Boolean

    Private ShowSectioningDetailsOrig As Integer
    Private MaxPFATimeStep As Single
    Private TempSectioningData As SectioningProperties

    Private mvarNumLumpPipes As Integer
    Private LoadFlag As Boolean 'True ONLY during form load time.

    Private CMBSearchTextChangedByUser As Boolean = False ' Combo Box Search
    Private InButtonSearch As Boolean = False
    Private StopTimeTextChangedByUser As Boolean = False
    Private InUpdateSimulationLabels As Boolean = False
    Private StopTimeUnitsChanged As Boolean = False

    Private IncludeInSectiontioningColumn As Integer
    ''' <summary>
    ''' Created empty at declaration, so the list is never Nothing once the control exists.
    ''' </summary>
    Private IncludeInSectioningList As New List(Of Boolean)

    Private OldTransientControlData As ComponentData.TransientControlStyle

    Private UCDisabled As Boolean = False
    Private JoinManager As JoinPipes.JoinManager

#End Region

#Region " User Control Data "

    Friend SectioningData_ As AnalysisSetup.PipeSectioningData

    Friend TransientData_ As AnalysisSetup.TransientData
    Private ShowForcingFunctionApplicationMessage As Boolean = False
    Private ViaTimerLocal As Boolean = False


#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Set before InitializeComponent, so the flag is already true while the designer builds
        ' and configures the child controls.
        LoadFlag = True
        InitializeComponent()
        ' Called after InitializeComponent, so the child controls already exist when this control
        ' is passed in.
        CommonControls.InitListControls(Me)
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is released only on an explicit dispose, not during
        ' finalization; the base call below runs in both cases.
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

End Class

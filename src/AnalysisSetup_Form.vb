' Declares the control fields of a designer-generated Windows Forms dialog, kept in a partial
' class so these declarations and the code that uses them can sit in separate files. The Imports
' lets members of CodeBase.AnalysisSetup be used here without qualification. The fields include a
' DevExpress AccordionControl with many AccordionControlElement entries, plain panels, labels and
' buttons, two context menus with their items, two timers, two tooltip providers and a toggle
' switch. Every control field is Nothing until it is assigned, so any handler or method that reads
' one must run after that assignment.
Imports CodeBase.AnalysisSetup

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AnalysisSetup_Form
  Inherits System.Windows.Forms.Form

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' All controls below are declared WithEvents. When one of these fields is reassigned, any
  ''' handler wired to it through a Handles clause moves from the old control to the new one. Friend
  ''' lets other code in the assembly reach them.
  ''' </summary>
  Friend WithEvents Panel1 As Panel
  ''' <summary>
  ''' Every AccordionControlElement field below has the same type, whether it is prefixed GRP_ or
  ''' ACC_. Whether an element acts as a group header or an item therefore comes from its Style
  ''' setting and its place in the Elements tree, not from its declaration.
  ''' </summary>
  Friend WithEvents AccordionControl As DevExpress.XtraBars.Navigation.AccordionControl
  Friend WithEvents GRP_FluidProperties As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_TransientDuration As DevExpress.XtraBars.Navigation.AccordionControlElement
  ''' <summary>
  ''' CheckEdit1 and SimpleButton1 are DevExpress editors, while CHK_AdvancedOptions, BTN_OK and
  ''' BTN_Cancel are standard WinForms controls. Code that treats all checkboxes or all buttons
  ''' alike has to handle two unrelated class hierarchies.
  ''' </summary>
  Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
  Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents ACC_Fluid As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents PNL_AnalysisSetup As Panel
  Friend WithEvents PNL_Footer As Panel
  Friend WithEvents BTN_OK As Button
  Friend WithEvents BTN_Cancel As Button
  Friend WithEvents ACC_Sectioning As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Forces As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_EnvironmentalProps As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents PNL_FooterSeparator As Panel
  Friend WithEvents Label10 As Label
  Friend WithEvents ACC_SolutionMethod As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Cost As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_GSCVars As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_PFA As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_SlurryModel As DevExpress.XtraBars.Navigation.AccordionControlElement
  ''' <summary>
  ''' The field has the same name as its type. Inside this class, an unqualified ToolTip in an
  ''' expression binds to this field, so code here that needs the type itself must write
  ''' System.Windows.Forms.ToolTip.
  ''' </summary>
  Friend WithEvents ToolTip As ToolTip
  Friend WithEvents GRP_PipesJunctions As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_PipeSectioning As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_TransientControl As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_PFA As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_GSC As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_Forces As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_SteadySolControl As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_EnvironmentalProperties As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_Cost As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_Misc As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents GRP_ANS As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_PipeJcts As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_SizingSummary As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_AdvancedParams As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Viscosity As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_HeatTransfer As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_MultiFluid As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_LaminarCorrections As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_SlurryCarrier As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_SlurrySolids As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_SlurryDefinition As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_OutputStations As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_OutputJcts As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Cavitation As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_TransientFriction As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_PDSettings As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_GSCGoals As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_GSCNumericalCtrls As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Tolerance As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Iterations As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_PressureTemperatureLimits As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_ArtificialTransient As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Threading As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_HeatTransferSectioning As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_TransientAdvancedParams As DevExpress.XtraBars.Navigation.AccordionControlElement
  ''' <summary>
  ''' The six items that follow, Vanilla through PFA, are separate objects. The strip that shows
  ''' each one depends on the Items collection it is added to, not on the order of these
  ''' declarations.
  ''' </summary>
  Friend WithEvents menu As ContextMenuStrip
  Friend WithEvents Vanilla As ToolStripMenuItem
  Friend WithEvents GSC As ToolStripMenuItem
  Friend WithEvents XTS As ToolStripMenuItem
  Friend WithEvents SSL As ToolStripMenuItem
  Friend WithEvents ANS As ToolStripMenuItem
  Friend WithEvents PFA As ToolStripMenuItem
  Friend WithEvents BTN_CollapseExpand As Button
  ''' <summary>
  ''' TIM_Highlight and TIM_RefreshStatus are separate timers, so each can have its own Interval and
  ''' Tick handler. While a timer is stopped it raises no Tick, and whatever it updates keeps its
  ''' last value.
  ''' </summary>
  Friend WithEvents TIM_Highlight As Timer
  Friend WithEvents GRP_Modules As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_Modules As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents PNL_SectionSpace As Panel
  Friend WithEvents PNL_NavSeparator As Panel
  Friend WithEvents PNL_Title As Panel
  Friend WithEvents LBL_Title As Label
  Friend WithEvents PAGE_General As DevExpress.XtraBars.Navigation.NavigationPage
  Friend WithEvents PNL_SectionUCSpace As Panel
  ''' <summary>
  ''' This DevExpress tooltip provider is separate from the ToolTip field. The tooltip a control
  ''' shows depends on which of the two providers it is registered with.
  ''' </summary>
  Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
  Friend WithEvents PIC_FormGrip As PictureBox
  Friend WithEvents BTN_SameAsParent As AFTButtonSplit
  Friend WithEvents mSameAsParent As ContextMenuStrip
  ''' <summary>
  ''' The ten m-prefixed items from mSimMode through mAdvancedParams are separate ToolStripMenuItem
  ''' fields. Each needs its own Click handler, or one shared handler that lists several Handles
  ''' clauses.
  ''' </summary>
  Friend WithEvents mSimMode As ToolStripMenuItem
  Friend WithEvents mArrowSteadySolution As ToolStripMenuItem
  Friend WithEvents mMOCSteadySolution As ToolStripMenuItem
  Friend WithEvents mFluid As ToolStripMenuItem
  Friend WithEvents mEnvProps As ToolStripMenuItem
  Friend WithEvents mPulsation As ToolStripMenuItem
  Friend WithEvents mSectioning As ToolStripMenuItem
  Friend WithEvents mMOCTransient As ToolStripMenuItem
  Friend WithEvents mForces As ToolStripMenuItem
  Friend WithEvents mAdvancedParams As ToolStripMenuItem
  Friend WithEvents TIM_RefreshStatus As Timer
  ''' <summary>
  ''' The checkbox holds a Boolean in Checked, but the PictureBox beside it has no checked state. A
  ''' click on the picture leaves the checkbox unchanged unless a handler passes it on.
  ''' </summary>
  Friend WithEvents CHK_AdvancedOptions As CheckBox
  Friend WithEvents PIC_AdvancedOptions As PictureBox
  Friend WithEvents ACC_TransientCheckpoint As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_TransientInitiation As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents ACC_NFPA As DevExpress.XtraBars.Navigation.AccordionControlElement
  Friend WithEvents PNL_AutoTransfer As Panel
  Friend WithEvents Label5 As Label
  Friend WithEvents Label4 As Label
  ''' <summary>
  ''' The toggle reports its state through IsOn and raises Toggled when that state changes. Its
  ''' position relative to PNL_AutoTransfer and the surrounding labels comes from each control's
  ''' Parent, not from this list.
  ''' </summary>
  Friend WithEvents TOG_AutoTransfer As DevExpress.XtraEditors.ToggleSwitch
  Friend WithEvents Label3 As Label

#Region " Form Control Variables "

#Region " Section Organization "

#End Region

#Region " Icons "

#End Region

#Region " Cancel/OK files "

#End Region

  ''' <summary>
  ''' Stays Nothing until a pipe is assigned. Code that reads it must allow for the case where no
  ''' pipe has been set.
  ''' </summary>
  Private FormPipeObj As Pipe_Cls

#End Region

End Class

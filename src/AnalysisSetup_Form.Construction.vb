Partial Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents BTN_Help As Button
    Public WithEvents LBL_ReadOnly As Label

    'Variables
    Dim OpenToSection As AnalysisSetup.Section = AnalysisSetup.Section.Modules

    'These variables are used to hold the initial settings as chosen by overriding data sources.
    'For example, if the model is initially in multiphase, hold the default property data in an array.
    'If an initially single phase group is made multiphase in setup, then revert back to original, look at the initial pipe fluids
    'array to determine if group was initially single phase so that it can be defaulted to blank multiphase.
    Dim InitialFluidGroupData As New Dictionary(Of Integer, GroupFluidData) 'Key = GroupIndex
    ''' <summary>
    ''' This map is empty until it is filled. A pipe with no entry has no recorded initial fluid
    ''' set.
    ''' </summary>
    Dim InitialPipeFluidIndices As New Dictionary(Of Integer, Integer) 'Key = PipeIndex, Item = FluidSetIndex

    ''' <summary>
    ''' The initial and working settings are two separate instances. Assigning one to the other
    ''' would make edits to the working settings also change the initial reference.
    ''' </summary>
    Dim InitialAnalysisData As New AnalysisSetup.DataComplete
    Dim WorkingAnalysisData As New AnalysisSetup.DataComplete

    'Variable used to screen which sections should be highlighted (red animation) when navigating pages using RaiseNavBarEvent
    'We do not want to highlight a section when the user is going back ( pressing previous button)
    Dim HighlightSection As New Dictionary(Of DevExpress.XtraBars.Navigation.AccordionControlElement, Boolean)

    'Variable to track if an element has already been highlighted. Mostly used to highlight elements
    'that are not navigated to by user by pressing a button but by the app on form load.
    'The idea is to highlight these other elements as they are skipped by navigating to expected element that needs attention.
    Dim AlreadyHighlighted As New Dictionary(Of DevExpress.XtraBars.Navigation.AccordionControlElement, Boolean)

    'These variables are only used in fathom, not line sizing.
    'AFT SSA page has controls disabled depending on whether a solution is in process or not to not cause errors.
    Dim SolutionInProgress As Boolean = False 'Needed for SSA_STs

    'When form initially loads in, the first undefined section will be opened up and other sections highlighted.
    Dim OpenToFirstUndefinedSection As Boolean = False

    'This queues combining pipes when the form is dispose.
    Friend CombinePipesQueued As Integer = 0 'When > 0, this will combine pipes as a final step before closing form to not mess with form events.

    ''' <summary>
    ''' This map is built once per form instance, when fields initialise, which happens before the
    ''' constructor body and InitializeComponent run.
    ''' </summary>
    Dim Icons As New Dictionary(Of AnalysisSetup.Group, Bitmap) From
        {
            {AnalysisSetup.Group.Modules, My.Resources.aft16_Object_Align},
            {AnalysisSetup.Group.FluidProperties, Graphics.ResizeImage(My.Resources.Beaker, CType(New Point(16, 16), Size), Drawing2D.InterpolationMode.HighQualityBicubic, True)},
            {AnalysisSetup.Group.PipesJcts, My.Resources.COSTDB_Pipe.ToBitmap},
            {AnalysisSetup.Group.Sectioning, Graphics.ResizeImage(My.Resources.Section_pipes, CType(New Point(16, 16), Size), Drawing2D.InterpolationMode.HighQualityBicubic, True)},
            {AnalysisSetup.Group.TransientControl, My.Resources.ti_tb_Analysis_TransientControl},
            {AnalysisSetup.Group.PFA, My.Resources.aft16_wave_config},
            {AnalysisSetup.Group.GSC, My.Resources.aft16_target},
            {AnalysisSetup.Group.Forces, My.Resources.ocForces16},
            {AnalysisSetup.Group.SolutionControl, My.Resources.ti_tb_Analysis_SolutionControl},
            {AnalysisSetup.Group.EnvironmentalProperties, Graphics.ResizeImage(My.Resources.aft16_EnvironmentalProperties, CType(New Point(16, 16), Size), Drawing2D.InterpolationMode.HighQualityBicubic, True)},
            {AnalysisSetup.Group.Cost, My.Resources.ti_tb_Analysis_CostSettings},
            {AnalysisSetup.Group.ANS, My.Resources.Sizing_16x16_Size},
            {AnalysisSetup.Group.Misc, My.Resources.AFT16_Graph_ShowData}
         }

    ''' <summary>
    ''' This is False by default. It is Friend so the caller can read it after the form closes.
    ''' </summary>
    Friend Cancelled As Boolean = False

    ''' <summary>
    ''' The application defaults to Fathom, so the Fathom-only behaviour, such as
    ''' SolutionInProgress, applies unless this is changed.
    ''' </summary>
    Dim App As application = application.Fathom

    ''' <summary>
    ''' This list starts empty, so no module is active until it is filled.
    ''' </summary>
    Dim Modules As New List(Of ModuleEnum) 'Store active modules

    Dim Expand As Boolean = True
    Dim Ascending As Boolean = True
    Dim NumTicksElapsed As Integer = 0

    Dim MouseOverPanelUC As Boolean = False

    'Local variables used to track pipe object being edited. This way UpdateChanges procedure 
    Dim ViewingPipeProperties As Boolean = False 'Prevents UpdateData procedure from being re-done.

    'Variable used to globally change all groups to non-default settings (similar to AFT Fathom config file)
    Friend GlobalEdit As Boolean = False
    ''' <summary>
    ''' This is the group counterpart of ViewingPipeProperties, and it also starts False.
    ''' </summary>
    Dim ViewingGroupProperties As Boolean = False

    ''' <summary>
    ''' OpenToSectionIn picks the page shown on load. Set OpenToFirstUndefinedSectionIn to True to
    ''' open the first undefined section instead and highlight the others.
    ''' </summary>
    Friend Sub New(OpenToSectionIn As AnalysisSetup.Section, Optional OpenToFirstUndefinedSectionIn As Boolean = False)

        'Save in a variable of form to open to upon loading. Only set in specific instance: Project>>Open>>Select specific file>>Open

        OpenToSection = OpenToSectionIn
        ' Both arguments are stored before InitializeComponent, so they already hold their final
        ' values when the designer controls are created.
        OpenToFirstUndefinedSection = OpenToFirstUndefinedSectionIn
        ' This call is required by the designer. 
        InitializeComponent()

        'Set default properties for all underlying objects.
        ComponentData.AutoConnectAll(True, False)

    End Sub

End Class

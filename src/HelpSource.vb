''' <summary>
''' The program's help: each topic of the help file, reached as AFTHelp(HelpEnum.Topic), opens
''' with OpenHelpFile. A topic given a URL opens that page in the browser; any other topic opens
''' at its topic ID in the help file that sits beside the program under the program's name.
''' The topics for no help (None and the like) open nothing.
''' </summary>
Friend Module HelpSource

    Friend Enum HelpEnum
        None = -1
        NoHelp = None
        NULL_HELP = None
        Help_disabled = None
        HelpNone = None
        ''' <summary>The help file's opening page.</summary>
        [DEFAULT] = 0
        Adding_Custom_Fluid_Properties_to_the_Fluid_Database
        Adding_Custom_Junction_Data_to_the_Component_Database
        Adding_Custom_Pipe_Materials_to_the_Material_Database
        Advanced_Parameters_Panel
        Advanced_Transient_Parametrs
        Air_Valve_Specifications_Window
        Analysis_Setup_Overview
        Artificial_Transient_Detection_Panel
        Assigned_Flow_Specifications_Window
        Carrier_Fluid_Panel
        Cavitation_Panel
        CheckValve_DecelerationData
        Check_Valve_Specifications_Window
        Chempak_Data_Not_Found
        Compressor_Map_Reference_Inlet_Conditions
        Converting_models_and_databases_from_AFT_Fathom_or_Mercury
        Cost_Settings_Window
        CreateForceSet
        Database_Manager
        Defining_Force_Sets
        Environmental_Properties
        Estimating_Swing_Check_Valve_Inertia
        Estimating_Swing_Check_Valve_Submerged_Weight
        Examples_Overview
        Examples_Overview_Metric
        Exporting_Force_Data
        FourComponentSlurryModel
        FourQuad_Data_Suggestion
        FourQuad_Reference_Point
        FourQuad_Selection
        Gas_Accumulator_Specifications_Window
        Goals_Panel
        Heat_Transfer_Panel
        Heat_Transfer_Sectioning_Panel
        HelpAlertMessages
        Home
        Homogeneous_Scale_Up
        Importing_Excel_Data
        Including_Friction_And_Momentum
        Interstage_Bleed_Pump
        Iterations_Panel
        Keyboard_Shortcuts_for_Workspace
        Layers_SettingsMoved
        Layers_VisualReport
        Liquid_Accumulator_Specifications_Window
        MOC_Steady_Solution
        Module_Overview
        Multiple_Fluids
        Numerical_Controls_Panel
        Open_Menu
        Output_Junctions_Panel
        Output_Stations_Panel
        PAT_Configuration
        PD_Pump_Settings_Panel
        PFAPanel_UC_Help_Button
        PFA_Section_Pipes
        Pipes_and_Junctions_Panel
        Poor_Pump_Curve_Fits
        Pressure_Temperature_Limits_Panel
        Pulsation_Setup_Window
        Pump_Acceleration_Head
        Pump_Compressor_Fan_Specifications_Window
        Pump_Configuration
        Pump_vs_System_Curve_Methods
        ReciprocatingCompressor
        Reference_Density
        Reference_Inlet_Conditions
        Relief_Valve_Specifications_Window
        Reservoir_Tank_Specifications_Window
        Resistance_Curves_As_General_Polynomials
        Rheological_Data_Type
        Running_Models_in_Batch_Mode
        Section_Pipes
        Select_Graph_Data_Window
        Simulated_Performance_Curve
        Simulation_Duration_Panel
        Sizing_Summary_Panel
        Slurry_Definition_Panel
        Slurry_Model_Panel
        Solids_Databases
        Solids_Definition_Panel
        Solution_Control
        SolverErrors
        Surge_Tank_Specifications_Window
        System_Properties
        System_Properties_ATKF_Info
        System_Properties_with_NSL
        Threading_Panel
        Tolerance_Panel
        Total_Rotating_Inert
        TransientCheckpoint
        Transient_Data
        Transient_Friction_Panel
        Turbine_Specifications_Window
        UserOptions_NFPA
        Variables_Panel
        ViscosityCorrection
        Viscosity_Model_Panel
        Volume_Balance_Specifications_Window
        WarningsAboutForceCalculations
        Weir_Specifications_Window
        ZeroLengthConnectorRestrictions
    End Enum

    ''' <summary>The windows that pass their help topic to SetFormStyles.</summary>
    Friend Enum FormHelpEnum
        CreateForceSet = HelpEnum.CreateForceSet
    End Enum

    ''' <summary>The help topics, one for each HelpEnum value, made on first use.</summary>
    Friend ReadOnly AFTHelp As New HelpTopics

    Friend Class HelpTopics
        Private ReadOnly Topics As New Dictionary(Of HelpEnum, HelpTopic)

        Default Friend ReadOnly Property Item(ByVal Topic As HelpEnum) As HelpTopic
            Get
                If Not Topics.ContainsKey(Topic) Then Topics.Add(Topic, New HelpTopic(Topic))
                Return Topics(Topic)
            End Get
        End Property
    End Class

    Friend Class HelpTopic
        Friend ReadOnly Topic As HelpEnum
        ''' <summary>A web page to open instead of the help file's topic.</summary>
        Friend URL As String = ""

        Friend Sub New(ByVal Topic As HelpEnum)
            Me.Topic = Topic
        End Sub

        Friend Sub OpenHelpFile()
            If Topic < 0 Then Exit Sub
            If Not String.IsNullOrEmpty(URL) Then
                Process.Start(URL)
            ElseIf IO.File.Exists(HelpFile) Then
                Help.ShowHelp(Nothing, HelpFile, HelpNavigator.TopicId, CStr(CInt(Topic)))
            Else
                ShowMessage("The help topic '" & Topic.ToString.Replace("_", " ") & "' is in the help file " & HelpFile & ", which is not installed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub
    End Class

    ''' <summary>The help file: beside the program, under its name.</summary>
    Friend ReadOnly Property HelpFile As String
        Get
            Return IO.Path.ChangeExtension(Application.ExecutablePath, ".chm")
        End Get
    End Property

End Module

''' <summary>
''' Which analysis setup sections this program shows and which of them keep their data in a
''' DataComplete group object.
''' </summary>
Partial Module GlobalDeclarations

    ''' <summary>
    ''' True for the sections the Analysis Setup window shows; the sections of an optional module
    ''' (pulsation, goal seek and control, settling slurry, automated sizing) only while that module
    ''' is enabled.
    ''' </summary>
    Friend Function IsAnalysisSetupSectionValidForApp(ByVal Section As AnalysisSetup.Section) As Boolean
        ' Each module case reads its Enabled flag on every call, so the answer follows the module
        ' switches as they change.
        Select Case Section
            Case AnalysisSetup.Section.PFA_PulseSetup, AnalysisSetup.Section.PFA_PDPumpSettings
                Return PFAEnabled
            Case AnalysisSetup.Section.GSC_Variables, AnalysisSetup.Section.GSC_Goals, AnalysisSetup.Section.GSC_NumericalControls
                Return GSCEnabled
            Case AnalysisSetup.Section.SSL_CarrierFluid, AnalysisSetup.Section.SSL_SlurryDefinition, AnalysisSetup.Section.SSL_SlurryModel, AnalysisSetup.Section.SSL_SolidsDefinition
                Return SSLEnabled
            ' The sizing summary and cost settings both follow ANSEnabled.
            Case AnalysisSetup.Section.SizingSummary, AnalysisSetup.Section.CostSettings
                Return ANSEnabled
            ' Core sections, shown whatever modules are on; Modules is one of them, so it still
            ' shows when every module is off.
            Case AnalysisSetup.Section.AdvancedParameters, AnalysisSetup.Section.ArtificialTransientDetection, AnalysisSetup.Section.Cavitation,
                 AnalysisSetup.Section.EnvironmentalProperties, AnalysisSetup.Section.Fluid, AnalysisSetup.Section.Forces, AnalysisSetup.Section.HeatTransfer,
                 AnalysisSetup.Section.HeatTransferSectioning, AnalysisSetup.Section.Iterations, AnalysisSetup.Section.LaminarNonNewtonianCorrections,
                 AnalysisSetup.Section.Modules, AnalysisSetup.Section.MultipleFluids, AnalysisSetup.Section.NFPA, AnalysisSetup.Section.OutputJunctions,
                 AnalysisSetup.Section.OutputStations, AnalysisSetup.Section.PipeSectioning, AnalysisSetup.Section.PipesJunctions,
                 AnalysisSetup.Section.PressureTemperatureLimits, AnalysisSetup.Section.SimulationDuration, AnalysisSetup.Section.SolutionMethod,
                 AnalysisSetup.Section.Threading, AnalysisSetup.Section.Tolerance, AnalysisSetup.Section.TransientCheckpoint, AnalysisSetup.Section.TransientFriction,
                 AnalysisSetup.Section.TransientSolverAdvancedParameters, AnalysisSetup.Section.TransientSolverInitiation, AnalysisSetup.Section.ViscosityModel
                Return True
        End Select
        ' Any section that no case lists is hidden.
        Return False
    End Function

    ''' <summary>True for the sections whose data DataComplete.AnalysisSetupSectionData returns.</summary>
    Friend Function DoesAnalysisSetupSectionUseDataClass(ByVal Section As AnalysisSetup.Section) As Boolean
        ' Unlike the check above, this one ignores the module flags: the PFA, GSC and SSL sections
        ' and CostSettings return True even while their module is off.
        Select Case Section
            Case AnalysisSetup.Section.Modules, AnalysisSetup.Section.Fluid, AnalysisSetup.Section.ViscosityModel, AnalysisSetup.Section.HeatTransfer,
                 AnalysisSetup.Section.MultipleFluids, AnalysisSetup.Section.LaminarNonNewtonianCorrections, AnalysisSetup.Section.SSL_SlurryModel,
                 AnalysisSetup.Section.SSL_CarrierFluid, AnalysisSetup.Section.SSL_SolidsDefinition, AnalysisSetup.Section.SSL_SlurryDefinition,
                 AnalysisSetup.Section.PipeSectioning, AnalysisSetup.Section.OutputStations, AnalysisSetup.Section.OutputJunctions,
                 AnalysisSetup.Section.SimulationDuration, AnalysisSetup.Section.TransientSolverInitiation, AnalysisSetup.Section.Cavitation,
                 AnalysisSetup.Section.TransientFriction, AnalysisSetup.Section.TransientCheckpoint, AnalysisSetup.Section.PFA_PulseSetup,
                 AnalysisSetup.Section.PFA_PDPumpSettings, AnalysisSetup.Section.GSC_Variables, AnalysisSetup.Section.GSC_Goals,
                 AnalysisSetup.Section.GSC_NumericalControls, AnalysisSetup.Section.Forces, AnalysisSetup.Section.SolutionMethod, AnalysisSetup.Section.Tolerance,
                 AnalysisSetup.Section.Iterations, AnalysisSetup.Section.PressureTemperatureLimits, AnalysisSetup.Section.EnvironmentalProperties,
                 AnalysisSetup.Section.CostSettings, AnalysisSetup.Section.NFPA, AnalysisSetup.Section.ArtificialTransientDetection, AnalysisSetup.Section.Threading,
                 AnalysisSetup.Section.HeatTransferSectioning, AnalysisSetup.Section.AdvancedParameters, AnalysisSetup.Section.TransientSolverAdvancedParameters
                ' SizingSummary and PipesJunctions, which the window shows, are not listed here,
                ' so they return False.
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' True for the groups that must be defined before the model runs: the fluid, sectioning,
    ''' pipes and junctions, transient and solution control, and the groups of the optional modules
    ''' in use.
    ''' </summary>
    Friend Function DoesAnalysisSetupGroupRequireDefinedToRun(ByVal Group As AnalysisSetup.Group) As Boolean
        ' The five core groups always return True; GSC, ANS with Cost, and PFA return their
        ' module's Enabled flag as read at the time of the call.
        Select Case Group
            Case AnalysisSetup.Group.FluidProperties, AnalysisSetup.Group.Sectioning, AnalysisSetup.Group.PipesJcts,
                 AnalysisSetup.Group.TransientControl, AnalysisSetup.Group.SolutionControl
                Return True
            Case AnalysisSetup.Group.GSC
                Return GSCEnabled
            Case AnalysisSetup.Group.ANS, AnalysisSetup.Group.Cost
                Return ANSEnabled
            Case AnalysisSetup.Group.PFA
                Return PFAEnabled
        End Select
        ' Any other group returns False whatever the module flags say.
        Return False
    End Function

End Module

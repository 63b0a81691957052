' Maps pipe and junction output parameters to the graph profile category they are plotted under,
' and handles events for the graph form's profile pipe list, transient junction and pipe section
' lists, legend option and force-warning help button. The two shared conversion functions are
' stateless lookups built on Select Case, but their defaults differ: a pipe parameter with no
' mapping comes back as velocity, while a junction parameter comes back as -1 cast to
' GraphProfileEnum. The event handlers mostly set the form's DirtySet or DirtyLegend flags, call
' ValidateMe, or switch the Add and Remove buttons on and off. Items in chklst_ProfilePipes that
' are indeterminate are locked: the ItemCheck handler keeps them indeterminate and the DrawItem
' handler paints their names gray.
Option Compare Text

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Profile pipe checklist; the owner-draw handler below reads a name member from each item at
    ''' run time, so every item placed in this list must expose one.
    ''' </summary>
    Public WithEvents chklst_ProfilePipes As AFTCheckedListBox


    ''' <summary>
    ''' Returns the graph profile category for a pipe output parameter; inlet, outlet and average
    ''' variants of one quantity share a category, for example OUT_PIPE_P_IN, OUT_PIPE_P_OUT and
    ''' OUT_PIPE_P_AVG all give GraphProfilePressureStatic.
    ''' </summary>
    Friend Shared Function ConvertPipeOutputParametersGraphProfileEnum(PipeOutputParam As PipeOutputParameters) As GraphProfileEnum
        Dim ReturnEnum = CType(-1, GraphProfileEnum)
        ' This assignment is the effective default: any parameter caught by an empty Case below,
        ' or by no Case at all, returns GraphProfileVelocity, so OUT_PIPE_DP or OUT_PIPE_RHO_AVG
        ' both come back as velocity.
        ReturnEnum = GraphProfileEnum.GraphProfileVelocity
        ' VB Case blocks do not fall through, so a Case with no body still matches its value and
        ' simply leaves the velocity default in place.
        Select Case PipeOutputParam
            Case PipeOutputParameters.OUT_PIPE_Q_IN, PipeOutputParameters.OUT_PIPE_Q_OUT, PipeOutputParameters.OUT_PIPE_Q_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case PipeOutputParameters.OUT_PIPE_MDOT
                ReturnEnum = GraphProfileEnum.GraphProfileMassFlowrate
            Case PipeOutputParameters.OUT_PIPE_V_IN, PipeOutputParameters.OUT_PIPE_V_OUT, PipeOutputParameters.OUT_PIPE_V_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileVelocity
            Case PipeOutputParameters.OUT_PIPE_P_IN, PipeOutputParameters.OUT_PIPE_P_OUT, PipeOutputParameters.OUT_PIPE_P_AVG
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStatic
            Case PipeOutputParameters.OUT_PIPE_PO_IN, PipeOutputParameters.OUT_PIPE_PO_OUT, PipeOutputParameters.OUT_PIPE_PO_AVG
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStagnation
            ' Maximum and minimum pressures join the static pressure category used by the inlet,
            ' outlet and average pressures above.
            Case PipeOutputParameters.OUT_PIPE_PMAX, PipeOutputParameters.OUT_PIPE_PMIN
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStatic
            ' From here on, each Case with no body is matched but not mapped, so its parameter is
            ' returned as velocity.
            Case PipeOutputParameters.OUT_PIPE_PDYN
            Case PipeOutputParameters.OUT_PIPE_DP
            Case PipeOutputParameters.OUT_PIPE_DPF
            Case PipeOutputParameters.OUT_PIPE_DPC
            Case PipeOutputParameters.OUT_PIPE_DPA
            Case PipeOutputParameters.OUT_PIPE_DPG
            Case PipeOutputParameters.OUT_PIPE_DPO
            Case PipeOutputParameters.OUT_PIPE_DPODX
            Case PipeOutputParameters.OUT_PIPE_DPFDX
            Case PipeOutputParameters.OUT_PIPE_DPGDX
            Case PipeOutputParameters.OUT_PIPE_DHFDX
            Case PipeOutputParameters.OUT_PIPE_HGL_IN, PipeOutputParameters.OUT_PIPE_HGL_OUT, PipeOutputParameters.OUT_PIPE_HGL_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileHGL
            Case PipeOutputParameters.OUT_PIPE_EGL_IN, PipeOutputParameters.OUT_PIPE_EGL_OUT, PipeOutputParameters.OUT_PIPE_EGL_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileEGL
            Case PipeOutputParameters.OUT_PIPE_DH
            ' Static temperatures share GraphProfileTemperature with the stagnation temperatures
            ' in the next Case; pressure, by contrast, keeps static and stagnation apart.
            Case PipeOutputParameters.OUT_PIPE_T_IN, PipeOutputParameters.OUT_PIPE_T_OUT, PipeOutputParameters.OUT_PIPE_T_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_TO_IN, PipeOutputParameters.OUT_PIPE_TO_OUT, PipeOutputParameters.OUT_PIPE_TO_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_DTO
            Case PipeOutputParameters.OUT_PIPE_ENTH_IN
            Case PipeOutputParameters.OUT_PIPE_ENTH_OUT
            Case PipeOutputParameters.OUT_PIPE_ENTH_AVG
            Case PipeOutputParameters.OUT_PIPE_ENTHO_IN
            Case PipeOutputParameters.OUT_PIPE_ENTHO_OUT
            Case PipeOutputParameters.OUT_PIPE_ENTHO_AVG
            Case PipeOutputParameters.OUT_PIPE_DENTHO
            Case PipeOutputParameters.OUT_PIPE_S_IN
            Case PipeOutputParameters.OUT_PIPE_S_OUT
            Case PipeOutputParameters.OUT_PIPE_S_AVG
            Case PipeOutputParameters.OUT_PIPE_DSO
            Case PipeOutputParameters.OUT_PIPE_RHO_IN
            Case PipeOutputParameters.OUT_PIPE_RHO_OUT
            Case PipeOutputParameters.OUT_PIPE_RHO_AVG
            Case PipeOutputParameters.OUT_PIPE_RHO_O_IN
            Case PipeOutputParameters.OUT_PIPE_RHO_O_OUT
            Case PipeOutputParameters.OUT_PIPE_RHO_O_AVG
            Case PipeOutputParameters.OUT_PIPE_CONC_MASS
            Case PipeOutputParameters.OUT_PIPE_CONC_MOLE
            Case PipeOutputParameters.OUT_PIPE_CONC_VOL
            Case PipeOutputParameters.OUT_PIPE_MU_IN
            Case PipeOutputParameters.OUT_PIPE_MU_OUT
            Case PipeOutputParameters.OUT_PIPE_MU_AVG
            Case PipeOutputParameters.OUT_PIPE_KT_IN
            Case PipeOutputParameters.OUT_PIPE_KT_OUT
            Case PipeOutputParameters.OUT_PIPE_KT_AVG
            Case PipeOutputParameters.OUT_PIPE_CP_IN
            Case PipeOutputParameters.OUT_PIPE_CP_OUT
            Case PipeOutputParameters.OUT_PIPE_CP_AVG
            Case PipeOutputParameters.OUT_PIPE_VP
            Case PipeOutputParameters.OUT_PIPE_QRATE
            Case PipeOutputParameters.OUT_PIPE_QFLUX
            ' Wall temperature gets its own category, so it is not merged with the fluid
            ' temperatures mapped above.
            Case PipeOutputParameters.OUT_PIPE_TWALL_IN, PipeOutputParameters.OUT_PIPE_TWALL_OUT, PipeOutputParameters.OUT_PIPE_TWALL_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileTemperatureWall
            Case PipeOutputParameters.OUT_PIPE_R_WALL
            Case PipeOutputParameters.OUT_PIPE_A_IN
            Case PipeOutputParameters.OUT_PIPE_A_OUT
            Case PipeOutputParameters.OUT_PIPE_A_AVG
            Case PipeOutputParameters.OUT_PIPE_E_IN
            Case PipeOutputParameters.OUT_PIPE_E_OUT
            Case PipeOutputParameters.OUT_PIPE_HCONV_INT
            Case PipeOutputParameters.OUT_PIPE_U_TOT
            Case PipeOutputParameters.OUT_PIPE_HTAREA
            Case PipeOutputParameters.OUT_PIPE_MACH_IN
            Case PipeOutputParameters.OUT_PIPE_MACH_OUT
            Case PipeOutputParameters.OUT_PIPE_MACH_AVG
            Case PipeOutputParameters.OUT_PIPE_FF
                ReturnEnum = GraphProfileEnum.GraphProfileFrictionFactor
            ' Reynolds number at inlet, outlet and average all plot under one category.
            Case PipeOutputParameters.OUT_PIPE_RN_IN, PipeOutputParameters.OUT_PIPE_RN_OUT, PipeOutputParameters.OUT_PIPE_RN_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileReynoldsNumber
            Case PipeOutputParameters.OUT_PIPE_PR_IN
            Case PipeOutputParameters.OUT_PIPE_PR_OUT
            Case PipeOutputParameters.OUT_PIPE_PR_AVG
            Case PipeOutputParameters.OUT_PIPE_Z_IN
            Case PipeOutputParameters.OUT_PIPE_Z_OUT
            Case PipeOutputParameters.OUT_PIPE_Z_AVG
            Case PipeOutputParameters.OUT_PIPE_GAMMA_IN
            Case PipeOutputParameters.OUT_PIPE_GAMMA_OUT
            Case PipeOutputParameters.OUT_PIPE_GAMMA_AVG
            Case PipeOutputParameters.OUT_PIPE_KF
            Case PipeOutputParameters.OUT_PIPE_KC
            Case PipeOutputParameters.OUT_PIPE_KTOTAL
            Case PipeOutputParameters.OUT_PIPE_L
            Case PipeOutputParameters.OUT_PIPE_D
            Case PipeOutputParameters.OUT_PIPE_AREA
            Case PipeOutputParameters.OUT_PIPE_EPS
            Case PipeOutputParameters.OUT_PIPE_VISC_MODEL
            Case PipeOutputParameters.OUT_PIPE_TAMB
            Case PipeOutputParameters.OUT_PIPE_HTMODEL
            Case PipeOutputParameters.OUT_PIPE_FLUID
            Case PipeOutputParameters.OUT_PIPE_JCT
            Case PipeOutputParameters.OUT_PIPE_MAT
            Case PipeOutputParameters.OUT_PIPE_SIZE
            Case PipeOutputParameters.OUT_PIPE_SCH
            Case PipeOutputParameters.OUT_PIPE_NAME
            Case PipeOutputParameters.OUT_PIPE_STATUS
            Case PipeOutputParameters.OUT_PIPE_OPT_MAT_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_SIZE_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_SCH_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_D_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_AREA_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_COST
            Case PipeOutputParameters.OUT_PIPE_OPT_LINK_DEAD
            Case PipeOutputParameters.OUT_PIPE_TSUPHEAT_IN
            Case PipeOutputParameters.OUT_PIPE_HDYN
            Case PipeOutputParameters.OUT_PIPE_RESIDENCE
                ' Residence time is one of the few single-value pipe outputs that has a category
                ' of its own.
                ReturnEnum = GraphProfileEnum.GraphProfileResidenceTime
            Case PipeOutputParameters.OUT_PIPE_EQIV_LEN
            ' Elevation has only inlet and outlet variants in this mapping, so there is no average
            ' case.
            Case PipeOutputParameters.OUT_PIPE_ELEV_IN, PipeOutputParameters.OUT_PIPE_ELEV_OUT
                ReturnEnum = GraphProfileEnum.GraphProfileElevation
            Case PipeOutputParameters.OUT_PIPE_DSGNFCT
            Case PipeOutputParameters.OUT_PIPE_DSGNFCT_LOSS
            Case PipeOutputParameters.OUT_PIPE_DSGNFCT_HT
            Case PipeOutputParameters.OUT_PIPE_SV_IN
            Case PipeOutputParameters.OUT_PIPE_SV_OUT
            Case PipeOutputParameters.OUT_PIPE_SV_AVG
            ' Accumulated flows map to the same categories as the plain flows, OUT_PIPE_Q_ACC to
            ' volumetric and OUT_PIPE_MDOT_ACC to mass flowrate.
            Case PipeOutputParameters.OUT_PIPE_Q_ACC
                ReturnEnum = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case PipeOutputParameters.OUT_PIPE_MDOT_ACC
                ReturnEnum = GraphProfileEnum.GraphProfileMassFlowrate
            Case PipeOutputParameters.OUT_PIPE_DPFC
            Case PipeOutputParameters.OUT_PIPE_MODEL_STATUS
            Case PipeOutputParameters.OUT_PIPE_SOLUTION_STATUS
            Case PipeOutputParameters.OUT_PIPE_SPECIAL_COND
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_IN
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_OUT
            Case PipeOutputParameters.OUT_PIPE_DEPTH_IN
            Case PipeOutputParameters.OUT_PIPE_DEPTH_OUT
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_IN_MARGIN
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_OUT_MARGIN
            Case PipeOutputParameters.OUT_PIPE_DT
            Case PipeOutputParameters.OUT_PIPE_SCALE_FACTOR
            Case PipeOutputParameters.OUT_PIPE_FLUID_VOL
            Case PipeOutputParameters.OUT_PIPE_HEDSTROM_NUMBER
            Case PipeOutputParameters.OUT_PIPE_WAVESPEED
            Case PipeOutputParameters.OUT_PIPE_PAMBIENT_IN
            Case PipeOutputParameters.OUT_PIPE_PAMBIENT_OUT
            Case PipeOutputParameters.OUT_PIPE_ADJ_RESISTANCE
            Case PipeOutputParameters.OUT_PIPE_PMAX_GAGE
            Case PipeOutputParameters.OUT_PIPE_PMIN_GAGE
            Case PipeOutputParameters.OUT_PIPE_COMMUNICATION_TIME
            Case PipeOutputParameters.OUT_PIPE_EFF_HAZEN_WILLIAMS
            Case PipeOutputParameters.OUT_PIPE_VP_MARGIN_MIN
            ' Outer surface temperature gets its own category, separate from both the fluid and
            ' wall temperatures.
            Case PipeOutputParameters.OUT_PIPE_TOUTERSURF_IN, PipeOutputParameters.OUT_PIPE_TOUTERSURF_OUT, PipeOutputParameters.OUT_PIPE_TOUTERSURF_AVG
                ReturnEnum = GraphProfileEnum.GraphProfileTemperatureOuterSurf
        End Select

        ' Holds the velocity default unless a Case with a body replaced it.
        Return ReturnEnum
    End Function

    ''' <summary>
    ''' Returns the graph profile category for a junction output parameter. Unlike the pipe version
    ''' there is no velocity default: an unmapped parameter, such as OUT_JCT_DH or OUT_JCT_Q_THRU,
    ''' returns -1 cast to GraphProfileEnum.
    ''' </summary>
    Friend Shared Function ConvertJctOutputParametersGraphProfileEnum(JctOutputParam As JctOutputParameters) As GraphProfileEnum
        Dim ReturnEnum = CType(-1, GraphProfileEnum)
        Select Case JctOutputParam
            Case JctOutputParameters.OUT_JCT_P_IN, JctOutputParameters.OUT_JCT_P_OUT
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_PO_IN, JctOutputParameters.OUT_JCT_PO_OUT
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStagnation
            ' Pressure drops are placed with the absolute pressures: OUT_JCT_DP with static and
            ' OUT_JCT_DPO with stagnation.
            Case JctOutputParameters.OUT_JCT_DP
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_DPO
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStagnation
            Case JctOutputParameters.OUT_JCT_HGL_IN, JctOutputParameters.OUT_JCT_HGL_OUT
                ReturnEnum = GraphProfileEnum.GraphProfileHGL
            Case JctOutputParameters.OUT_JCT_EGL_IN, JctOutputParameters.OUT_JCT_EGL_OUT
                ReturnEnum = GraphProfileEnum.GraphProfileEGL
            Case JctOutputParameters.OUT_JCT_DH
            Case JctOutputParameters.OUT_JCT_T_IN, JctOutputParameters.OUT_JCT_T_OUT
                ReturnEnum = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_TO_IN, JctOutputParameters.OUT_JCT_TO_OUT
                ReturnEnum = GraphProfileEnum.GraphProfileTemperature
            ' The junction stagnation temperature change maps to temperature, whereas OUT_PIPE_DTO
            ' in the pipe function has an empty Case and comes back as velocity.
            Case JctOutputParameters.OUT_JCT_DTO
                ReturnEnum = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_H_IN
            Case JctOutputParameters.OUT_JCT_H_OUT
            Case JctOutputParameters.OUT_JCT_HO_IN
            Case JctOutputParameters.OUT_JCT_HO_OUT
            Case JctOutputParameters.OUT_JCT_DHO
            Case JctOutputParameters.OUT_JCT_S_IN
            Case JctOutputParameters.OUT_JCT_S_OUT
            Case JctOutputParameters.OUT_JCT_SO_IN
            Case JctOutputParameters.OUT_JCT_SO_OUT
            Case JctOutputParameters.OUT_JCT_SHO
            ' Mass flow and mass through-flow (OUT_JCT_M_THRU) both give GraphProfileMassFlowrate,
            ' but the volumetric through-flow OUT_JCT_Q_THRU has no body and gives -1.
            Case JctOutputParameters.OUT_JCT_MASS_FLOW
                ReturnEnum = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_VOL_FLOW
                ReturnEnum = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case JctOutputParameters.OUT_JCT_M_THRU
                ReturnEnum = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_Q_THRU
            Case JctOutputParameters.OUT_JCT_CONC_MASS
            Case JctOutputParameters.OUT_JCT_CONC_MOLE
            Case JctOutputParameters.OUT_JCT_CONC_VOL
            Case JctOutputParameters.OUT_JCT_SONIC
            Case JctOutputParameters.OUT_JCT_HEAT_RATE
            ' Inlet and outlet elevation both map to GraphProfileElevation, though they sit in
            ' separate Cases.
            Case JctOutputParameters.OUT_JCT_ELEV_IN
                ReturnEnum = GraphProfileEnum.GraphProfileElevation
            Case JctOutputParameters.OUT_JCT_TYPE
            Case JctOutputParameters.OUT_JCT_K
            Case JctOutputParameters.OUT_JCT_PIPE
            Case JctOutputParameters.OUT_JCT_NAME
            Case JctOutputParameters.OUT_JCT_STATUS
            Case JctOutputParameters.OUT_JCT_OPT_CUSTNAME
            Case JctOutputParameters.OUT_JCT_OPT_COST
            Case JctOutputParameters.OUT_JCT_OPT_LINK
            ' Of the rest-state outputs, only pressure, temperature and velocity are mapped;
            ' enthalpy, density and Mach number at rest give -1.
            Case JctOutputParameters.OUT_JCT_P_REST
                ReturnEnum = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_T_REST
                ReturnEnum = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_H_REST
            Case JctOutputParameters.OUT_JCT_RHO_REST
            Case JctOutputParameters.OUT_JCT_V_REST
                ReturnEnum = GraphProfileEnum.GraphProfileVelocity
            Case JctOutputParameters.OUT_JCT_MACH_REST
            Case JctOutputParameters.OUT_JCT_ELEV_OUT
                ReturnEnum = GraphProfileEnum.GraphProfileElevation
            Case JctOutputParameters.OUT_JCT_DPF
            Case JctOutputParameters.OUT_JCT_DPG
            Case JctOutputParameters.OUT_JCT_DSGNFCT
            ' The accumulated junction flows mirror the plain ones, and OUT_JCT_Q_THRU_ACC is
            ' again left at -1.
            Case JctOutputParameters.OUT_JCT_MASS_FLOW_ACC
                ReturnEnum = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_VOL_FLOW_ACC
                ReturnEnum = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case JctOutputParameters.OUT_JCT_M_THRU_ACC
                ReturnEnum = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_Q_THRU_ACC
            Case JctOutputParameters.OUT_JCT_MODEL_STATUS
            Case JctOutputParameters.OUT_JCT_SOLUTION_STATUS
            Case JctOutputParameters.OUT_JCT_SPECIAL_COND
            Case JctOutputParameters.OUT_JCT_STATE
            Case JctOutputParameters.OUT_JCT_SUB_TYPE
            Case JctOutputParameters.OUT_JCT_PAMBIENT_IN
            Case JctOutputParameters.OUT_JCT_PAMBIENT_OUT
            Case JctOutputParameters.OUT_JCT_EQIV_LEN
        End Select
        ' Returns -1 as GraphProfileEnum unless a Case with a body assigned a category.
        Return ReturnEnum
    End Function

    Private Sub CHK_Friction_CheckStateChanged_DEAD(eventSender As System.Object, eventArgs As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Only marks the legend as changed by setting DirtyLegend; the handler does no redrawing or
    ''' validation itself.
    ''' </summary>
    Private Sub CHK_ShowLegend_CheckStateChanged(eventSender As Object, eventArgs As EventArgs)
        DirtyLegend = True
    End Sub
    ''' <summary>
    ''' Opens the help topic selected by HelpEnum.WarningsAboutForceCalculations through HelpSource.
    ''' </summary>
    Private Sub CMD_ForceWarningHelp_Click(eventSender As Object, eventArgs As EventArgs)
        HelpSource.AFTHelp(HelpSource.HelpEnum.WarningsAboutForceCalculations).OpenHelpFile()
    End Sub


    ''' <summary>
    ''' Selecting a control valve only sets DirtySet; unlike the profile pipe and transient pipe
    ''' handlers, it does not call ValidateMe.
    ''' </summary>
    Private Sub LST_ControlValves_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles chklst_PvSControlValves.SelectedIndexChanged
        DirtySet = True
    End Sub



    ''' <summary>
    ''' Runs when the selection changes in the list of junctions available to add, but acts only
    ''' while the chosen transient junction list is empty; once that list has entries, this handler
    ''' leaves the buttons alone.
    ''' </summary>
    Private Sub LST_Junctions_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles lst_TransientJunctionsSelect.SelectedIndexChanged
        If lst_TransientJunctions.Items.Count = 0 Then
            With lst_TransientJunctionsSelect
                If .Items.Count > 0 Then
                    ' A first item whose Value is negative makes the list unselectable: the
                    ' selection is cleared and the handler exits before Add is enabled. Clearing
                    ' the index re-raises this event, but on that pass SelectedIndex is already
                    ' -1, so setting it again raises nothing more.
                    If lst_TransientJunctionsSelect.Items.Item(0).Value < 0 Then
                        .SelectedIndex = -1
                        Exit Sub
                    End If
                End If

            End With
            ' With nothing chosen yet, only adding makes sense, so Add is enabled and Remove
            ' disabled.
            btn_TransientJunctionsAddJunction.Enabled = True
            btn_TransientJunctionsRemoveJunction.Enabled = False

            ' Keeps the chosen list with no selection, in step with Remove being disabled.
            lst_TransientJunctions.SelectedIndex = -1
        End If
    End Sub
    Private Sub LST_Junctions_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles lst_TransientJunctionsSelect.DoubleClick
        ' Double-clicking an available junction runs the Add button's click handler directly,
        ' passing the button as sender, so both paths share one add routine.
        Call Me.BTN_AddJunction_Click(btn_TransientJunctionsAddJunction, New EventArgs())
    End Sub

    ''' <summary>
    ''' Makes indeterminate items read-only. A click on an indeterminate item has its new value
    ''' forced back to Indeterminate, while checked and unchecked items toggle as normal.
    ''' </summary>
    Private Sub chklst_ProfilePipes_ItemCheck(sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        If e.CurrentValue = CheckState.Indeterminate Then
            e.NewValue = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' Owner-draw routine that paints the item background and then the item's name; indeterminate
    ''' items are drawn in dim gray to show they cannot be toggled, and all others in black. It
    ''' draws no check box glyph and no focus rectangle of its own.
    ''' </summary>
    Private Sub chklst_ProfilePipes_Drawitem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()

        If chklst_ProfilePipes.GetItemCheckState(e.Index) = CheckState.Indeterminate Then
            e.Graphics.DrawString(chklst_ProfilePipes.Items(e.Index).name, e.Font, Brushes.DimGray, e.Bounds)
        Else
            e.Graphics.DrawString(chklst_ProfilePipes.Items(e.Index).name, e.Font, Brushes.Black, e.Bounds)
        End If
    End Sub


    ''' <summary>
    ''' Marks the data set as changed and then calls ValidateMe, so the form's validation reflects
    ''' the new pipe selection.
    ''' </summary>
    Private Sub LST_PipesProfile_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)
        DirtySet = True
        Call ValidateMe()
    End Sub


    Private Sub LST_TransientJunctions_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles lst_TransientJunctions.SelectedIndexChanged
        ' Remove is enabled only while a chosen junction is selected; an index of -1 disables it.
        btn_TransientJunctionsRemoveJunction.Enabled = (lst_TransientJunctions.SelectedIndex >= 0)
    End Sub

    ''' <summary>
    ''' Same Remove-button rule as for transient junctions, applied to pipe sections, followed by
    ''' ValidateMe so the form's validation reflects the current selection.
    ''' </summary>
    Private Sub LST_TransientPipeSections_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles lst_TransientPipeSections.SelectedIndexChanged
        If Me.lst_TransientPipeSections.SelectedIndex >= 0 Then
            Me.btn_TransientPipeSelectRemovePipe.Enabled = True
        Else
            Me.btn_TransientPipeSelectRemovePipe.Enabled = False
        End If
        Call ValidateMe()
    End Sub

End Class

' Code-behind for a user control that edits fluid property data: it wraps a working copy of the
' caller's data, checks whether the current project fluid differs from a saved one, and moves and
' shows or hides property rows to suit the selected layout and slurry mode. The constructor fills
' HTData. HasFluidChanged reads CurrentFluidObj and SaveSystemData, which are shared with the rest
' of the class. AdjustBayerControls reads Workspace_Mod.SlurryMode. Option Compare Text makes
' every string comparison in this file ignore case, and that includes the fluid name test.
Option Compare Text

Imports DevExpress.XtraVerticalGrid.Drawing
Imports EGIS.ShapeFileLib
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports Microsoft.VisualBasic.CallType

Imports DevExpress.XtraVerticalGrid
Imports System.ComponentModel

Imports NationalInstruments.Analysis.Math
'Needed for calling dll
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments

''' <summary>
''' UserControl for Heat Transfer
''' </summary>
''' <remarks></remarks>
Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

#Region " Controls "

    ''' <summary>
    ''' These are declared WithEvents so that handlers elsewhere in the partial class can attach to
    ''' them through Handles clauses.
    ''' </summary>
    Public WithEvents CHK_SolidBulkModulusOverride As System.Windows.Forms.CheckBox
    Public WithEvents CMB_SolidBulkModulusUnits As AFTUnitComboBox
    Public WithEvents TXT_SolidBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents LBL_SolidBulkModulus As System.Windows.Forms.Label
    Public WithEvents CMB_SlurryBulkModulusUnits As AFTUnitComboBox
    Public WithEvents TXT_PureFluidBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents LBL_SlurryBulkModulus As System.Windows.Forms.Label
    Public WithEvents BTN_SetAsDefault As Button
    Public WithEvents BTN_UserDefault As Button
    Public WithEvents OPT_Database_RefProp As System.Windows.Forms.RadioButton

#End Region

#Region " Variables "

#End Region

#Region "Load Subroutine"
    ''' <summary>
    ''' Constructor for Heat Transfer Subroutine
    ''' </summary>
    ''' <param name="HTDataIn"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal HTDataIn As CodeBase.AnalysisSetup.FluidPropertiesData)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Set the listview column sorter property
        lvwColumnSorter = New CommonSort.ListViewColumnSorter
        ' The sorter is created just before it is attached, and the list view then orders its
        ' items through it.
        LVW_AvailableFluids.ListViewItemSorter = lvwColumnSorter
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        ' HTData is a new instance, separate from HTDataIn, and CopyMeFrom fills it with every
        ' section of the group, so edits made in this control go to HTData rather than to the
        ' caller's object.
        HTData = New CodeBase.AnalysisSetup.FluidPropertiesData
        HTData.CopyMeFrom(HTDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

    End Sub
#End Region

#Region " Exit "
    ''' <summary>
    ''' Despite its name, this runs on the control's Disposed event. Any exception from
    ''' DisposeControls is swallowed so that disposal itself never raises.
    ''' </summary>
    Private Sub FrmClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            DisposeControls(Me)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Fluid Changed"
    ' DESCRIPTION: Function to determine whether the system fluid has changed

    Private Function HasFluidChanged(ByVal OldFluidIndex As Integer) As Boolean

        ' When EXE_Mode is true, any runtime error below skips to the next statement, so a failed
        ' lookup can leave the result False.
        If EXE_Mode Then On Error Resume Next
        ' Function to determine whether or not the Fluid Property Window has changed
        ' the Current System Property.

        Dim changed As Boolean

        ' The flag starts False and each check can only set it to True, so the function reports
        ' True as soon as any comparison finds a difference.
        changed = False
        With CurrentFluidObj
            ' Checks run in this order: name, then type, then contents. Because of Option Compare
            ' Text, "Water" and "WATER" count as the same name and do not mark a change.
            If .FluidName <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidName Then
                changed = True
            Else
                If .FluidType <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidType Then
                    changed = True
                Else
                    ' A mixture always has its components compared. A slurry has them compared
                    ' only when CPNumFluidsInMixture is above zero, so a slurry with 0 listed
                    ' fluids skips this test.
                    If .FluidType = FluidType.MIXTURE Then
                        If IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then
                            changed = True
                        End If
                    Else
                        If .FluidType = FluidType.SLURRY Then
                            If CurrentFluidObj.CPNumFluidsInMixture > 0 Then
                                If IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then
                                    changed = True
                                End If
                            End If
                        End If
                    End If
                    ' Solid information is compared for every fluid type whenever the name and
                    ' type match, not only for slurries.
                    If HasSolidInfoChanged(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj) Then
                        changed = True
                    End If
                End If
            End If

        End With

        Return changed

    End Function
#End Region


#Region " Internal Properties "


    ''' <summary>
    ''' This returns the backing field itself, so callers receive the same RawDataSet reference the
    ''' control holds.
    ''' </summary>
    Friend ReadOnly Property LocalRheologicalData() As RawDataSet
        Get
            Return mvarLocalRheologicalData
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Index 5 selects one layout and any other value selects the other. Index is passed ByRef but
    ''' never assigned here.
    ''' </summary>
    Private Sub AdjustBayerControls(ByRef Index As Integer)
        Dim slurryLabelDiff As Integer

        ' slurryLabelDiff is a vertical offset added to the property rows. It stays 0 unless
        ' settling slurry mode applies, and case 5 enlarges it further below.
        slurryLabelDiff = 0

        If EXE_Mode Then On Error Resume Next
        Select Case Index
            Case 5

                ' In settling mode the offset becomes 10 pixels and both column headers share one
                ' Top. For example, the density label moves from 89 to 99.
                If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeSettling Then
                    slurryLabelDiff = 10
                    LBL_PureFluidHeaderAdv.Top = 80
                    LBL_SlurryHeaderAdv.Top = LBL_PureFluidHeaderAdv.Top
                End If

                TVW_ProjectFluids.Height = 22
                BTN_Remove.Top = 209
                BTN_AddToDatabase.Top = 239
                FRM_BayerLiquor.Top = 272
                FRM_BayerLiquor.Visible = True

                LBL_Pressure.Visible = False
                TXT_Pressure.Visible = False
                CMB_PressureUnits.Visible = False

                LBL_Temperature.Top = 21
                TXT_Temperature.Top = 21
                CMB_TemperatureUnits.Top = 21

                BTN_Calculate.Top = 53

                ' Each label sits 5 pixels below its text box and unit combo so their baselines
                ' line up, for example label at 89 and box at 84.
                LBL_Density.Top = 89 + slurryLabelDiff
                TXT_Density.Top = 84 + slurryLabelDiff
                CMB_DensityUnits.Top = 84 + slurryLabelDiff

                LBL_Viscosity.Top = 113 + slurryLabelDiff
                TXT_Viscosity.Top = 108 + slurryLabelDiff
                CMB_ViscosityUnits.Top = 108 + slurryLabelDiff

                ' A nonzero offset means settling mode. The override checkbox is placed 4 pixels
                ' under the viscosity box, and the offset then grows by the checkbox height plus
                ' 4. With a checkbox 17 high, the offset becomes 10 + 17 + 4 = 31, so the vapor
                ' pressure label lands at 137 + 31 = 168.
                If slurryLabelDiff <> 0 Then
                    CHK_ViscosityOverrideAdv.Visible = True
                    CHK_ViscosityOverrideAdv.Checked = False
                    CHK_ViscosityOverrideAdv.Top = TXT_Viscosity.Top + TXT_Viscosity.Height + 4
                    slurryLabelDiff = slurryLabelDiff + CHK_ViscosityOverrideAdv.Height + 4
                End If


                LBL_VaporPressure.Top = 137 + slurryLabelDiff
                TXT_VaporPressure.Top = 132 + slurryLabelDiff
                CMB_VaporPressureUnits.Top = 132 + slurryLabelDiff
                LBL_SpecificHeat.Visible = True
                LBL_SpecificHeat.Top = 161 + slurryLabelDiff
                TXT_SpecificHeat.Visible = True
                TXT_SpecificHeat.Top = 156 + slurryLabelDiff
                CMB_SpecificHeatUnits.Visible = True
                CMB_SpecificHeatUnits.Top = 156 + slurryLabelDiff
                LBL_ThermalConductivity.Visible = True
                LBL_ThermalConductivity.Top = 185 + slurryLabelDiff
                TXT_ThermalConductivity.Visible = True
                TXT_ThermalConductivity.Top = 180 + slurryLabelDiff
                CMB_ThermalConductivityUnits.Visible = True
                CMB_ThermalConductivityUnits.Top = 180 + slurryLabelDiff

                ' The slurry column boxes copy the Top of the matching pure-fluid boxes so the two
                ' columns stay in step. The option buttons sit 20 pixels apart, and FRM_Constant
                ' is resized to end 10 pixels below the constant-density checkbox.
                If slurryLabelDiff <> 0 Then
                    TXT_SlurryDensityAdv.Top = TXT_Density.Top
                    TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                    TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                    TXT_SlurrySpecificHeatAdv.Top = TXT_SpecificHeat.Top
                    TXT_SlurrySpecificHeatAdv.Visible = True
                    TXT_SlurryThermCondAdv.Top = TXT_ThermalConductivity.Top
                    TXT_SlurryThermCondAdv.Visible = True
                    OPT_PropertyVariation_Constant.Top = 209 + slurryLabelDiff
                    OPT_PropertyVariation_Variable.Top = 229 + slurryLabelDiff
                    OPT_PropertyVariation_HT.Top = 249 + slurryLabelDiff
                    OPT_PropertyVariation_HT.Visible = True
                    OPT_PropertyVariation_HTMultFluid.Top = 269 + slurryLabelDiff
                    OPT_PropertyVariation_HTMultFluid.Visible = True
                    CHK_ConstantDensity.Top = 289 + slurryLabelDiff
                    CHK_ConstantDensity.Visible = True
                    FRM_Constant.Height = CHK_ConstantDensity.Top + CHK_ConstantDensity.Height + 10
                End If

            ' This layout hides the liquor frame and shows the pressure row. It also lays out the
            ' fluid list and buttons with fixed coordinates.
            Case Else

                LVW_AvailableFluids.Height = 114
                BTN_Add.Top = 198
                LBL_ProjectFluids.Top = 229
                TVW_ProjectFluids.Top = 243
                TVW_ProjectFluids.Height = 75
                BTN_Remove.Top = 242
                BTN_AddToDatabase.Top = 298
                FRM_BayerLiquor.Visible = False

                LBL_Pressure.Visible = True
                TXT_Pressure.Visible = True
                CMB_PressureUnits.Visible = True

                ' Temperature is positioned relative to the pressure label, 24 pixels lower, and
                ' its box and combo sit 4 pixels above the label to align baselines.
                LBL_Temperature.Top = LBL_Pressure.Top + 24
                TXT_Temperature.Top = LBL_Temperature.Top - 4
                CMB_TemperatureUnits.Top = LBL_Temperature.Top - 4

                ' The range label goes 17 pixels under the temperature label, and the calculate
                ' button goes 17 pixels under that.
                LBL_TempRange.Top = LBL_Temperature.Top + 17
                BTN_Calculate.Width = 156
                BTN_Calculate.Left = 109
                BTN_Calculate.Top = LBL_TempRange.Top + 17

                ' Settling mode uses fixed row positions and keeps only the constant and variable
                ' options. The frame height then ends 10 pixels below the variable option.
                If Workspace_Mod.SlurryMode = slurrymodeEnum.slurrymodeSettling Then

                    LBL_PureFluidHeaderAdv.Top = 101
                    LBL_SlurryHeaderAdv.Top = LBL_PureFluidHeaderAdv.Top

                    LBL_Density.Top = 120
                    TXT_Density.Top = 115
                    CMB_DensityUnits.Top = 115

                    LBL_Viscosity.Top = 144
                    TXT_Viscosity.Top = 137
                    CMB_ViscosityUnits.Top = 137

                    LBL_VaporPressure.Top = 181
                    TXT_VaporPressure.Top = 176
                    CMB_VaporPressureUnits.Top = 176

                    TXT_SlurryDensityAdv.Top = TXT_Density.Top
                    TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                    TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                    CHK_ViscosityOverrideAdv.Top = TXT_SlurryViscosityAdv.Top + 22

                    OPT_PropertyVariation_Constant.Top = 209
                    OPT_PropertyVariation_Variable.Top = 229
                    OPT_PropertyVariation_HT.Visible = False
                    OPT_PropertyVariation_HTMultFluid.Visible = False
                    CHK_ConstantDensity.Visible = False

                    FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 10

                Else

                    ' Outside settling mode, the range label and calculate button get fixed
                    ' coordinates that replace the relative ones set above: the width goes from
                    ' 156 to 136 and the left edge from 109 to 69.
                    LBL_TempRange.Top = LBL_Temperature.Top + 17
                    LBL_TempRange.Top = 68
                    BTN_Calculate.Width = 136
                    BTN_Calculate.Left = 69
                    BTN_Calculate.Top = 85

                    LBL_Density.Top = 129
                    TXT_Density.Top = 124
                    CMB_DensityUnits.Top = 124

                    LBL_Viscosity.Top = 153
                    TXT_Viscosity.Top = 148
                    CMB_ViscosityUnits.Top = 148

                    LBL_VaporPressure.Top = 177
                    TXT_VaporPressure.Top = 172
                    CMB_VaporPressureUnits.Top = 172

                End If

                ' Specific heat and thermal conductivity rows are hidden in every layout other
                ' than 5, which undoes the rows that case 5 makes visible.
                LBL_SpecificHeat.Visible = False
                TXT_SpecificHeat.Visible = False
                TXT_SlurrySpecificHeatAdv.Visible = False
                CMB_SpecificHeatUnits.Visible = False
                LBL_ThermalConductivity.Visible = False
                TXT_ThermalConductivity.Visible = False
                TXT_SlurryThermCondAdv.Visible = False
                CMB_ThermalConductivityUnits.Visible = False

        End Select

    End Sub


End Class

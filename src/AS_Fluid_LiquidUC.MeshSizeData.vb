' Builds and reads a particle-size grid for the slurry part of this control, and turns its entries
' into solid diameters and a viscosity correction. SetupMeshSizeGrid lays the grid out from the
' size-type selection and is rerun whenever the mesh-data checkbox changes. UpdateD50FromGrid and
' UpdateD85FromGrid interpolate a diameter from the grid rows into the D50 and D85 boxes.
' Get4CMFinesViscosityEffect joins the grid's passing curve with CalculateVolumetricConcentration
' to scale a carrier viscosity. Option Compare Text makes string comparisons in the file
' case-insensitive.
Option Compare Text

Imports DevExpress.XtraEditors
Imports EGIS.ShapeFileLib

'################################################################################
'This part of the form is all about slurries
'################################################################################

Partial Friend Class AS_Fluid_LiquidUC
	Inherits System.Windows.Forms.UserControl

	
	''' <summary>
	''' Display modes of the form; CalculateVolumetricConcentration reads temperature from the
	''' simple or advanced textbox depending on which slurry mode is active.
	''' </summary>
	Private Enum formmodeEnum
		formmodeNormal
		formmodeSimpleSlurry
		formmodeAdvancedSlurry
	End Enum




	''' <summary>
	''' Pipe-properties and FormUsagePipe_Hyd share the value 2, so the two compare equal.
	''' </summary>
	Private Enum formusageEnum
		formusageSystemProperties = 1
		formusagePipeProperties = 2
		FormUsagePipe_Hyd = 2
		formusageGroupProperties = 3
	End Enum
	
	
	


	''' <summary>
	''' Reads the solid amount, the solid density and the carrier density, then interprets the
	''' amount by the selected concentration type to return the solids volume fraction of the
	''' mixture. If no case matches, the function returns the Single default of 0.
	''' </summary>
	Private Function CalculateVolumetricConcentration() As Single
		Dim TotalSolidMass As Single
		Dim TotalSolidVolume As Single
		Dim TotalWaterVolume As Single
		Dim VolFraction As Single
		Dim TotalMass As Single
		Dim SpecificGravity As Single
		Dim CarrierDensity As Single
		Dim SolidDensity As Single
		
		Dim Temperature_Deg_F As Single
		Dim SolidConcentrationUnits As String
		
		
		' In normal mode neither branch runs, so the carrier density is taken at a temperature of
		' 0.
		If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
			Temperature_Deg_F = ConvertTemperature(CommonNumbers.CSingle(TXT_SimpleTemperature.Text, False, False), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
		ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then 
			Temperature_Deg_F = ConvertTemperature(CommonNumbers.CSingle(TXT_Temperature.Text, False, False), CMB_TemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)
		End If
		
		
		TotalSolidMass = CDbl(TXT_SolidAmount.Text)
		' Carrier density at the converted temperature is the liquid side of the mass-to-volume
		' conversions below.
		CarrierDensity = Me.CurrentFluidObj.GetDensityValue(Temperature_Deg_F, False)
		
		' The solid density goes through lbm/ft3 into kg/m3, so an amount in g/L (numerically
		' equal to kg/m3) divided by it gives solid volume per unit mixture volume.
		SolidDensity = CDbl(TXT_SolidDensity.Text) * Units_Mod.Convert_To_lbm_ft3(CMB_SolidDensityUnits.Text) * Units_Mod.Convert_From_lbm_ft3("kg/m3")
		SolidConcentrationUnits = CMB_SolidConcentrationUnits.Text
		Select Case CMB_SlurryConcType.SelectedValue
			
			Case Fluid.conctypeEnum.conctypeGramsPerLiter
				'===============================================================================================================
				' Concentration Given In Grams Per Liter - This is a Volumetric Concentration
				'===============================================================================================================
				TotalSolidVolume = TotalSolidMass
				' Example: 265 g/L of a 2650 kg/m3 solid gives 0.1, and because the liquid is 1 -
				' 0.1 the returned ratio equals 0.1.
				VolFraction = TotalSolidVolume / SolidDensity
				TotalWaterVolume = 1 - VolFraction
				TotalMass = TotalWaterVolume * CarrierDensity
				CalculateVolumetricConcentration = (VolFraction / (VolFraction + TotalWaterVolume))
				
				
			' The amount is scaled by the factor Convert_To_Decimal gives for the selected units
			' and returned as is; the other assignments here do not affect the result.
			Case Fluid.conctypeEnum.conctypeVolFraction
				'===============================================================================================================
				' Concentration Given As Volume of Solid / (Volume of Solid + Volume of Liquid) - This is a Volumetric Concentration
				'===============================================================================================================
				VolFraction = TotalSolidMass * Convert_To_Decimal(SolidConcentrationUnits)
				TotalSolidVolume = VolFraction * SolidDensity
				TotalWaterVolume = 1 - VolFraction
				TotalMass = TotalWaterVolume * CarrierDensity
				CalculateVolumetricConcentration = VolFraction
				
			' Solid mass fraction divided by solid density gives solid volume, and liquid mass (1
			' minus the fraction) divided by carrier density gives liquid volume. Example with
			' both densities in kg/m3: 0.3 with 2650 and 1000 gives 0.000113 / (0.000113 +
			' 0.0007), about 0.139.
			Case Fluid.conctypeEnum.conctypeMassFraction
				'===============================================================================================================
				' Concentration Given As Mass of Solid / Mass of Mixture;  This is a Mass Concentration
				'===============================================================================================================
				TotalSolidVolume = TotalSolidMass * Convert_To_Decimal(SolidConcentrationUnits)
				VolFraction = TotalSolidVolume / SolidDensity
				TotalWaterVolume = 1 - TotalSolidVolume
				TotalMass = TotalWaterVolume / CarrierDensity
				CalculateVolumetricConcentration = (VolFraction / (VolFraction + TotalMass))

			' A ratio R of solid to liquid mass becomes the mass fraction R/(R+1), e.g. 0.5
			' becomes 0.333, and then follows the mass-fraction arithmetic. No unit factor is
			' applied to the amount in this case.
			Case Fluid.conctypeEnum.conctypeSolidsRatio
				'===============================================================================================================
				' Concentration Given As Mass of Solid / Mass of Liquid - This is a Mass Concentration
				'===============================================================================================================
				SpecificGravity = TotalSolidMass / (TotalSolidMass + 1)
				TotalWaterVolume = 1 - SpecificGravity
				VolFraction = SpecificGravity / SolidDensity
				TotalMass = TotalWaterVolume / CarrierDensity
				CalculateVolumetricConcentration = (VolFraction / (VolFraction + TotalMass))
		End Select
	End Function
	
	
	''' <summary>
	''' Returns the passed viscosity unchanged unless the slurry model matches list entry 9, the
	''' amount and density boxes hold text, the density units are known and mesh data is in use.
	''' Otherwise the fraction of solids finer than a reference size is read from the grid and
	''' raises the viscosity.
	''' </summary>
	Private Function Get4CMFinesViscosityEffect(Viscosity_lbm_p_sec_ft As Single) As Single
		Dim MeanParticleDiam_Feet As Single
		
		Dim PercPassingMinusD50Particles As Single
		
		Dim TotalVolumeFracOfSolidParticles As Single
		Dim SolidSpecificGravity As Single
		
		Dim PassingData As RawDataSet

		Dim MeshDiamMicrons As Single
		Dim MeshVolPercentPass As Single
		
		Dim IPoint As Integer
		Dim VariantIndex As Integer


		'================================================================================================
		' Apply Mesh Data Correction If Applicable
		'================================================================================================
		If CMB_SlurryModel.SelectedIndex <> CMB_SlurryModel.AFTListGetIndex(9) Then
			Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
			Exit Function
		End If
		If String.IsNullOrEmpty(TXT_SolidAmount.Text) Then
			Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
			Exit Function
		End If
		If String.IsNullOrEmpty(TXT_SolidDensity.Text) Then
			Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
			Exit Function
		End If
		If UnitsExist(CMB_SolidDensityUnits.Text) = False Then
			Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
			Exit Function
		End If
		If CHK_UseMeshData.Checked = False Then
			Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
			Exit Function
		End If
		
		
		
		' Dividing by 62.375 lbm/ft3 gives specific gravity relative to water.
		SolidSpecificGravity = CSng(TXT_SolidDensity.Text) * Convert_To_lbm_ft3(CMB_SolidDensityUnits.Text) / 62.375
		' The reference size scales inversely with specific gravity: 40 at SG 2.65, 53 at SG 2.0.
		' It is used as the x value on the grid's column-1 axis.
		MeanParticleDiam_Feet = 40 * (2.65 / SolidSpecificGravity)
		' Overall solids volume fraction, later narrowed to the fines part.
		TotalVolumeFracOfSolidParticles = CalculateVolumetricConcentration
		PassingData = New RawDataSet
		With GRD_MeshData
			' Rows 1 and 2 of column 1 are read through CommonNumbers.CSingle, so blank text does not throw.
			' The order of the two sizes decides which end of the grid the points are read from.
			If CommonNumbers.CSingle(.TextMatrix(1, 1), False, False) > CommonNumbers.CSingle(.TextMatrix(2, 1), False, False) Then
				'Smaller mesh numbers are at the top of the Grid
				For iPoint = 1 To .Rows - 1
					' Reading from the last row up means the points enter the data set in
					' ascending size when sizes descend down the grid, as in the sieve list
					' SetupMeshSizeGrid builds.
					VariantIndex = .Rows - iPoint
					
					' Rows missing either the size or the percent are skipped, so blank trailing
					' rows add no points.
					If Not String.IsNullOrEmpty(.TextMatrix(VariantIndex, 2)) And Not String.IsNullOrEmpty(.TextMatrix(VariantIndex, 1)) Then
						
						' Column 2 is stored as 100 minus its entry.
						MeshVolPercentPass = 100 - CommonNumbers.CSingle(.TextMatrix(VariantIndex, 2), False, False)
						MeshDiamMicrons = CommonNumbers.CSingle(.TextMatrix(VariantIndex, 1), False, False)
						
						PassingData.AddXYData(MeshDiamMicrons, MeshVolPercentPass, 1, 0, False)
					End If
				Next iPoint
			Else
				'Larger mesh numbers are at the top of the Grid
				For iPoint = 1 To .Rows - 1 Step 1
					If Not String.IsNullOrEmpty(.TextMatrix(iPoint, 2)) And Not String.IsNullOrEmpty(.TextMatrix(iPoint, 1)) Then
						
						MeshVolPercentPass = 100 - CommonNumbers.CSingle(.TextMatrix(iPoint, 2), False, False)
						MeshDiamMicrons = CommonNumbers.CSingle(.TextMatrix(iPoint, 1), False, False)
						
						PassingData.AddXYData(MeshDiamMicrons, MeshVolPercentPass, 1, 0, False)
					End If
				Next iPoint
			End If
		End With
		' The default result is the input, so a grid with no usable rows leaves the viscosity
		' unchanged.
		Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
		If PassingData.NumDataPoints > 0 Then
			' Percent at the reference size, divided by 100 to a fraction.
			PercPassingMinusD50Particles = PassingData.GetInterpolatedValue(MeanParticleDiam_Feet, 1, True, False, 0) / 100
			' A zero or negative fines fraction gives no correction.
			If PercPassingMinusD50Particles <= 0 Then
				Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft
				Exit Function
			End If
			' Fines volume relative to liquid plus fines: p*C / (1 - C*(1 - p)). Example C = 0.2,
			' p = 0.5 gives 0.1 / 0.9 = 0.111.
			TotalVolumeFracOfSolidParticles = PercPassingMinusD50Particles * TotalVolumeFracOfSolidParticles / (1 - TotalVolumeFracOfSolidParticles * (1 - PercPassingMinusD50Particles))
			' Factor 1 + 2.5c + 10c^2 + 0.0019*e^(20c). Example c = 0.1 gives 1 + 0.25 + 0.1 +
			' 0.014, about 1.364 times the input.
			Get4CMFinesViscosityEffect = Viscosity_lbm_p_sec_ft * (1 + 2.5 * TotalVolumeFracOfSolidParticles + 10 * TotalVolumeFracOfSolidParticles ^ 2 + 0.0019 * System.Math.Exp(20.0F * TotalVolumeFracOfSolidParticles))
		End If
		
		
	End Function
	''' <summary>
	''' With mesh data on, builds a curve of diameter (column 1) against column 2's percent and
	''' writes the diameter at 50 into the D50 box. With mesh data off, the box is left untouched.
	''' </summary>
	Private Sub UpdateD50FromGrid()
		Dim MeshDiamMicrons As Single
		Dim MeshVolPercentPass As Single
		
		Dim ReturnVal As Integer
		Dim MinusD50Particles As RawDataSet
		Dim ipoint As Integer
		
		If CHK_UseMeshData.Checked Then
			MinusD50Particles = New RawDataSet
			With GRD_MeshData
				For ipoint = 1 To .Rows - 1
					If Not String.IsNullOrEmpty(.TextMatrix(ipoint, 2)) And Not String.IsNullOrEmpty(.TextMatrix(ipoint, 1)) Then
						
						MeshVolPercentPass = CommonNumbers.CSingle(.TextMatrix(ipoint, 2), False, False)
						MeshDiamMicrons = CommonNumbers.CSingle(.TextMatrix(ipoint, 1), False, False)
						
						ReturnVal = MinusD50Particles.AddXYData(MeshVolPercentPass, MeshDiamMicrons, 1, 0, False)
					End If
				Next ipoint
			End With
			If MinusD50Particles.NumDataPoints > 0 Then
				' An override check keeps a typed D50; with no usable rows the box is still
				' cleared.
				If Not Me.CHK_SolidD50Override.Checked Then
					'if a solid concentration for which the D50 is not defined then clear the filed and leave it blank else the program puts vbcrlf in the 
					MeshDiamMicrons = MinusD50Particles.GetInterpolatedValue(50, 1, True, False, 0)
					' A non-positive interpolation leaves the box blank instead of showing a
					' meaningless size.
					If MeshDiamMicrons <= 0 Then
						
						Me.TXT_SolidD50.Text = ""
					Else
						' Microns to feet via mm/1000, then to the chosen D50 units; e.g. 74
						' microns is 0.074 mm before conversion.
						MeshDiamMicrons = MeshDiamMicrons * Units_Mod.Convert_To_Feet("mm") / 1000 * Units_Mod.Convert_From_Feet(Me.CMB_SolidD50Units.Text)
						TXT_SolidD50.Text = CommonNumbers.FormattedNumber(MeshDiamMicrons, MeshDiamMicrons, MeshDiamMicrons, 3)
					End If
				End If
			Else 
				'No Grid is Present
				TXT_SolidD50.Text = ""
			End If
		End If
	End Sub
	''' <summary>
	''' Same procedure as UpdateD50FromGrid, but for the D85 box and its own override check.
	''' </summary>
	Private Sub UpdateD85FromGrid()
		Dim MeshDiamMicrons As Single
		Dim MeshVolPercentPass As Single
		
		Dim ReturnVal As Integer
		Dim MinusD85Particles As RawDataSet
		Dim ipoint As Integer
		
		If CHK_UseMeshData.Checked Then
			MinusD85Particles = New RawDataSet
			With GRD_MeshData
				For ipoint = 1 To .Rows - 1
					If Not String.IsNullOrEmpty(.TextMatrix(ipoint, 2)) And Not String.IsNullOrEmpty(.TextMatrix(ipoint, 1)) Then
						
						MeshVolPercentPass = CommonNumbers.CSingle(.TextMatrix(ipoint, 2), False, False)
						MeshDiamMicrons = CommonNumbers.CSingle(.TextMatrix(ipoint, 1), False, False)
						
						ReturnVal = MinusD85Particles.AddXYData(MeshVolPercentPass, MeshDiamMicrons, 1, 0, False)
					End If
				Next ipoint
			End With
			If MinusD85Particles.NumDataPoints > 0 Then
				If Not Me.CHK_SolidD85Override.Checked Then
					'if a solid concentration for which the D85 is not defined then clear the filed and leave it blank else the program puts vbcrlf in the 
					MeshDiamMicrons = MinusD85Particles.GetInterpolatedValue(15, 1, True, False, 0)
					' Non-positive results blank the box, as for D50.
					If MeshDiamMicrons <= 0 Then

						Me.TXT_SolidD85.Text = ""
					Else
						' Same micron-to-feet-to-display-units chain as for D50.
						MeshDiamMicrons = MeshDiamMicrons * Units_Mod.Convert_To_Feet("mm") / 1000 * Units_Mod.Convert_From_Feet(Me.CMB_SolidD85Units.Text)
						TXT_SolidD85.Text = CommonNumbers.FormattedNumber(MeshDiamMicrons, MeshDiamMicrons, MeshDiamMicrons, 3)
					End If
				End If
			Else 
				'No Grid is Present
				TXT_SolidD85.Text = ""
			End If
		End If
	End Sub
	
	''' <summary>
	''' Clears the grid, then lays it out by size-type value: 1 gives a fixed sieve list, while 0
	''' and 2 give numbered blank rows that differ only in headers. Any other value leaves the grid
	''' cleared with no layout.
	''' </summary>
	Private Sub SetupMeshSizeGrid(Optional ByVal ClearData As Boolean = True)
		With Me.GRD_MeshData
			.Clear()
			If CMB_SizeMeshType.SelectedValue = 1 Then
				'Tyler Mesh Here
				.Rows = 1
				.Cols = 3
				.RowHeight(0) = 30
				' Each tab-separated item fills the label and micron columns, leaving the percent
				' column for the user. Sizes descend from 841 to 19 down the grid.
				.AddItem("+20" & vbTab & "841")
				.AddItem("+35" & vbTab & "500")
				.AddItem("+60" & vbTab & "250")
				.AddItem("+100" & vbTab & "149")
				.AddItem("+200" & vbTab & "74")
				.AddItem("+325" & vbTab & "44")
				.AddItem("+19 Micron" & vbTab & "19")
				' Headers are written after the rows are added; both use two-line text to fit the
				' 30-unit header height.
				.TextMatrix(0, 0) = "Tyler" & vbCrLf & "Mesh Size"
				.TextMatrix(0, 1) = "Size" & vbCrLf & "(Micron)"
				.TextMatrix(0, 2) = "% Retained" & vbCrLf & "On Mesh"
				GRD_MeshData.AutoSizeCol(0)
				.FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				GRD_MeshData.AutoSizeCol(1)
				.FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				GRD_MeshData.AutoSizeCol(2)
				.FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
			ElseIf CMB_SizeMeshType.SelectedValue = 0 Then 
				'Diameters Here
				.Cols = 3
				' SetGridMaxRows decides how many entry rows exist; the numbering loop below
				' labels them.
				Call SetGridMaxRows(GRD_MeshData, 1)
				.RowHeight(0) = 30
				.TextMatrix(0, 0) = ""
				.TextMatrix(0, 1) = "Particle Size" & vbCrLf & "(Micron)"
				.TextMatrix(0, 2) = "% Retained" & vbCrLf & "On Mesh"
				' Column 0 only numbers rows; the readers use columns 1 and 2.
				For i As Integer = 1 To .Rows - 1
					.TextMatrix(i, 0) = ToSTR(i)
				Next
				GRD_MeshData.AutoSizeCol(0)
				.FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				GRD_MeshData.AutoSizeCol(1)
				.FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				GRD_MeshData.AutoSizeCol(2)
				.FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
			ElseIf CMB_SizeMeshType.SelectedValue = 2 Then 
				'Diameters Here
				.Cols = 3
				Call SetGridMaxRows(GRD_MeshData, 1)
				.RowHeight(0) = 30
				.TextMatrix(0, 0) = ""
				.TextMatrix(0, 1) = "Mean Particle Size" & vbCrLf & "(Micron)"
				.TextMatrix(0, 2) = "Solid Fraction in Band" & vbCrLf & "(Percent)"
				' Row numbering matches the layout for value 0.
				For i As Integer = 1 To .Rows - 1
					.TextMatrix(i, 0) = ToSTR(i)
				Next
				GRD_MeshData.AutoSizeCol(0)
				.FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				GRD_MeshData.AutoSizeCol(1)
				.FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				GRD_MeshData.AutoSizeCol(2)
				.FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
			End If
		End With
	End Sub
	''' <summary>
	''' Rebuilds the grid on every change of the checkbox, checking or unchecking, which clears any
	''' values already entered.
	''' </summary>
	Private Sub CHK_UseMeshData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseMeshData.CheckedChanged
		' The rebuild is skipped only when the checkbox is both disabled and hidden.
		If Me.CHK_UseMeshData.Enabled = False And Me.CHK_UseMeshData.Visible = False Then Exit Sub
		Call SetupMeshSizeGrid()
	End Sub
	
End Class

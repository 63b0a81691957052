Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Module Pump_Mod
	
	Friend Function GetPumpRPMSpeed(ByVal JctIndex As Integer, ByVal UseLastSpeedVar As Boolean) As Single
		
		' A JctIndex of 0 or less returns 0, not the special output flag.
		If JctIndex > 0 Then
			With JctObj(JctIndex)
                If .SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Then
                    GetPumpRPMSpeed = GetSpecialOutputFlags(3, False)
                ElseIf .JPump.PumpType <> ePumpType.CentrifugalPump Then
                    GetPumpRPMSpeed = GetSpecialOutputFlags(3, False)
                ElseIf .JPump.PumpCategory = ePumpCategory.HermeticCompressor Then
                    GetPumpRPMSpeed = GetSpecialOutputFlags(3, False)
                ElseIf .JPump.CurrentConfig < 1 Then
                    GetPumpRPMSpeed = GetSpecialOutputFlags(3, False)
                ' This check comes before the RPM reads below, which would fail on a missing
                ' configuration.
                ElseIf .JPump.PumpConfig(.JPump.CurrentConfig) Is Nothing Then
                    GetPumpRPMSpeed = GetSpecialOutputFlags(3, False)
                Else
                    ' A configured RPM of zero or less yields the flag instead of a zero speed.
                    If .JPump.PumpConfig(.JPump.CurrentConfig).RPM > 0 Then
                        If UseLastSpeedVar Then
                            ' Speed is a multiplier on the configured RPM, so 1800 × 0.5 gives
                            ' 900.
                            GetPumpRPMSpeed = .JPump.PumpConfig(.JPump.CurrentConfig).RPM * .JPump.LastSpeed
                        Else
                            GetPumpRPMSpeed = .JPump.PumpConfig(.JPump.CurrentConfig).RPM * GetPumpSpeed(JctIndex, False)
                        End If
                    Else
                        GetPumpRPMSpeed = GetSpecialOutputFlags(3, False)
                    End If
				End If
			End With
		Else
		End If
		
	End Function
	
	
    ''' <summary>
    ''' A gas cylinder here could also be a hermetic compressor shell, hence there is the option to find only the gas volume,
    ''' ignoring the area of the piston rod, even if it is a crank end cylinder
    ''' </summary>
    ''' <param name="isCrankEnd">if false, the gas volume is returned, if true, the gas volume on the crank end is returned, default is false</param>
    ''' <param name="PistonRodDiameter">Piston rod diameter, needed only when isCrankEnd is true</param>
    ''' <returns>gas volume in the cylinder</returns>
    Friend Function GetCylinderGasVolumeUsingCrankAngle(ByVal CrankAngle_Degrees As Double, ByVal CylinderBoreArea As Double, ByVal CrankRadius As Single, ByVal PistonRodLength As Single, ByVal ClearanceVolume As Single, Optional ByVal isCrankEnd As Boolean = False, Optional ByVal PistonRodDiameter As Single = 0) As Double
        Dim CrankAngle_rad As Double
        Dim Crank_L As Double
        Dim GasCylinderVol As Double

        ' Crank_L below is 0 at 0 degrees and 2 × CrankRadius at 180 degrees. Example: radius 2,
        ' bore area 10, clearance 5 at 180 degrees gives 4 × 10 + 5 = 45. PistonRodLength must be
        ' at least CrankRadius, and CrankRadius must be nonzero, or the result is NaN.
        CrankAngle_rad = CrankAngle_Degrees * 3.1415927 / 180
        'crank length (from crank center to wrist pin/piston rod connection
        Crank_L = CrankRadius * (1 - Math.Cos(CrankAngle_rad) + (PistonRodLength / CrankRadius) * (1 - Math.Sqrt(1 - ((CrankRadius / PistonRodLength) ^ 2 * Math.Sin(CrankAngle_rad) ^ 2))))
        'gas volume in cylinder
        GasCylinderVol = (Crank_L * CylinderBoreArea) + ClearanceVolume
        'on the crank end, the piston rod area is subtracted from the gas cylinder
        If isCrankEnd Then GasCylinderVol = GasCylinderVol - (Crank_L * ((3.1415927 * PistonRodDiameter ^ 2) / 4))
        ' On the crank end only the swept part loses rod area; ClearanceVolume is never reduced.
        Return GasCylinderVol
    End Function
	
	Enum FourQuadQualityCategory

		''' <summary>
		''' No member is 0, so an unset Category in FourQuadDataType matches none of these.
		''' </summary>
		Preferred = 1
		Average
		UseWithCaution

	End Enum
	
	
	Structure FourQuadDataType
		Dim Description As String
		Dim AngleDelta As Single
		Dim NumAngleIncr As Integer
		Dim AngleType As Integer
		Dim FH() As Single
		Dim FB() As Single
		Dim ValidDataMinAngle As Single
		Dim ValidDataMaxAngle As Single
		Dim SpecificSpeed As Single
		Dim Category As FourQuadQualityCategory
	End Structure

	
	
	Enum Viscosity_Correction_MaxEff_Flags
		
		maxEff_NoError = 0
		maxEff_UseNominalEffAsMaxEff
		maxEff_AssumeMaxEff
		''' <summary>
		''' maxEff_Max has the same value as maxEff_AssumeMaxEff, so a new flag needs it raised.
		''' </summary>
		maxEff_Max = 2
		
	End Enum

End Module

' Stands in for the REFPROP wrapper (namespace RefPropWrapper), which calls the NIST REFPROP
' fluid-property library. That library cannot be had here, so this stand-in has no fluids: the fluid
' list is empty, every fluid asked for is reported as not found (FluidIRsNotFound), and property
' calls fail with the reason given, returning 0.
Imports System.Collections.Generic

Namespace RefPropWrapper

    Public Module RefProp

        Public Enum DynamicPropertyEnum
            Density
            Viscosity
            BulkModulus
            Cp
            ThermalConductivity
            BETA
        End Enum

        ''' <summary>One fluid of the library's fluid directory.</summary>
        Public Class RefPropFluidData
            Public ShortName As String = ""
            Public FullName As String = ""
            Public Synonym As String = ""
            Public ChemicalFormula As String = ""
            Public FluidStructure As String = ""
        End Class

        Private Const NotAvailable As String = "The NIST REFPROP library is not available."

        ''' <summary>Fluid IDs asked for (Initialize) that the fluid directory does not hold.</summary>
        Public ReadOnly FluidIRsNotFound As New List(Of Long)

        ''' <summary>The fluids of the fluid directory by ID: none without the library.</summary>
        Public Function GetFluidDataList() As Dictionary(Of Long, RefPropFluidData)
            Return New Dictionary(Of Long, RefPropFluidData)
        End Function

        ''' <summary>Loads a fluid for use; without the library it is listed in FluidIRsNotFound.</summary>
        Public Sub Initialize(ByVal FluidIR As Long, Optional ByVal Reset As Boolean = False)
            If Not FluidIRsNotFound.Contains(FluidIR) Then FluidIRsNotFound.Add(FluidIR)
        End Sub

        Public Sub ConfigureProjectFluidCompositionArrays(Optional ByVal FluidIndex As Integer = 0)
        End Sub

        ''' <summary>The composition of a single fluid: all of it that one fluid.</summary>
        Public Sub ConfigCompositionArray_SingleFLuid(ByVal FluidIR As Long, ByRef Composition() As Double)
            Composition = New Double() {1.0}
        End Sub

        ''' <summary>A property at pressure and temperature. Without the library: 0, Phase 0, FailedToConverge True and the reason.</summary>
        Public Function GetProperty_FromPT(ByVal Prop As DynamicPropertyEnum, ByVal Pressure As Double, ByVal Temperature As Double, ByVal Composition() As Double,
                                           ByRef Phase As Integer, Optional ByVal ShowErrors As Boolean = False, Optional ByRef FailedToConverge As Boolean = False, Optional ByRef ReasonForFailure As String = "") As Double
            Phase = 0
            FailedToConverge = True
            ReasonForFailure = NotAvailable
            Return 0
        End Function

        Public Function GetVaporPressure_FromT(ByVal Temperature As Double, ByVal Composition() As Double) As Double
            Return 0
        End Function

        Public Function GetEOSMaxP(ByVal Composition() As Double) As Double
            Return 0
        End Function

        Public Function GetEOSMinP(ByVal Composition() As Double) As Double
            Return 0
        End Function

        Public Function GetMinTemp_FromPandPhase(ByVal Pressure As Double, ByVal Composition() As Double, ByVal Phase As Integer) As Double
            Return 0
        End Function

        ''' <summary>The critical pressure (psia) of a composition. Without the library it is unknown: no pressure lies above it.</summary>
        Public Function GetCriticalPressure(ByVal Composition() As Double) As Double
            Return Double.PositiveInfinity
        End Function

        Public Function GetMaxTemp_FromPandPhase(ByVal Pressure As Double, ByVal Composition() As Double, ByVal Phase As Integer) As Double
            Return 0
        End Function

    End Module

End Namespace

' Exposes the pipe's per-section results as properties indexed by the section number nSec, each
' reading or writing one element of a Double array held by the class. Most quantities follow one
' pattern: an Old value, a settable New value, and read-only Min, Max, MinTime and MaxTime values,
' so callers can write only the New values here while everything else is read-only through these
' members. Two getters compute rather than return a stored element: FlowSecNew averages the up and
' down flows, and VVSecOld can report negative values as zero. Nothing here checks nSec, so an
' index outside an array's bounds raises the runtime's IndexOutOfRangeException instead of
' returning a default.
Partial Friend Class Pipe_Cls

    ''' <summary>
    ''' Reads the Old element for section nSec straight from its array; there is no setter, so this
    ''' value cannot be changed through the property.
    ''' </summary>
    Friend ReadOnly Property PStaticSecOld(nSec As Long) As Double
        Get
            Return mvarPStaticSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Only the New member of the group has a setter. It stores the value exactly as given, with no
    ''' range check, and does not update PStaticSecMin, PStaticSecMax or their times, so those
    ''' extremes stay as they were after a write here.
    ''' </summary>
    Friend Property PStaticSecNew(nSec As Long) As Double
        Get
            Return mvarPStaticSecNew(nSec)
        End Get
        Set(value As Double)
            mvarPStaticSecNew(nSec) = value
        End Set
    End Property

    ''' <summary>
    ''' The minimum is kept in its own array and read back unchanged. It is independent of
    ''' PStaticSecNew, so reading it right after setting a new value can show a minimum that the new
    ''' value has already gone below.
    ''' </summary>
    Friend ReadOnly Property PStaticSecMin(nSec As Long) As Double
        Get
            Return mvarPStaticSecMin(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Like the minimum, the maximum is a separate stored array element rather than something
    ''' computed from the Old and New values on each read.
    ''' </summary>
    Friend ReadOnly Property PStaticSecMax(nSec As Long) As Double
        Get
            Return mvarPStaticSecMax(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The time at which the minimum was recorded is stored as a Double, the same type as the value
    ''' itself, and returned as is.
    ''' </summary>
    Friend ReadOnly Property PStaticSecMinTime(nSec As Long) As Double
        Get
            Return mvarPStaticSecMinTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Pairs with PStaticSecMax for the same nSec; the two are read from different arrays, so
    ''' nothing in these getters keeps them consistent with each other.
    ''' </summary>
    Friend ReadOnly Property PStaticSecMaxTime(nSec As Long) As Double
        Get
            Return mvarPStaticSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The PStag group repeats the PStatic pattern over its own six arrays; no property here reads
    ''' across the two groups, so a write to one never shows up in the other.
    ''' </summary>
    Friend ReadOnly Property PStagSecOld(nSec As Long) As Double
        Get
            Return mvarPStagSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Writes only the PStag New array for section nSec; the PStag extremes and their times are
    ''' left untouched by this setter.
    ''' </summary>
    Friend Property PStagSecNew(nSec As Long) As Double
        Get
            Return mvarPStagSecNew(nSec)
        End Get
        Set(value As Double)
            mvarPStagSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property PStagSecMin(nSec As Long) As Double
        Get
            Return mvarPStagSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property PStagSecMax(nSec As Long) As Double
        Get
            Return mvarPStagSecMax(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Like every MinTime property in this class, this returns a stored Double and does no lookup
    ''' or conversion.
    ''' </summary>
    Friend ReadOnly Property PStagSecMinTime(nSec As Long) As Double
        Get
            Return mvarPStagSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property PStagSecMaxTime(nSec As Long) As Double
        Get
            Return mvarPStagSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The TStatic group follows the same Old, New, Min, Max and time layout, with Old readable
    ''' only.
    ''' </summary>
    Friend ReadOnly Property TStaticSecOld(nSec As Long) As Double
        Get
            Return mvarTStaticSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Settable New value for TStatic at nSec; as with the other setters, there is no validation
    ''' and no update of TStaticSecMin or TStaticSecMax.
    ''' </summary>
    Friend Property TStaticSecNew(nSec As Long) As Double
        Get
            Return mvarTStaticSecNew(nSec)
        End Get
        Set(value As Double)
            mvarTStaticSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property TStaticSecMin(nSec As Long) As Double
        Get
            Return mvarTStaticSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property TStaticSecMax(nSec As Long) As Double
        Get
            Return mvarTStaticSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property TStaticSecMinTime(nSec As Long) As Double
        Get
            Return mvarTStaticSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property TStaticSecMaxTime(nSec As Long) As Double
        Get
            Return mvarTStaticSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The TStag group is a separate set of arrays from TStatic, so the two temperature groups can
    ''' be read and written independently.
    ''' </summary>
    Friend ReadOnly Property TStagSecOld(nSec As Long) As Double
        Get
            Return mvarTStagSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The setter stores into the TStag New array for nSec and touches nothing else.
    ''' </summary>
    Friend Property TStagSecNew(nSec As Long) As Double
        Get
            Return mvarTStagSecNew(nSec)
        End Get
        Set(value As Double)
            mvarTStagSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property TStagSecMin(nSec As Long) As Double
        Get
            Return mvarTStagSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property TStagSecMax(nSec As Long) As Double
        Get
            Return mvarTStagSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property TStagSecMinTime(nSec As Long) As Double
        Get
            Return mvarTStagSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property TStagSecMaxTime(nSec As Long) As Double
        Get
            Return mvarTStagSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The TemperatureSaturation group is kept per section with the full set of Old, New, extreme
    ''' and time members.
    ''' </summary>
    Friend ReadOnly Property TemperatureSaturationSecOld(nSec As Long) As Double
        Get
            Return mvarTemperatureSaturationSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Writes the value for nSec exactly as passed, without comparing it to the
    ''' TemperatureSaturation extremes.
    ''' </summary>
    Friend Property TemperatureSaturationSecNew(nSec As Long) As Double
        Get
            Return mvarTemperatureSaturationSecNew(nSec)
        End Get
        Set(value As Double)
            mvarTemperatureSaturationSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property TemperatureSaturationSecMin(nSec As Long) As Double
        Get
            Return mvarTemperatureSaturationSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property TemperatureSaturationSecMax(nSec As Long) As Double
        Get
            Return mvarTemperatureSaturationSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property TemperatureSaturationSecMinTime(nSec As Long) As Double
        Get
            Return mvarTemperatureSaturationSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property TemperatureSaturationSecMaxTime(nSec As Long) As Double
        Get
            Return mvarTemperatureSaturationSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The TemperatureSuperheat group has its own arrays; none of these getters derives it from the
    ''' TemperatureSaturation or TStatic values, so each is whatever was last stored.
    ''' </summary>
    Friend ReadOnly Property TemperatureSuperheatSecOld(nSec As Long) As Double
        Get
            Return mvarTemperatureSuperheatSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Only this member of the TemperatureSuperheat group can be set from outside; the stored value
    ''' is not checked for sign or range.
    ''' </summary>
    Friend Property TemperatureSuperheatSecNew(nSec As Long) As Double
        Get
            Return mvarTemperatureSuperheatSecNew(nSec)
        End Get
        Set(value As Double)
            mvarTemperatureSuperheatSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property TemperatureSuperheatSecMin(nSec As Long) As Double
        Get
            Return mvarTemperatureSuperheatSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property TemperatureSuperheatSecMax(nSec As Long) As Double
        Get
            Return mvarTemperatureSuperheatSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property TemperatureSuperheatSecMinTime(nSec As Long) As Double
        Get
            Return mvarTemperatureSuperheatSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property TemperatureSuperheatSecMaxTime(nSec As Long) As Double
        Get
            Return mvarTemperatureSuperheatSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The EnthalpyStatic group follows the same six-member layout per section.
    ''' </summary>
    Friend ReadOnly Property EnthalpyStaticSecOld(nSec As Long) As Double
        Get
            Return mvarEnthalpyStaticSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Stores a new EnthalpyStatic value for nSec; the Min and Max arrays of this group change only
    ''' through code other than this property.
    ''' </summary>
    Friend Property EnthalpyStaticSecNew(nSec As Long) As Double
        Get
            Return mvarEnthalpyStaticSecNew(nSec)
        End Get
        Set(value As Double)
            mvarEnthalpyStaticSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property EnthalpyStaticSecMin(nSec As Long) As Double
        Get
            Return mvarEnthalpyStaticSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property EnthalpyStaticSecMax(nSec As Long) As Double
        Get
            Return mvarEnthalpyStaticSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property EnthalpyStaticSecMinTime(nSec As Long) As Double
        Get
            Return mvarEnthalpyStaticSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property EnthalpyStaticSecMaxTime(nSec As Long) As Double
        Get
            Return mvarEnthalpyStaticSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' EnthalpyStag mirrors EnthalpyStatic with separate arrays, so one group can be updated
    ''' without the other.
    ''' </summary>
    Friend ReadOnly Property EnthalpyStagSecOld(nSec As Long) As Double
        Get
            Return mvarEnthalpyStagSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Setter for the EnthalpyStag New array; no extremes or times are touched here.
    ''' </summary>
    Friend Property EnthalpyStagSecNew(nSec As Long) As Double
        Get
            Return mvarEnthalpyStagSecNew(nSec)
        End Get
        Set(value As Double)
            mvarEnthalpyStagSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property EnthalpyStagSecMin(nSec As Long) As Double
        Get
            Return mvarEnthalpyStagSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property EnthalpyStagSecMax(nSec As Long) As Double
        Get
            Return mvarEnthalpyStagSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property EnthalpyStagSecMinTime(nSec As Long) As Double
        Get
            Return mvarEnthalpyStagSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property EnthalpyStagSecMaxTime(nSec As Long) As Double
        Get
            Return mvarEnthalpyStagSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Vel values per section, stored in arrays that are separate from the Mach and SonicVelStatic
    ''' groups, so these getters never derive one from another.
    ''' </summary>
    Friend ReadOnly Property VelSecOld(nSec As Long) As Double
        Get
            Return mvarVelSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Writes the Vel New element for nSec; any sign is accepted and stored unchanged.
    ''' </summary>
    Friend Property VelSecNew(nSec As Long) As Double
        Get
            Return mvarVelSecNew(nSec)
        End Get
        Set(value As Double)
            mvarVelSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property VelSecMin(nSec As Long) As Double
        Get
            Return mvarVelSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property VelSecMax(nSec As Long) As Double
        Get
            Return mvarVelSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property VelSecMinTime(nSec As Long) As Double
        Get
            Return mvarVelSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property VelSecMaxTime(nSec As Long) As Double
        Get
            Return mvarVelSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' Mach values per section, read from their own Old array rather than computed from the Vel and
    ''' SonicVelStatic values at read time.
    ''' </summary>
    Friend ReadOnly Property MachSecOld(nSec As Long) As Double
        Get
            Return mvarMachSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Stores a Mach value as given; no check ties it to VelSecNew or SonicVelStaticSecNew.
    ''' </summary>
    Friend Property MachSecNew(nSec As Long) As Double
        Get
            Return mvarMachSecNew(nSec)
        End Get
        Set(value As Double)
            mvarMachSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property MachSecMin(nSec As Long) As Double
        Get
            Return mvarMachSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property MachSecMax(nSec As Long) As Double
        Get
            Return mvarMachSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property MachSecMinTime(nSec As Long) As Double
        Get
            Return mvarMachSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property MachSecMaxTime(nSec As Long) As Double
        Get
            Return mvarMachSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The FlowUp group keeps the flow for the up end of section nSec, with the usual Old, New,
    ''' extreme and time members.
    ''' </summary>
    Friend ReadOnly Property FlowUpSecOld(nSec As Long) As Double
        Get
            Return mvarFlowUpSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Setting FlowUpSecNew also changes what FlowSecNew returns for the same nSec, because that
    ''' getter reads this array on every call.
    ''' </summary>
    Friend Property FlowUpSecNew(nSec As Long) As Double
        Get
            Return mvarFlowUpSecNew(nSec)
        End Get
        Set(value As Double)
            mvarFlowUpSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property FlowUpSecMin(nSec As Long) As Double
        Get
            Return mvarFlowUpSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property FlowUpSecMax(nSec As Long) As Double
        Get
            Return mvarFlowUpSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property FlowUpSecMinTime(nSec As Long) As Double
        Get
            Return mvarFlowUpSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property FlowUpSecMaxTime(nSec As Long) As Double
        Get
            Return mvarFlowUpSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The FlowDn group is the down-end counterpart of FlowUp, held in its own arrays.
    ''' </summary>
    Friend ReadOnly Property FlowDnSecOld(nSec As Long) As Double
        Get
            Return mvarFlowDnSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Like FlowUpSecNew, this setter feeds FlowSecNew, which reads this array each time it is
    ''' called.
    ''' </summary>
    Friend Property FlowDnSecNew(nSec As Long) As Double
        Get
            Return mvarFlowDnSecNew(nSec)
        End Get
        Set(value As Double)
            mvarFlowDnSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property FlowDnSecMin(nSec As Long) As Double
        Get
            Return mvarFlowDnSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property FlowDnSecMax(nSec As Long) As Double
        Get
            Return mvarFlowDnSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property FlowDnSecMinTime(nSec As Long) As Double
        Get
            Return mvarFlowDnSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property FlowDnSecMaxTime(nSec As Long) As Double
        Get
            Return mvarFlowDnSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Computed on each read rather than stored: the mean of the up and down New flows for nSec.
    ''' For example, up 2.0 and down 4.0 give 0.5 * (2.0 + 4.0) = 3.0; with up 5.0 and down -5.0 the
    ''' result is 0.0. There is no setter and no Old, Min or Max for this value.
    ''' </summary>
    Friend ReadOnly Property FlowSecNew(nSec As Long) As Double
        Get
            Return 0.5 * (mvarFlowUpSecNew(nSec) + mvarFlowDnSecNew(nSec))
        End Get
    End Property

    ''' <summary>
    ''' The REUp group has the full layout, including Old and a settable New.
    ''' </summary>
    Friend ReadOnly Property REUpSecOld(nSec As Long) As Double
        Get
            Return mvarREUpSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Stores the REUp New value for nSec without updating REUpSecMin or REUpSecMax.
    ''' </summary>
    Friend Property REUpSecNew(nSec As Long) As Double
        Get
            Return mvarREUpSecNew(nSec)
        End Get
        Set(value As Double)
            mvarREUpSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property REUpSecMin(nSec As Long) As Double
        Get
            Return mvarREUpSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property REUpSecMax(nSec As Long) As Double
        Get
            Return mvarREUpSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property REUpSecMinTime(nSec As Long) As Double
        Get
            Return mvarREUpSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property REUpSecMaxTime(nSec As Long) As Double
        Get
            Return mvarREUpSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The REDown properties read arrays named with Dn, not Down, so a search for the backing field
    ''' has to use that spelling. This group exposes only Min, Max and their times; it has no Old or
    ''' New property.
    ''' </summary>
    Friend ReadOnly Property REDownSecMin(nSec As Long) As Double
        Get
            Return mvarREDnSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property REDownSecMax(nSec As Long) As Double
        Get
            Return mvarREDnSecMax(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored time of the REDown minimum for nSec from the Dn-named array.
    ''' </summary>
    Friend ReadOnly Property REDownSecMinTime(nSec As Long) As Double
        Get
            Return mvarREDnSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property REDownSecMaxTime(nSec As Long) As Double
        Get
            Return mvarREDnSecMaxTime(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The RhoStatic group per section, with Old read-only and New settable.
    ''' </summary>
    Friend ReadOnly Property RhoStaticSecOld(nSec As Long) As Double
        Get
            Return mvarRhoStaticSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Setter stores the RhoStatic New value for nSec as given; the value is not checked to be
    ''' positive.
    ''' </summary>
    Friend Property RhoStaticSecNew(nSec As Long) As Double
        Get
            Return mvarRhoStaticSecNew(nSec)
        End Get
        Set(value As Double)
            mvarRhoStaticSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property RhoStaticSecMin(nSec As Long) As Double
        Get
            Return mvarRhoStaticSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property RhoStaticSecMax(nSec As Long) As Double
        Get
            Return mvarRhoStaticSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property RhoStaticSecMinTime(nSec As Long) As Double
        Get
            Return mvarRhoStaticSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property RhoStaticSecMaxTime(nSec As Long) As Double
        Get
            Return mvarRhoStaticSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The RhoStag group has arrays separate from RhoStatic, following the same six-member pattern.
    ''' </summary>
    Friend ReadOnly Property RhoStagSecOld(nSec As Long) As Double
        Get
            Return mvarRhoStagSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Writes only the RhoStag New element for nSec.
    ''' </summary>
    Friend Property RhoStagSecNew(nSec As Long) As Double
        Get
            Return mvarRhoStagSecNew(nSec)
        End Get
        Set(value As Double)
            mvarRhoStagSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property RhoStagSecMin(nSec As Long) As Double
        Get
            Return mvarRhoStagSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property RhoStagSecMax(nSec As Long) As Double
        Get
            Return mvarRhoStagSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property RhoStagSecMinTime(nSec As Long) As Double
        Get
            Return mvarRhoStagSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property RhoStagSecMaxTime(nSec As Long) As Double
        Get
            Return mvarRhoStagSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The SonicVelStatic group per section; these values are stored, not computed from other
    ''' properties in this file.
    ''' </summary>
    Friend ReadOnly Property SonicVelStaticSecOld(nSec As Long) As Double
        Get
            Return mvarSonicVelStaticSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Stores the SonicVelStatic New value for nSec unchanged; the Mach values are not recomputed
    ''' when this changes.
    ''' </summary>
    Friend Property SonicVelStaticSecNew(nSec As Long) As Double
        Get
            Return mvarSonicVelStaticSecNew(nSec)
        End Get
        Set(value As Double)
            mvarSonicVelStaticSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property SonicVelStaticSecMin(nSec As Long) As Double
        Get
            Return mvarSonicVelStaticSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property SonicVelStaticSecMax(nSec As Long) As Double
        Get
            Return mvarSonicVelStaticSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property SonicVelStaticSecMinTime(nSec As Long) As Double
        Get
            Return mvarSonicVelStaticSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property SonicVelStaticSecMaxTime(nSec As Long) As Double
        Get
            Return mvarSonicVelStaticSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The Beta group per section, with the standard Old, New, extreme and time members.
    ''' </summary>
    Friend ReadOnly Property BetaSecOld(nSec As Long) As Double
        Get
            Return mvarBetaSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Writes the Beta New element for nSec, with no check against the stored extremes.
    ''' </summary>
    Friend Property BetaSecNew(nSec As Long) As Double
        Get
            Return mvarBetaSecNew(nSec)
        End Get
        Set(value As Double)
            mvarBetaSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property BetaSecMin(nSec As Long) As Double
        Get
            Return mvarBetaSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property BetaSecMax(nSec As Long) As Double
        Get
            Return mvarBetaSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property BetaSecMinTime(nSec As Long) As Double
        Get
            Return mvarBetaSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property BetaSecMaxTime(nSec As Long) As Double
        Get
            Return mvarBetaSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The Gamma group per section, stored independently of CpSpecificHeat and the other property
    ''' groups.
    ''' </summary>
    Friend ReadOnly Property GammaSecOld(nSec As Long) As Double
        Get
            Return mvarGammaSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Stores the Gamma New value for nSec exactly as given.
    ''' </summary>
    Friend Property GammaSecNew(nSec As Long) As Double
        Get
            Return mvarGammaSecNew(nSec)
        End Get
        Set(value As Double)
            mvarGammaSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property GammaSecMin(nSec As Long) As Double
        Get
            Return mvarGammaSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property GammaSecMax(nSec As Long) As Double
        Get
            Return mvarGammaSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property GammaSecMinTime(nSec As Long) As Double
        Get
            Return mvarGammaSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property GammaSecMaxTime(nSec As Long) As Double
        Get
            Return mvarGammaSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The CpSpecificHeat group per section; Old is read-only, like in every other group.
    ''' </summary>
    Friend ReadOnly Property CpSpecificHeatSecOld(nSec As Long) As Double
        Get
            Return mvarCpSpecificHeatSecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Setter for the CpSpecificHeat New array; the Min and Max for this quantity are not updated
    ''' here.
    ''' </summary>
    Friend Property CpSpecificHeatSecNew(nSec As Long) As Double
        Get
            Return mvarCpSpecificHeatSecNew(nSec)
        End Get
        Set(value As Double)
            mvarCpSpecificHeatSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property CpSpecificHeatSecMin(nSec As Long) As Double
        Get
            Return mvarCpSpecificHeatSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property CpSpecificHeatSecMax(nSec As Long) As Double
        Get
            Return mvarCpSpecificHeatSecMax(nSec)
        End Get
    End Property


    ''' <summary>
    ''' The times at which the CpSpecificHeat extremes were recorded, returned as stored Doubles.
    ''' </summary>
    Friend ReadOnly Property CpSpecificHeatSecMinTime(nSec As Long) As Double
        Get
            Return mvarCpSpecificHeatSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property CpSpecificHeatSecMaxTime(nSec As Long) As Double
        Get
            Return mvarCpSpecificHeatSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The only getter with an option. With GetNumeric left at its default True, a negative stored
    ''' value comes back as 0.0, and otherwise the raw value is returned. For example, a stored -1.5
    ''' gives 0.0, while VVSecOld(n, False) gives -1.5. Positive and zero values come back unchanged
    ''' either way.
    ''' </summary>
    Friend ReadOnly Property VVSecOld(nSec As Long, Optional GetNumeric As Boolean = True) As Double
        Get
            ' VB's And evaluates both sides, so the array element is read, and an out-of-range
            ' nSec raises an exception, even when GetNumeric is False; the result is the same as
            ' AndAlso because both sides are plain Booleans.
            If GetNumeric And mvarVVSecOld(nSec) < 0 Then
                Return 0.0#
            Else
                Return mvarVVSecOld(nSec)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike VVSecOld, the New getter has no GetNumeric option and returns negative values as
    ''' stored, so callers that want the zero-for-negative view must apply it themselves.
    ''' </summary>
    Friend Property VVSecNew(nSec As Long) As Double
        Get
            Return mvarVVSecNew(nSec)
        End Get
        Set(value As Double)
            mvarVVSecNew(nSec) = value
        End Set
    End Property

    ''' <summary>
    ''' The VV group exposes only a maximum and its time; there is no VV minimum property.
    ''' </summary>
    Friend ReadOnly Property VVSecMax(nSec As Long) As Double
        Get
            Return mvarVVSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property VVSecMaxTime(nSec As Long) As Double
        Get
            Return mvarVVSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The DynamicViscosity group per section, with the standard six members.
    ''' </summary>
    Friend ReadOnly Property DynamicViscositySecOld(nSec As Long) As Double
        Get
            Return mvarDynamicViscositySecOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Stores the DynamicViscosity New value for nSec without touching the extremes.
    ''' </summary>
    Friend Property DynamicViscositySecNew(nSec As Long) As Double
        Get
            Return mvarDynamicViscositySecNew(nSec)
        End Get
        Set(value As Double)
            mvarDynamicViscositySecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property DynamicViscositySecMin(nSec As Long) As Double
        Get
            Return mvarDynamicViscositySecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property DynamicViscositySecMax(nSec As Long) As Double
        Get
            Return mvarDynamicViscositySecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property DynamicViscositySecMinTime(nSec As Long) As Double
        Get
            Return mvarDynamicViscositySecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property DynamicViscositySecMaxTime(nSec As Long) As Double
        Get
            Return mvarDynamicViscositySecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' A single read-write value per section, with no Old, New or extreme companions; any write
    ''' replaces the stored value directly.
    ''' </summary>
    Friend Property RSec(nSec As Long) As Double
        Get
            Return mvarRSec(nSec)
        End Get
        Set(value As Double)
            mvarRSec(nSec) = value
        End Set
    End Property

    ''' <summary>
    ''' The VmVsm group has New, Min, Max and times, but no Old property.
    ''' </summary>
    Friend Property VmVsmSecNew(nSec As Long) As Double
        Get
            Return mvarVmVsmSecNew(nSec)
        End Get
        Set(value As Double)
            mvarVmVsmSecNew(nSec) = value
        End Set
    End Property

    ''' <summary>
    ''' Minimum of VmVsm for nSec, stored separately; VmVsmSecNew's setter does not update it.
    ''' </summary>
    Friend ReadOnly Property VmVsmSecMin(nSec As Long) As Double
        Get
            Return mvarVmVsmSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property VmVsmSecMax(nSec As Long) As Double
        Get
            Return mvarVmVsmSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property VmVsmSecMinTime(nSec As Long) As Double
        Get
            Return mvarVmVsmSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property VmVsmSecMaxTime(nSec As Long) As Double
        Get
            Return mvarVmVsmSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' The Im group has the same reduced layout as VmVsm: New plus extremes and their times, and no
    ''' Old.
    ''' </summary>
    Friend Property ImSecNew(nSec As Long) As Double
        Get
            Return mvarImSecNew(nSec)
        End Get
        Set(value As Double)
            mvarImSecNew(nSec) = value
        End Set
    End Property

    Friend ReadOnly Property ImSecMin(nSec As Long) As Double
        Get
            Return mvarImSecMin(nSec)
        End Get
    End Property

    Friend ReadOnly Property ImSecMax(nSec As Long) As Double
        Get
            Return mvarImSecMax(nSec)
        End Get
    End Property

    Friend ReadOnly Property ImSecMinTime(nSec As Long) As Double
        Get
            Return mvarImSecMinTime(nSec)
        End Get
    End Property

    Friend ReadOnly Property ImSecMaxTime(nSec As Long) As Double
        Get
            Return mvarImSecMaxTime(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Only a New value is kept for ffactor, with no Old, extremes or times; the setter stores the
    ''' value as given.
    ''' </summary>
    Friend Property ffactorSecNew(nSec As Long) As Double
        Get
            Return mvarffactorSecNew(nSec)
        End Get
        Set(value As Double)
            mvarffactorSecNew(nSec) = value
        End Set
    End Property

    ''' <summary>
    ''' The PInterior pair has Old and New but no Min, Max or times. These names drop the Sec
    ''' suffix, yet the values are still indexed by nSec.
    ''' </summary>
    Friend ReadOnly Property PInteriorOld(nSec As Long) As Double
        Get
            Return mvarPInteriorOld(nSec)
        End Get
    End Property

    ''' <summary>
    ''' Writes the PInterior New element for nSec; as elsewhere, only the New member is writable.
    ''' </summary>
    Friend Property PInteriorNew(nSec As Long) As Double
        Get
            Return mvarPInteriorNew(nSec)
        End Get
        Set(value As Double)
            mvarPInteriorNew(nSec) = value
        End Set
    End Property

    ''' <summary>
    ''' Not indexed by section: returns one class-wide Double.
    ''' </summary>
    Friend ReadOnly Property Thermal_MaximumStabilityNumber() As Double
        Get
            Return mvarThermal_MaximumStabilityNumber
        End Get
    End Property
    ''' <summary>
    ''' Has no As clause, so under VB's rules it returns Object rather than a typed value, and
    ''' callers must convert the result before doing arithmetic with it. Like the property above, it
    ''' is one class-wide value, not a per-section array.
    ''' </summary>
    Friend ReadOnly Property Thermal_MaxTempStabilityViolation()
        Get
            Return mvarThermal_MaxTempStabilityViolation
        End Get
    End Property

End Class

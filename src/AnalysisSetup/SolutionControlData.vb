Namespace AnalysisSetup

    ''' <summary>
    ''' A setup group whose data is a copy of one of the solver's structures. Each subsection owns a
    ''' list of the structure's fields; copying, comparing, listing differences and writing back to
    ''' the solver's global all work on the fields of the chosen subsection, and
    ''' ALL_SECTIONS_IN_GROUP on the fields of every subsection. A subsection whose fields all hold
    ''' their default values is OptionalDefault, otherwise OptionalUserDefined.
    ''' </summary>
    Friend MustInherit Class StructureDataSection(Of T As Structure)
        Inherits DataSection

        ''' <summary>The working copy the panels edit (a field of the group, so callers can set its members).</summary>
        Protected MustOverride Property Data As T

        ''' <summary>The fields of a subsection; Nothing for a subsection of another group.</summary>
        Protected MustOverride Function FieldNames(ByVal SubSection As Section) As String()
        ''' <summary>The structure as the program sets it up for a new model.</summary>
        Protected MustOverride Function Defaults() As T
        ''' <summary>Writes the fields of a subsection to the solver's global.</summary>
        Protected MustOverride Sub WriteToGlobal(ByVal Names() As String)

        Friend Overrides Sub CopyMeFrom(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
            Dim Other = TryCast(DataSection, StructureDataSection(Of T))
            If Other IsNot Nothing Then Data = CopyFields(Data, Other.Data, FieldNames(SubSection))
        End Sub

        Friend Overrides Function IsEquivalentTo(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
            Dim Other = TryCast(DataSection, StructureDataSection(Of T))
            Return Other Is Nothing OrElse Differences(Other.Data, Data, FieldNames(SubSection)).Count = 0
        End Function

        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Text.StringBuilder
            Dim sb As New Text.StringBuilder
            Dim Other = TryCast(DataSection, StructureDataSection(Of T))
            If Other IsNot Nothing Then
                For Each Difference In Differences(Other.Data, Data, FieldNames(SubSection))
                    sb.AppendLine(GetDifferenceStringForInput(Difference(0), Difference(1), Difference(2)))
                Next
            End If
            ' As in the other groups, a list of differences starts on its own line.
            If sb.Length > 0 Then sb.Insert(0, vbNewLine)
            Return sb
        End Function

        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
            Dim Names = FieldNames(SubSection)
            If Names IsNot Nothing Then WriteToGlobal(Names)
        End Sub

        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status
            ' The group as a whole always holds usable values.
            If SubSection = Section.ALL_SECTIONS_IN_GROUP Then Return Status.Defined
            If Differences(Defaults(), Data, FieldNames(SubSection)).Count = 0 Then Return Status.OptionalDefault
            Return Status.OptionalUserDefined
        End Function

        ''' <summary>Target with the named fields taken from Source. Tables are copied, not shared.</summary>
        Protected Shared Function CopyFields(ByVal Target As T, ByVal Source As T, ByVal Names() As String) As T
            If Names Is Nothing Then Return Target
            ' Held as ValueType, the box itself takes the fields (VB hands SetValue a copy of a box held as Object)
            Dim Boxed As ValueType = Target
            For Each Name In Names
                Dim Field = GetType(T).GetField(Name)
                Dim Value = Field.GetValue(Source)
                Dim Table = TryCast(Value, RawDataSet)
                If Table IsNot Nothing Then
                    Value = New RawDataSet
                    CType(Value, RawDataSet).CopyMeFrom(Table)
                End If
                Field.SetValue(Boxed, Value)
            Next
            Return DirectCast(Boxed, T)
        End Function

        ''' <summary>The named fields that differ, each as {name, old value, new value}.</summary>
        Private Shared Function Differences(ByVal OldData As T, ByVal NewData As T, ByVal Names() As String) As List(Of String())
            Differences = New List(Of String())
            If Names Is Nothing Then Exit Function
            For Each Name In Names
                Dim Field = GetType(T).GetField(Name)
                Dim OldText = ValueText(Field.GetValue(OldData)), NewText = ValueText(Field.GetValue(NewData))
                If OldText <> NewText Then Differences.Add({Name, OldText, NewText})
            Next
        End Function

        Private Shared Function ValueText(ByVal Value As Object) As String
            If Value Is Nothing Then Return ""
            If TypeOf Value Is RawDataSet Then Return CType(Value, RawDataSet).BuildDataSetData(False)
            Return CStr(Value)
        End Function

    End Class

    ''' <summary>
    ''' The Solution Control group: a copy of ComponentData.SolutionData (hm) with its solution
    ''' method, tolerance, iteration and relaxation, and temperature and pressure limit sections.
    ''' </summary>
    Friend Class SolutionControlData
        Inherits StructureDataSection(Of SolutionInfo)

        Friend Sub New()
            hm.CopyMeFrom(SolutionData)
        End Sub

        Protected Overrides Property Data As SolutionInfo
            Get
                Return hm
            End Get
            Set(ByVal value As SolutionInfo)
                hm = value
            End Set
        End Property

        ''' <summary>The working copy of the solver controls.</summary>
        Friend hm As SolutionInfo

        Protected Overrides Function FieldNames(ByVal SubSection As Section) As String()
            Select Case SubSection
                Case Section.SolutionMethod
                    Return {"MatrixMethod", "GSRelax", "MaxIterBetweenFlowChangeLowering", "UseAutoRelaxWhenFixed"}
                Case Section.Tolerance
                    Return {"PressureType", "AbsPressureType", "AbsPressure", "PressureUnits", "RelPressure", "UseExhaustivePressureTolerance",
                            "TemperatureEnthalpyType", "AbsTemperatureEnthalpy", "TemperatureEnthalpyUnits", "RelTemperatureEnthalpy",
                            "FlowType", "AbsFlowType", "AbsFlow", "FlowUnits", "RelFlow",
                            "ConcentrationType", "AbsConcentration", "ConcentrationUnits", "RelConcentration"}
                Case Section.Relaxation
                    Return {"RelaxationType", "FlowRelaxation", "PressureRelaxation", "ResistanceRelaxation"}
                Case Section.Iterations
                    ' The iterations panel also holds the relaxation settings.
                    Return {"MaxIterations", "KeepHistory", "RelaxationType", "FlowRelaxation", "PressureRelaxation", "ResistanceRelaxation"}
                Case Section.PressureTemperatureLimits
                    Return {"MaxTemperatureLimit", "MinTemperatureLimit", "MaxMinTemperatureLimitUnits", "MaxPressureLimit", "MinPressureLimit", "MaxMinPressureLimitUnits"}
                Case Section.ALL_SECTIONS_IN_GROUP
                    Return GetType(SolutionInfo).GetFields().Select(Function(Field) Field.Name).ToArray()
            End Select
            Return Nothing
        End Function

        Protected Overrides Function Defaults() As SolutionInfo
            Dim Value As New SolutionInfo
            LoadSolutionCtrlPrefDefaults(Value, True)
            Return Value
        End Function

        Protected Overrides Sub WriteToGlobal(ByVal Names() As String)
            SolutionData = CopyFields(SolutionData, Data, Names)
        End Sub

    End Class

    ''' <summary>
    ''' The Environmental Properties group: a copy of ComponentData.SystemData (hn) of which the
    ''' ambient pressure, gravity, transition Reynolds numbers and STP conditions belong here.
    ''' </summary>
    Friend Class EnvironmentalPropertiesData
        Inherits StructureDataSection(Of SystemProperties)

        Friend Sub New()
            hn.CopyMeFrom(SystemData, Section.EnvironmentalProperties, False)
        End Sub

        Protected Overrides Property Data As SystemProperties
            Get
                Return hn
            End Get
            Set(ByVal value As SystemProperties)
                hn = value
            End Set
        End Property

        ''' <summary>The working copy of the system properties.</summary>
        Friend hn As SystemProperties

        Protected Overrides Function FieldNames(ByVal SubSection As Section) As String()
            If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.EnvironmentalProperties Then
                Return {"AmbientPressureVariation", "AmbientPressureTable", "AmbientPressSubZeroDensity", "AmbientPressSubZeroDensityUnits",
                        "AmbientPressSubZeroDenity_Lbm_p_ft3", "AmbientPressure", "AmbientPressureUnits", "PAmbientPSIA", "VariableGExists",
                        "VariableGTable", "Gravity", "ReTransLam", "ReTransTurb", "STPTemperature", "STPTemperatureUnits", "STPPressure", "STPPressureUnits"}
            End If
            Return Nothing
        End Function

        Protected Overrides Function Defaults() As SystemProperties
            Dim Value As New SystemProperties
            LoadSysDataDefaults(Value)
            Return Value
        End Function

        Protected Overrides Sub WriteToGlobal(ByVal Names() As String)
            SystemData.CopyMeFrom(Data, Section.EnvironmentalProperties, False)
        End Sub

    End Class

End Namespace

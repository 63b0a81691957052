' Holds an editable copy of the shared pipe sectioning settings and of each pipe's and junction's
' transient output choices, kept apart from the global PipeObj and JctObj objects until
' TransferDataToExternalObjects writes them back. The constructor and ResizeOutputStations take a
' snapshot from those objects, keyed by index from 1 to the current maximum. CopyMeFrom,
' IsEquivalentTo and GetMyDifferencesListRelativeTo copy or compare two instances part by part.
' Status reports whether each part is complete, and the two Total functions count the outputs the
' current choices produce.
Option Strict Off
Option Explicit On

Imports System.Text

Namespace AnalysisSetup

    Friend Class PipeSectioningData
        Inherits DataSection

        ''' <summary>
        ''' Private copy of the shared sectioning properties. Its TimeStep is the only property that
        ''' the comparisons check, and a zero TimeStep makes the sectioning status Undefined.
        ''' </summary>
        Private LocalSectioningData As ComponentData.SectioningProperties
        ''' <summary>
        ''' Key is the pipe index. Item1 is the transient output type, and Item2 holds the pipe's
        ''' five user section slots, with slots 1 to 5 stored at list positions 0 to 4.
        ''' </summary>
        Friend PipeOutputStations As Dictionary(Of Integer, Tuple(Of Integer, List(Of Integer)))
        ''' <summary>
        ''' Key is the junction index; the value says whether transient output is on for that
        ''' junction.
        ''' </summary>
        Friend JctOutputStations As Dictionary(Of Integer, Boolean)




        ''' <summary>
        ''' Takes the starting snapshot: the shared sectioning data, plus the output settings of
        ''' every pipe and junction currently in the model.
        ''' </summary>
        Sub New()
            LocalSectioningData.CopyMeFrom(ComponentData.SectioningData)
            Dim i As Integer

            PipeOutputStations = New Dictionary(Of Integer, Tuple(Of Integer, List(Of Integer)))
                ' Keys run from 1 to MaxPipeIndex with no gaps. TotalNumberOfSections reads
                ' PipeOutputStations(i) for each index in that range, so a missing key would fail
                ' there.
                For i = 1 To MaxPipeIndex
                    PipeOutputStations.Add(i, Tuple.Create(Of Integer, List(Of Integer))(PipeObj(i).TransientOutputType, New List(Of Integer)))
                    ' User slots 1 to 5 go to list positions 0 to 4. TransferDataToExternalObjects
                    ' reverses this mapping with sectionNum - 1.
                    For j = 1 To 5
                        PipeOutputStations(i).Item2.Add(PipeObj(i).TransientOutputSectionsUser(j))
                    Next j
                Next i


                JctOutputStations = New Dictionary(Of Integer, Boolean)
                For i = 1 To MaxJctIndex
                    JctOutputStations.Add(i, JctObj(i).TransientOutput)
                Next i

        End Sub

        ''' <summary>
        ''' Reloads only the sectioning properties from the shared data and discards local
        ''' sectioning edits; output station and junction choices are left as they are.
        ''' </summary>
        Friend Sub SyncInternalData()
            LocalSectioningData.CopyMeFrom(ComponentData.SectioningData)
        End Sub

        ''' <summary>
        ''' A zero TimeStep makes Status(PipeSectioning) return Undefined in a transient analysis.
        ''' It also makes this object differ from any copy that has a nonzero time step.
        ''' </summary>
        Friend Sub ForceResection()
            LocalSectioningData.TimeStep = 0.0#
        End Sub
        ''' <summary>
        ''' Rebuilds both dictionaries from the current pipe and junction objects and drops any
        ''' unsaved output edits. Callers need it after the number of pipes or junctions changes,
        ''' because other methods index from 1 to the maximum.
        ''' </summary>
        Friend Sub ResizeOutputStations()
            Dim i As Integer

            PipeOutputStations = New Dictionary(Of Integer, Tuple(Of Integer, List(Of Integer)))
                For i = 1 To MaxPipeIndex
                    PipeOutputStations.Add(i, Tuple.Create(Of Integer, List(Of Integer))(PipeObj(i).TransientOutputType, New List(Of Integer)))
                    For j = 1 To 5
                        PipeOutputStations(i).Item2.Add(PipeObj(i).TransientOutputSectionsUser(j))
                    Next j
                Next i


                JctOutputStations = New Dictionary(Of Integer, Boolean)
                For i = 1 To MaxJctIndex
                    JctOutputStations.Add(i, JctObj(i).TransientOutput)
                Next i
        End Sub

        ''' <summary>
        ''' Does nothing unless the source is a PipeSectioningData. SubSection is ignored here, so
        ''' every part is copied.
        ''' </summary>
        Friend Overrides Sub CopyMeFrom(ByVal SectioningDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
            Dim SectioningData As PipeSectioningData = TryCast(SectioningDataIn, PipeSectioningData)
            If SectioningData IsNot Nothing Then
                LocalSectioningData.CopyMeFrom(SectioningData.LocalSectioningData)
                ' The dictionaries are cleared before refilling, so keys that exist only in this
                ' object do not survive the copy.
                PipeOutputStations.Clear()
                JctOutputStations.Clear()
                For Each item In SectioningData.PipeOutputStations
                    ' Each section list is copied, so the two objects keep separate section
                    ' lists afterward.
                    PipeOutputStations.Add(item.Key, Tuple.Create(Of Integer, List(Of Integer))(item.Value.Item1, New List(Of Integer)(item.Value.Item2)))
                Next item

                ' The junction flags are Booleans, so the values are copied directly.
                For Each item In SectioningData.JctOutputStations
                    JctOutputStations.Add(item.Key, item.Value)
                Next item
            End If
        End Sub


        ''' <summary>
        ''' Checks only the parts that SubSection selects, and returns False for any object that is
        ''' not a PipeSectioningData.
        ''' </summary>
        Friend Overrides Function IsEquivalentTo(ByVal SectioningDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
            Dim SectioningData As PipeSectioningData = TryCast(SectioningDataIn, PipeSectioningData)
            Dim i As Integer
            If SectioningData IsNot Nothing Then
                With SectioningData

                    ' Sectioning counts as equal whenever the time steps match; no other
                    ' sectioning property is compared.
                    If SubSection = Section.PipeSectioning Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                        'Numbers of pipe section
                        If .LocalSectioningData.TimeStep <> LocalSectioningData.TimeStep Then Return False
                    End If

                    If SubSection = Section.OutputStations Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                        If .PipeOutputStations.Count <> PipeOutputStations.Count Then Return False
                        For Each item In .PipeOutputStations
                            If Not PipeOutputStations.ContainsKey(item.Key) Then Return False
                            If PipeOutputStations(item.Key).Item1 <> item.Value.Item1 Then Return False
                            ' Slots are compared position by position over the length of the other
                            ' object's list.
                            For i = 0 To item.Value.Item2.Count - 1
                                If PipeOutputStations(item.Key).Item2(i) <> item.Value.Item2(i) Then Return False
                            Next i
                        Next
                    End If

                    If SubSection = Section.OutputJunctions Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                        If .JctOutputStations.Count <> JctOutputStations.Count Then Return False
                        For Each item In .JctOutputStations
                            If Not JctOutputStations.ContainsKey(item.Key) Then Return False
                            If JctOutputStations(item.Key) <> item.Value Then Return False
                        Next
                    End If
                End With
            Else
                'different object, return false
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Adds one line for each selected part that differs. Output stations and junctions reuse
        ''' IsEquivalentTo limited to that part. For example, if only junction 3's flag is switched,
        ''' the result is the line "Output Junctions Changed".
        ''' </summary>
        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal SectioningDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As StringBuilder
            Dim DifferencesList As New StringBuilder
            Dim SectioningData As PipeSectioningData = TryCast(SectioningDataIn, PipeSectioningData)
            If SectioningData IsNot Nothing Then
                With SectioningData

                    If SubSection = Section.PipeSectioning Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                        If .LocalSectioningData.TimeStep <> LocalSectioningData.TimeStep Then DifferencesList.AppendLine("Sectioning Changed")
                    End If

                    If SubSection = Section.OutputStations Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                        If Not IsEquivalentTo(SectioningData, Section.OutputStations) Then DifferencesList.AppendLine("Output Stations Changed")
                    End If

                    If SubSection = Section.OutputJunctions Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                        If Not IsEquivalentTo(SectioningData, Section.OutputJunctions) Then DifferencesList.AppendLine("Output Junctions Changed")
                    End If

                End With
            End If
            ' A non-empty result that does not contain "Advanced Options" gets a leading line
            ' break inserted.
            If DifferencesList.Length > 0 And Not DifferencesList.ToString.Contains("Advanced Options") Then DifferencesList.Insert(0, "" & vbNewLine)

            Return DifferencesList
        End Function

        ''' <summary>
        ''' Writes the local choices back into PipeObj, JctObj and the shared sectioning data.
        ''' </summary>
        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
            Dim pipeSN, user_num, sectionNum As Integer          'index number for pipe components

            If SubSection = Section.OutputStations Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                    For Each pipeSN In PipeOutputStations.Keys
                        PipeObj(pipeSN).TransientOutputType = PipeOutputStations(pipeSN).Item1
                        user_num = PipeOutputStations(pipeSN).Item2.Count
                        ' List position sectionNum - 1 is written to user slot sectionNum.
                        For sectionNum = 1 To user_num
                            PipeObj(pipeSN).TransientOutputSectionsUser(sectionNum) = PipeOutputStations(pipeSN).Item2(sectionNum - 1)
                        Next
                        ' Runs after the type and all slots are set, so it works from the new
                        ' values.
                        PipeObj(pipeSN).SetupTransOutSections()
                    Next pipeSN
            End If

            If SubSection = Section.OutputJunctions Or SubSection = Section.ALL_SECTIONS_IN_GROUP Then
                Dim jctSN As Integer
                    For Each jctSN In JctOutputStations.Keys
                        JctObj(jctSN).TransientOutput = JctOutputStations(jctSN)
                    Next
            End If

            'transfer data from private structure to the shared data structure
            ComponentData.SectioningData.CopyMeFrom(LocalSectioningData)
        End Sub

        ''' <summary>
        ''' Output stations and junctions are always optional. Sectioning is optional for steady
        ''' analyses and is otherwise checked against the current pipes.
        ''' </summary>
        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status
            Select Case SubSection
                Case Section.PipeSectioning
                    ' A steady-state analysis does not need sectioning, so this returns before any
                    ' pipe is checked.
                    If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return Status.OptionalDefault

                    Dim unDefined As Boolean = True
                    ' Any single pipe with zero sections makes the status Undefined before the
                    ' local properties are looked at.
                    For i = 1 To GlobalDeclarations.MaxPipeIndex
                        With GlobalDeclarations.PipeObj(i)
                            If .NSections = 0 Then Return Status.Undefined
                        End With
                    Next i

                    With LocalSectioningData
                        If .TimeStep = 0 Then Return Status.Undefined
                        If .ControllingPipeIdealNumSections = 0 Then Return Status.Undefined
                    End With

                    Return Status.Defined

                Case Section.OutputStations
                    Return Status.OptionalDefault

                Case Section.OutputJunctions
                    Return Status.OptionalDefault

                Case Section.ALL_SECTIONS_IN_GROUP
                    Dim StatusIndication As Status = Status.Defined
                    Dim sectionItem As Section

                    ' Checks each section value from PipeSectioning up to 16 that is valid for the
                    ' application, by calling Status recursively. The whole group is Undefined if
                    ' any status is not Defined, OptionalDefault or OptionalUserDefined.
                    For sectionItem = Section.PipeSectioning To CType(16, Section)
                        If GlobalDeclarations.IsAnalysisSetupSectionValidForApp(sectionItem) Then
                            If Me.Status(sectionItem) <> Status.Defined And Me.Status(sectionItem) <> Status.OptionalDefault And Me.Status(sectionItem) <> Status.OptionalUserDefined Then
                                StatusIndication = Status.Undefined
                            End If
                        End If
                    Next sectionItem

                    Return StatusIndication

            End Select
        End Function
        ''' <summary>
        ''' Returns Defined whatever the data holds.
        ''' </summary>
        Private Function SectioningStatus_xStream() As Status
            Return AnalysisSetup.Status.Defined
        End Function

        ''' <summary>
        ''' Counts the transient output stations across all pipes.
        ''' </summary>
        Friend Function TotalNumberOfSections() As Integer
            Dim i As Integer
            ' In pfaAccessUse mode, every pipe counts NSections + 1 stations whatever its chosen
            ' output type. For example, a pipe with 10 sections counts 11.
            If GlobalDeclarations.FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                TotalNumberOfSections = 0
                For i = 1 To GlobalDeclarations.MaxPipeIndex
                    TotalNumberOfSections = TotalNumberOfSections + GlobalDeclarations.PipeObj(i).NSections + 1
                Next i
                Exit Function
            End If

            TotalNumberOfSections = 0
            For i = 1 To GlobalDeclarations.MaxPipeIndex
                ' Counts by output type. Example: one pipe set to All with 10 sections (11), one
                ' set to Ends (2) and one set to PresetLocation with slots 4, 0, 7, 0, 0 (2) give
                ' a total of 15.
                Select Case PipeOutputStations(i).Item1
                    Case TransientOutputEnum.transientOutputAll
                        TotalNumberOfSections = TotalNumberOfSections + GlobalDeclarations.PipeObj(i).NSections + 1
                    Case TransientOutputEnum.transientOutputEnds
                        TotalNumberOfSections = TotalNumberOfSections + 2
                    Case TransientOutputEnum.transientOutputUpstream, TransientOutputEnum.transientOutputDownstream
                        TotalNumberOfSections = TotalNumberOfSections + 1
                    Case TransientOutputEnum.transientOutputNone
                        'no sections
                    Case TransientOutputEnum.transientOutputPresetLocation
                        For j = 0 To 4
                            ' Only slots holding a positive section number are counted.
                            If PipeOutputStations(i).Item2(j) > 0 Then TotalNumberOfSections = TotalNumberOfSections + 1
                        Next j

                End Select
            Next i
        End Function

        ''' <summary>
        ''' Adds NumTransientOutput from each enabled junction's type. For example, two enabled
        ''' junctions whose types report 3 and 4 give 7.
        ''' </summary>
        Friend Function TotalNumberOfJunctionParameters() As Integer
            Dim i As Integer
            TotalNumberOfJunctionParameters = 0
            For i = 1 To GlobalDeclarations.MaxJctIndex
                If JctOutputStations(i) Then
                    TotalNumberOfJunctionParameters = TotalNumberOfJunctionParameters + GlobalDeclarations.JctObj(i).SpecificJunctionType.NumTransientOutput
                End If
            Next i
        End Function

    End Class
End Namespace

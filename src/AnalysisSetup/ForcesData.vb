#Region "Imports"

Imports System.Text

#End Region

Namespace AnalysisSetup

    ''' <summary>
    ''' Section object for force sets. The private manager copy is written to the shared
    ''' ForceSetManager only by TransferDataToExternalObjects.
    ''' </summary>
    Friend Class ForcesData
        Inherits DataSection

#Region "Fields"

        Friend LocalForceSetMgr As ForceSetManager_Cls

#End Region

#Region "Constructors"

        Public Sub New()

            'We maintain an internal copy of the forces data because of how we force the user
            'to sync our GUI with anything that was changed on the schematic. If we always 
            'write to the GUI directly then if the user cancels out, we cannot revert back
            'to what they had originally had there

            LocalForceSetMgr = New ForceSetManager_Cls

            LocalForceSetMgr.CopyMeFrom(ForceSetManager)

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' SubSection is not consulted, so the whole manager state is copied. Input of another type
        ''' leaves this object unchanged.
        ''' </summary>
        Friend Overrides Sub CopyMeFrom(ByVal ForcesDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

            Dim thisData = TryCast(ForcesDataIn, ForcesData)

            If thisData IsNot Nothing Then
                With thisData

                    'Use forceset manager's copyme for internal data to ensure all state
                    'data is also completed
                    Me.LocalForceSetMgr.CopyMeFrom(.LocalForceSetMgr)
                End With
            End If

        End Sub

        Friend Overrides Function IsEquivalentTo(ByVal ForcesDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean

            Dim thisData = TryCast(ForcesDataIn, ForcesData)

            If thisData IsNot Nothing Then

                'Ignoring subsections for now.
                If Not Me.LocalForceSetMgr.IsEquivalentTo(thisData.LocalForceSetMgr) Then
                    Return False
                End If
            Else
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' Only a change in the number of force sets is listed. With equal counts, changes inside
        ''' sets produce no line even when IsEquivalentTo returns False.
        ''' </summary>
        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal ForcesDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As StringBuilder

            Dim ThisSB As New System.Text.StringBuilder

            Dim thisData = TryCast(ForcesDataIn, ForcesData)

            If thisData IsNot Nothing Then
                With thisData
                    If Me.LocalForceSetMgr.NumberofForceSets <> .LocalForceSetMgr.NumberofForceSets Then
                        ThisSB.AppendLine(GetDifferenceStringForInput("Number of Force Sets", .LocalForceSetMgr.NumberofForceSets, Me.LocalForceSetMgr.NumberofForceSets))
                    End If


                    'Do not compare force set descriptors for now

                End With

            End If

            If ThisSB.Length > 0 Then
                ThisSB.Insert(0, vbNewLine)
            End If

            Return ThisSB

        End Function

        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

            'Transfer data to global variables etc
            ForceSetManager.CopyMeFrom(LocalForceSetMgr)

        End Sub

        ''' <summary>
        ''' Never returns Defined: it is Undefined when the problem check flags anything, otherwise
        ''' OptionalDefault. The check runs on the local copy, so it judges unsaved edits, and
        ''' SubSection is ignored.
        ''' </summary>
        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

            Dim ProblemsFound As Boolean = False

            LocalForceSetMgr.CheckForceSetsForProblems(ProblemsFound, True, True, True)

            If ProblemsFound Then
                Return CodeBase.AnalysisSetup.Status.Undefined
            End If

            Return CodeBase.AnalysisSetup.Status.OptionalDefault

        End Function

        ''' <summary>
        ''' Discards local edits by reloading from the shared manager.
        ''' </summary>
        Friend Sub SyncInternalData()

            LocalForceSetMgr.CopyMeFrom(ForceSetManager)

        End Sub

#End Region

    End Class

End Namespace

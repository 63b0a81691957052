' Represents the goal seek part of the analysis setup as a DataSection that holds no values of its
' own. Copying, transferring and building the differences list do nothing beyond checking the
' other section's type, and equivalence depends only on that type check. Status is the one method
' with logic: for the whole group it folds the status of each subsection that applies to the
' running application into a single result.
#Region "Imports"

Imports System.Text

#End Region

Namespace AnalysisSetup

    Friend Class GoalSeekData
        Inherits DataSection

#Region "Constructors"

        Public Sub New()

        End Sub

#End Region

#Region "Methods"

        Friend Overrides Sub CopyMeFrom(ByVal GoalSeekDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

            Dim thisData = TryCast(GoalSeekDataIn, GoalSeekData)

            If thisData IsNot Nothing Then
                With thisData
                End With
            End If

        End Sub

        ''' <summary>
        ''' Any two GoalSeekData instances count as equivalent; only Nothing or a section of another
        ''' type gives False.
        ''' </summary>
        Friend Overrides Function IsEquivalentTo(ByVal GoalSeekDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean

            Dim thisData As GoalSeekData = TryCast(GoalSeekDataIn, GoalSeekData)

            If thisData IsNot Nothing Then

            Else
                Return False
            End If

            Return True

        End Function

        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal GoalSeekDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As StringBuilder

            Dim ThisSB As New System.Text.StringBuilder

            Dim thisData = TryCast(GoalSeekDataIn, GoalSeekData)

            If thisData IsNot Nothing Then
                With thisData

                End With
            End If

            ' The leading newline is added only when some line was written, and no fields are
            ' compared here, so the builder always comes back empty.
            If ThisSB.Length > 0 Then
                ThisSB.Insert(0, vbNewLine)
            End If

            Return ThisSB

        End Function

        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)


        End Sub

        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

            Dim ThisStatus As Status

            Select Case SubSection

                Case Section.GSC_Variables
                    'Not yet implemented (2017-08-22)

                Case Section.GSC_Goals
                    'Not yet implemented (2017-08-22)

                Case Section.GSC_NumericalControls
                    ThisStatus = NumericalControlsStatus()

                ' Starts at OptionalDefault and drops to Undefined once one applicable subsection
                ' reports anything other than Defined, OptionalDefault or OptionalUserDefined; the
                ' group result never becomes Defined.
                Case Section.ALL_SECTIONS_IN_GROUP
                    Dim OverallStatus As Status = CodeBase.AnalysisSetup.Status.OptionalDefault

                    ' The loop visits every Section value from GSC_Variables through
                    ' GSC_NumericalControls, including any declared numerically between them; each
                    ' call to Me.Status passes one subsection, so the recursion goes only one
                    ' level deep.
                    For GSCSection As Section = Section.GSC_Variables To Section.GSC_NumericalControls
                        If IsAnalysisSetupSectionValidForApp(GSCSection) Then
                            If (Me.Status(GSCSection) <> CodeBase.AnalysisSetup.Status.Defined) And
                                (Me.Status(GSCSection) <> CodeBase.AnalysisSetup.Status.OptionalDefault) And
                                (Me.Status(GSCSection) <> CodeBase.AnalysisSetup.Status.OptionalUserDefined) Then

                                OverallStatus = CodeBase.AnalysisSetup.Status.Undefined
                            End If
                        End If
                    Next

                    ThisStatus = OverallStatus
            End Select

            Return ThisStatus

        End Function

        Private Function NumericalControlsStatus() As Status

            Dim ThisStatus As Status

            Return ThisStatus

        End Function

        Friend Function GSCUndefinedText(ByVal Section As Section) As String

            Dim ThisString = String.Empty

            Return ThisString

        End Function

#End Region

    End Class

End Namespace

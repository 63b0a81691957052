Namespace AnalysisSetup

    ''' <summary>
    ''' The Cost Settings group. Its settings are kept and edited with the model's cost databases,
    ''' not in the Analysis Setup window, so the group holds no working copy: there is nothing to
    ''' copy, compare or transfer, and it is always optional with its defaults.
    ''' </summary>
    Friend Class CostData
        Inherits DataSection

        Friend Overrides Sub CopyMeFrom(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        End Sub

        Friend Overrides Function IsEquivalentTo(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
            Return True
        End Function

        Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal DataSection As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Text.StringBuilder
            Return New Text.StringBuilder
        End Function

        Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        End Sub

        Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status
            Return Status.OptionalDefault
        End Function

    End Class

End Namespace

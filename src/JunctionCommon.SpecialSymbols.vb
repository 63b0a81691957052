' Returns True only when JctIndex is positive and the junction has a positive SpecialCondition, is
' a GSC goal or variable under use access, or has transient data in a transient analysis.
Option Strict On

Partial Friend Class JunctionCommon
	Public Function SpecialSymbolsExist() As Boolean

		SpecialSymbolsExist = False
		If JctIndex > 0 Then
			If SpecialCondition > 0 Then
				SpecialSymbolsExist = True
			ElseIf IsGSCGoal And FORMMDI.gscAccess = GlobalDeclarations.gscAccessEnum.gscAccessUse Then
				SpecialSymbolsExist = True
			ElseIf IsGSCVariable And FORMMDI.gscAccess = GlobalDeclarations.gscAccessEnum.gscAccessUse Then
				SpecialSymbolsExist = True
			ElseIf TransientDataExists() And (FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH) Then
				SpecialSymbolsExist = True
			End If
		End If

	End Function
End Class

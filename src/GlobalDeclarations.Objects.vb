Partial Module GlobalDeclarations

#Region "Model objects"
    'Pipes and junctions of the model, indexed 1 to MaxPipeIndex / MaxJctIndex
    Friend PipeObj() As Pipe_Cls
    Friend JctObj() As JunctionCommon
    'Junctions of one type, indexed by their JctTypeIndex
    Friend JctAirValve(), JctAreaChange(), JctBranch(), JctCheckValve(), JctControlValve(), JctDeadEnd(), JctElbow(),
        JctFlowKnown(), JctGasAccumulator(), JctGenComp(), JctLiquidAccumulator(), JctOrifice(), JctPressureKnown(), JctPump(),
        JctReliefValve(), JctScreen(), JctSpray(), JctSurgeTank(), JctTank(), JctTeeWye(), JctThreeWayValve(), JctTurbine(),
        JctValve(), JctVenturi(), JctVolBal(), JctWeir() As JunctionCommon
    'A junction holding every junction type's data, for type defaults and lists
    Friend AllJctTypeObj As JunctionCommon
    Friend TransOutFile As New TransientOutputFile
    'Search paths of the program's files, indexed 0 to 18
    Friend PathObj(18) As FilePathObj
    Friend StoredWarnings() As StoredWarning
    'Checkpoint the transient run continues from
    Friend Checkpoint As Global.CodeBase.Checkpoint
#End Region

#Region "Managers"
    Friend LanguageObj As Language
    Friend MessageManager As New MessageMgr
    Friend UndoRedoManager As New UndoRedoMgr
    Friend ExcelExportMgr As New ExcelExportManager
    Friend AutoSaveObj As New AutoSave
#End Region

#Region "Windows"
    'The toolbars and menus are on the main window
    Friend FORMMenus As MDIMain
    Friend FORMWorkspace As Workspace_Form
    Friend FORMInput As ModelData_Form
    Friend FORMOutput As Output_Form
    Friend FORMGraph As Graph_UC
    Friend FORMGraphData As GraphData_Form
    Friend FORMVisual As VisualReport_Form
    Friend FORMSolutionProgress As SolutionProgress_Form
    Friend FormGlobalMesssage As Cancel_Form
    Friend FormCancelGlobal As Cancel_Form
#End Region

    'True when any pipe or junction is set for automated sizing (a sizing level above cost
    'report only)
    Friend Function IsAutomatedSizingUsedAny() As Boolean
        For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).OptimizeFlag > optlevelEnum.optlevelCostReportOnly Then Return True
        Next
        For JctIndex As Integer = 1 To MaxJctIndex
            If JctObj(JctIndex).JctOptimizationLevel > optlevelEnum.optlevelCostReportOnly Then Return True
        Next
        Return False
    End Function

    'A warning found while solving, shown with the output once the run ends
    Friend Structure StoredWarning
        Friend WarningLevel As Output_Mod.warninglevelEnum
        Friend LangGroup As LangGroupEnum
        Friend MsgString As String
        Friend ObjType As ComponentData.objtypesEnum
        Friend ObjIndex As Integer
    End Structure

    'Pump station (pump with the piping between its inlet and outlet junctions) used for the
    'corrected pump curves
    Friend Class PumpStationClass
        Friend PumpJctIndex, GroupIndex, InletJctIndex, OutletJctIndex, NumFlowPoints As Integer
        Friend FlowPoint(), PipingdH(), dEGL(), PumpdH(), SystemdH() As Single
        Friend PumpStationPipingdP As RawDataSet
    End Class

End Module

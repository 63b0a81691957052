Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports Microsoft.VisualBasic.CompilerServices

Partial Module SolveMod

    '  dictionary is keyed on JctIndex and contains the time step of the first overflow

    ''' <summary>
    ''' Returns a multiplier of 1 or more for a fitting loss K. JctIndex -1 selects the pipe record,
    ''' any other value the junction record. Every exit path writes the correction value and the
    ''' applied flag to that record, and every early exit stores and returns 1.
    ''' </summary>
    Friend Function GetKCorrectForNonnewtonian(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef LossModel As Integer, Optional ByRef TimeStep As Integer = -1, Optional ByVal LocalMdot As Single = -1.2201901E+20F, Optional ByVal ForceNewtonian As Boolean = False) As Single
        ' ------------------------------------------------------------------
        '     purpose -- to compute loss coefficient correction for
        '                nonnewtonian viscosity using the method
        '                suggested by Hooper.
        '                if JctIndex > 0 then use the jct else use the pipe
        ' ------------------------------------------------------------------
        'UPGRADE_NOTE: Object pf may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'


        '   pipe or jct index

        '   pipe model number

        Dim pf As Pipe_Cls

        Dim apf As Pipe_Cls

        Dim jf As JunctionCommon

        Dim ajf As JunctionCommon

        Dim PumpDP, Area_Renamed, Mdot, Visc, fATKF, Re_ATKF As Double
        Dim PipesInLeg() As Integer
        Dim PumpDirn, LegIndex, ilp As Integer
        Dim Re, kOrig, kCorrect, dF_res, Dens As Single
        Dim PipeFlowCol As Integer
        Dim IncludeREFactor As Boolean = False

        ' only modify k values if using viscosity for Nonnewtonian
        If JctIndex > 0 Then
            ' Junction types whose bit is off in KCorrectForNonnewtonianJctsUsed get no
            ' correction.
            If GetBit(JctObj(JctIndex).JctType, SystemData.KCorrectForNonnewtonianJctsUsed) = 0 Then
                If JctIndex = -1 Then
                    PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue = 1
                    PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                Else
                    JctObj(JctIndex).LaminarOrNonNewtonianCorrectionValue = 1
                    JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                End If
                GetKCorrectForNonnewtonian = 1
                Exit Function
            End If
        End If

        If ForceNewtonian Then
            If JctIndex = -1 Then
                PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue = 1
                PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
            Else
                JctObj(JctIndex).LaminarOrNonNewtonianCorrectionValue = 1
                JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
            End If
            Return 1
        End If

        ' use the user selected fittings model
        Select Case LossModel
            ' fittings only
            Case -1  ' ModifiedTEE, not used anywhere
                If GetBit(1, SystemData.KCorrectForNonnewtonian) Then
                    IncludeREFactor = True
                End If
            Case 0, 7 ' CRANE or Fathom fittings
                If GetBit(3, SystemData.KCorrectForNonnewtonian) Then
                    IncludeREFactor = True
                End If
            Case 1, 2, 13 ' crane 1 phase K model, ModifiedTEEJct
                If GetBit(2, SystemData.KCorrectForNonnewtonian) Then
                    IncludeREFactor = True
                End If
            Case 3, 5, 8 ' CAMBRIDGE, Darby3K, or Fathom3K
                If GetBit(4, SystemData.KCorrectForNonnewtonian) Then
                    IncludeREFactor = True
                End If
        End Select

        ' Loss models not matched by the Select leave IncludeREFactor False and go to the final
        ' branch, which returns 1.
        If IncludeREFactor Then
            ' get average flow for modeled time
            If LocalMdot > -1.0E+20 Then
                ' The LocalMdot default sits below -1.0E+20, so any real flow the caller passes is
                ' taken as is.
                Mdot = LocalMdot
            Else
                ' must get the average flow if not on a transient with data saved
                If TimeStep < 0 Then
                    ' A TimeStep below 0 means no saved step, so the current flow of the pipe's
                    ' leg is used. PipeInWhichLeg can be signed, hence Abs.
                    LegIndex = Abs(PipeObj(PipeIndex).PipeInWhichLeg)
                    Mdot = SolverLegObj(LegIndex).FlowLeg
                Else
                    ' The array is sized so that index PipeIndex exists for the single value read
                    ' back.
                    Dim v(PipeIndex) As Double
                    GetPipeOutputVars(v, 4, "", PipeIndex, False, False, TimeStep, False)
                    Mdot = v(PipeIndex)
                End If
            End If

            If SystemData.KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                Re = Re_Fathom(PipeIndex, Mdot, True)
                ' Above the turbulent transition there is no correction unless ATKF is also used
                ' in turbulent flow. At or below the laminar transition, or with ATKF in turbulent
                ' flow, the full weight of 1 applies.
                If Re > SystemData.ReTransTurb And Not SystemData.UseATKFInTurbulent Then
                    If JctIndex = -1 Then
                        PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue = 1
                        PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                    Else
                        JctObj(JctIndex).LaminarOrNonNewtonianCorrectionValue = 1
                        JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                    End If
                    Return 1
                ElseIf Re <= SystemData.ReTransLam Then
                    dF_res = 1.0F
                ElseIf SystemData.UseATKFInTurbulent Then
                    dF_res = 1.0F
                Else
                    ' This is a linear weight between the two transition numbers. For example,
                    ' ReTransLam 2000, ReTransTurb 4000 and Re 3000 give dF_res 0.5. It falls
                    ' toward 0 as Re nears the turbulent limit.
                    dF_res = (SystemData.ReTransTurb - Re) / (SystemData.ReTransTurb - SystemData.ReTransLam)
                End If
            Else
                ' Methods other than ATKF always use the full, unblended ratio.
                dF_res = 1.0
            End If

            ' find original k value
            kOrig = f_factor(PipeIndex, Mdot, -1, False, -1, True, -1)

            ' If the method matches neither case, kCorrect stays 0 and the guard below returns 1.
            Select Case SystemData.KCorrectForNonnewtonianMethod
                Case kcorrectTypeEnum.kcorrectPipeFriction
                    ' calculate ratio of f/f2 where f2 is corrected for reynolds
                    kCorrect = f_factor(PipeIndex, Mdot, -1, True, -1, True, -1)

                Case kcorrectTypeEnum.kcorrectATKF
                    ' calculate ratio of f/fatkf where fatkf is turbulent for halleys method -- so if laminar blend between laminar and turbulent
                    ' from the transition reynolds number to the turbulent reynolds number.
                    pf = PipeObj(PipeIndex)
                    'UPGRADE_WARNING: Couldn't resolve default property of object pf.rho. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If pf.rho > 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object pf.rho. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        Dens = pf.rho
                    Else
                        Dens = 62.375F
                    End If
                    'UPGRADE_WARNING: Couldn't resolve default property of object pf.get_Area(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object pf.get_IDFeet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Re_ATKF = (10 ^ 8) * (pf.Area(diaChangeEnum.diaSolverReduced) * PipeViscosity(PipeIndex)) / pf.IDFeet(diaChangeEnum.diaSolverReduced)
                    pf = Nothing

                    ' Both branches evaluate f_factor at the same Re_ATKF and differ only in
                    ' roughness. The original method passes -1. The other passes the user
                    ' roughness, or 0.00015 when UserATKFRoughnessFeet is not positive.
                    Select Case SystemData.ATKFMethod
                        Case ATKFMethodEnum.atkfOriginal
                            ' from original spreadsheet use a generic roughness
                            kCorrect = f_factor(PipeIndex, Re_ATKF, -1, True, 100000000.0, False, -1)

                        Case Else
                            ' use roughness friction factor for highest Re and Re = 0
                            If UserATKFRoughnessFeet > 0 Then
                                kCorrect = f_factor(PipeIndex, Re_ATKF, -1, True, 100000000.0, False, UserATKFRoughnessFeet)
                            Else
                                kCorrect = f_factor(PipeIndex, Re_ATKF, -1, True, 100000000.0, False, 0.00015F)
                            End If
                    End Select

            End Select

            ' some error calculating -- return 1
            If kCorrect <= 0 Or kOrig <= 0 Then
                If JctIndex = -1 Then
                    PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue = 1
                    PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                Else
                    JctObj(JctIndex).LaminarOrNonNewtonianCorrectionValue = 1
                    JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                End If
                Return 1
            End If

            '  blend turbulent and iterated laminar value for the Nonnewtonian corrected turbulent value
            If dF_res >= 1 Then
                GetKCorrectForNonnewtonian = kOrig / kCorrect
            Else
                ' This blends the raw and reference factors by dF_res before taking the ratio. For
                ' example, kCorrect 0.02, kOrig 0.06 and dF_res 0.5 give a blend of 0.04 and a
                ' correction of 2. With dF_res 0 the blend equals kCorrect and the correction is
                ' 1.
                kOrig = (kCorrect * (1 - dF_res)) + (kOrig * dF_res)
                GetKCorrectForNonnewtonian = kOrig / kCorrect
            End If

            ' don't allow correction < 1
            If GetKCorrectForNonnewtonian < 1 Then
                ' The correction is clamped so that it never lowers K.
                GetKCorrectForNonnewtonian = 1
            End If

            If JctIndex = -1 Then
                PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue = GetKCorrectForNonnewtonian
            Else
                JctObj(JctIndex).LaminarOrNonNewtonianCorrectionValue = GetKCorrectForNonnewtonian
            End If

            If SystemData.KCorrectForNonnewtonianApplied Then
                If JctIndex = -1 Then
                    PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = True
                Else
                    JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = True
                End If

            Else
                If JctIndex = -1 Then
                    PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                Else
                    JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = False
                End If
                ' The computed correction stays in LaminarOrNonNewtonianCorrectionValue, but when
                ' KCorrectForNonnewtonianApplied is off the caller receives 1.
                Return 1
            End If

        Else
            If JctIndex = -1 Then
                PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionValue = 1
                PipeObj(PipeIndex).LaminarOrNonNewtonianCorrectionWasApplied = False

            Else
                JctObj(JctIndex).LaminarOrNonNewtonianCorrectionValue = 1
                JctObj(JctIndex).LaminarOrNonNewtonianCorrectionWasApplied = False

            End If
            Return 1
        End If

    End Function
    ''' <summary>
    ''' Returns AddLossK plus AddLoss3K, both scaled by DesignFactorLosses. Only the AddLossK part
    ''' is multiplied by the non-Newtonian correction.
    ''' </summary>
    Friend Function GetPipeKFactor(ByRef PipeIndex As Integer, Optional ByVal LocalMdot As Single = -1.2201901E+20F) As Single
        ' returns the sum of the additional loss k in the fittings input and the 3K additional loss in the pipe

        '   pipe number
        Dim ilp As Integer
        Dim MDOT, KScreen, KCorrect As Single
        Dim KVal As Single = 0
        Dim K2Val As Single = 0
        With PipeObj(PipeIndex)
            ' add pipe values due to fitting an Other additional loss
            KVal = .AddLossK(True) * .DesignFactorLosses

            ' fix ASGRD-5924, the add loss 3k should not have the K correction
            ' add other value due to addition loss 3k
            K2Val = .AddLoss3K() * .DesignFactorLosses
        End With

        ' The correction is computed only when there is a positive fitting K to scale.
        If KVal > 0 Then
            ' get applied flow
            If LocalMdot > -1.0E+20 Then
                MDOT = LocalMdot
            Else
                ilp = Abs(PipeObj(PipeIndex).PipeInWhichLeg)
                MDOT = SolverLegObj(ilp).FlowLeg
            End If

            'use previous kcorrect  if not modeling heat transfer and flow same as last iteration
            If PipeObj(PipeIndex).PreviousKCorrection >= 0 AndAlso
                    MDOT = PipeObj(PipeIndex).PreviousFlow AndAlso
                    Not IsHeatTransferModeled() Then
                ' The cached correction is reused only when it is non-negative, the flow matches
                ' the last call exactly, and heat transfer is not modeled.
                KVal = KVal * PipeObj(PipeIndex).PreviousKCorrection
            Else
                ' JctIndex -1 makes the pipe record the one written. LossModel -1 selects the bit
                ' 1 test in GetKCorrectForNonnewtonian.
                PipeObj(PipeIndex).PreviousKCorrection = GetKCorrectForNonnewtonian(-1,
                                PipeIndex, -1, -1, MDOT)
                KVal *= PipeObj(PipeIndex).PreviousKCorrection
            End If

            ' The flow is stored so the next call can test whether the cache still applies.
            PipeObj(PipeIndex).PreviousFlow = MDOT
        End If

        Return KVal + K2Val
    End Function

    ''' <summary>
    ''' True only when RJct returns 0 for every pipe at the junction. A junction with no pipes
    ''' returns True.
    ''' </summary>
    Friend Function AllZeroK(ByRef JctIndex As Integer, Optional TimeStep As Integer = -1, Optional UseOutputFile As Boolean = False) As Boolean
        Dim PipeIndex As Integer
        Dim MDOT As Double
        Dim PipeNum As Integer
        Dim AllOutVals(MaxPipeIndex) As Double
        ' load values from the output file
        If UseOutputFile Then
            ' Output-file flows are loaded once for all pipes rather than per pipe.
            GetPipeOutputVars(AllOutVals, 4, "", 0, False, False, TimeStep, UseOutputFile)
        End If

        With JctObj(JctIndex)
            For PipeNum = 1 To .NumberOfPipes
                PipeIndex = .PipeIndex(PipeNum)
                If UseOutputFile Then
                    MDOT = AllOutVals(PipeIndex)
                Else
                    MDOT = PipeObj(PipeIndex).OutputFlowPipe
                End If
                If RJct(JctIndex, PipeIndex, MDOT, 0, -1, 0, False, False) <> 0 Then Return False
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Starts from the closed-by tag of the leg's first pipe. It appends each J- or P-delimited
    ''' piece from the first pipes of other legs at the junction when that piece is not already in
    ''' the string. Changed is set to -1 when anything is appended and is never reset here.
    ''' </summary>
    Private Sub BuildClosedByTags(ByRef JctIndex As Integer, ByRef LegIndex As Integer, ByRef ClosedByTag As String, ByRef Changed As Integer)
        Dim p As Integer
        Dim u As Integer
        Dim u1 As Integer
        Dim p1 As Integer
        Dim tag As String
        Dim SubTag As String
        Dim pipe2 As Integer
        Dim leg2 As Integer
        Dim i As Integer
        Dim closedLeg() As Boolean

        ' Marks legs already merged, so a leg reached through several junction pipes is read once.
        ReDim closedLeg(NumSolverLegObjs)
        p = SolverLegObj(LegIndex).PipeIndex(1)
        ClosedByTag = PipeObj(p).PipeClosedBy

        ' see if other closed pipes close off this leg
        For i = 1 To JctObj(JctIndex).NumberOfPipes
            pipe2 = GetNthPipeIndex(JctIndex, i, False)
            ' Non-positive indices from GetNthPipeIndex are skipped.
            If pipe2 > 0 Then
                leg2 = Abs(PipeObj(pipe2).PipeInWhichLeg)
                If leg2 <> LegIndex And Not closedLeg(leg2) Then
                    p = SolverLegObj(leg2).PipeIndex(1)
                    tag = PipeObj(p).PipeClosedBy
                    closedLeg(leg2) = True

                    While Not String.IsNullOrEmpty(tag)
                        ' The search starts at position 1 so the leading letter is not a split
                        ' point. For example, "J3P7" yields "J3" and then "P7".
                        u = tag.IndexOf("J", 1)
                        p1 = tag.IndexOf("P", 1)
                        If u = -1 Then
                            u1 = p1
                        ElseIf p1 = -1 Then
                            u1 = u
                        ElseIf u < p1 Then
                            u1 = u
                        Else
                            u1 = p1
                        End If
                        If u1 = -1 Then
                            SubTag = tag
                            tag = ""
                        Else
                            SubTag = tag.Substring(0, u1)
                            tag = tag.Substring(u1)
                        End If
                        ' The containment test looks for the whole piece in the accumulated
                        ' string.
                        If Not TagPieceFound(ClosedByTag, SubTag) Then
                            ClosedByTag = System.String.Concat(ClosedByTag, SubTag)
                            Changed = -1
                        End If
                    End While
                End If
            End If
        Next
    End Sub
    Private Function TagPieceFound(ByVal AllTags As String, ByVal Piece As String) As Boolean
        Dim pos As Integer = AllTags.IndexOf(Piece)
        While pos <> -1
            Dim after As Integer = pos + Piece.Length
            If after >= AllTags.Length OrElse AllTags(after) = "J"c OrElse AllTags(after) = "P"c Then Return True
            pos = AllTags.IndexOf(Piece, pos + 1)
        End While
        Return False
    End Function

    Private Function CalcTRef(ByRef jct As Integer) As Single
        Dim tref_Renamed As Single

        Return tref_Renamed
    End Function

    ''' <summary>
    ''' Three passes: pipes with fitting losses, ordinary junctions, and laterally attached
    ''' junctions. Each gets one reverse-flow message per component.
    ''' </summary>
    Private Sub ChkForwardFlow()
        Dim AllOutVals() As Double
        Dim ct As FittingLossItem.addlossCatEnum
        Dim k As Integer
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim LocalMdot As Single
        Dim AddLossK As Single
        Dim PipeOutNum As Integer
        Dim FirstOne As Boolean = True
        Dim NegFlow As Double
        Dim PipeNum As Integer
        Dim ParseStatus As Integer

        For PipeNum = 1 To MaxPipeIndex
            PipeIndex = PipeIndexFromRow(PipeNum)

            With PipeObj(PipeIndex)
                ' if no losses then go to the next pipe
                If EmptyString(.PipeLossString) Then Continue For

                Dim Str As String = .PipeLossString
                Dim BegSearch As Integer = 1
                Do

                    AddLossMgr.ParseLossString(BegSearch, Str, ct, k, PipeOutNum, LocalMdot, AddLossK, ParseStatus)
                    ' Entries with k of 800 or k not positive are not checked for reverse flow.
                    If k > 0 And k <> 800 Then
                        If FirstOne Then
                            ' Flows for all pipes are fetched once, at the first qualifying entry,
                            ' and reused for every later pipe.
                            ReDim AllOutVals(MaxPipeIndex)
                            GetPipeOutputVars(AllOutVals, 4, "lbm/sec", 0, False, True, -1, False)
                            NegFlow = AllOutVals(PipeIndex)
                            FirstOne = False
                        End If
                        NegFlow = AllOutVals(PipeIndex)
                        ' Negative values at or below GetSpecialOutputFlags(0, True) are not
                        ' reported.
                        If NegFlow < 0 And NegFlow > GetSpecialOutputFlags(0, True) Then
                            Dim AlreadyAdded As Boolean = False
                            Dim MessageData As New List(Of String)
                            'UPGRADE_WARNING: Couldn't resolve default property of object PipeObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            MessageData.Add(PipeObj(PipeIndex).NumberAndName(False, 1, False))
                            'UPGRADE_WARNING: Couldn't resolve default property of object PipeObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeNegFlow, MessageData, PipeObj(PipeIndex).Number, AlreadyAdded)
                            ' One message per pipe is enough, so parsing of this loss string stops
                            ' here.
                            Exit Do
                        End If
                    End If
                Loop Until k < 0
            End With
        Next

        FirstOne = True
        For JctNum As Integer = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctNum)
            Select Case JctObj(JctIndex).JctType
                ' These junction types are skipped here. Laterally attached junctions are checked
                ' in the third pass.
                Case 1, JctType.Tank, 4, 7, JctType.LateralAttached, 17, 22 To 27
                    Continue For
            End Select
            ' Junctions of the PDCV type that JctIsPDCV rejects are not checked.
            If Not (JctObj(JctIndex).JctType = JctType.PDCV And Not JctIsPDCV(JctIndex)) Then
                If FirstOne Then
                    ReDim AllOutVals(MaxJctIndex)
                    ' Junction output column 29 is fetched once for all junctions.
                    GetJctOutputVars(AllOutVals, 29, "", 0, False, -1, False, 3, True)
                    NegFlow = AllOutVals(JctIndex)
                    FirstOne = False
                End If
                NegFlow = AllOutVals(JctIndex)
                If NegFlow < 0 And NegFlow > GetSpecialOutputFlags(0, True) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object JctObj().Number. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Dim AlreadyAdded As Boolean = False
                    Dim MessageData As New List(Of String)
                    'UPGRADE_WARNING: Couldn't resolve default property of object JctObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                    'UPGRADE_WARNING: Couldn't resolve default property of object JctObj().Number. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctNegFlow, MessageData, JctObj(JctIndex).Number, AlreadyAdded)
                End If
            End If
        Next

        FirstOne = True
        For JctNum As Integer = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctNum)
            Select Case JctObj(JctIndex).JctType
                Case JctType.LateralAttached
                Case Else
                    Continue For
            End Select
            If FirstOne Then
                ReDim AllOutVals(MaxJctIndex)
                ' The third pass reads column 27 and reports any negative value, with no
                ' special-flag bound.
                GetJctOutputVars(AllOutVals, 27, "", 0, False, -1, False, 3, True)
                NegFlow = AllOutVals(JctIndex)
                FirstOne = False
            End If
            NegFlow = AllOutVals(JctIndex)
            If NegFlow < 0 Then
                Dim AlreadyAdded As Boolean = False
                Dim MessageData As New List(Of String)
                'UPGRADE_WARNING: Couldn't resolve default property of object JctObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                'UPGRADE_WARNING: Couldn't resolve default property of object JctObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MessageManager.addMessage(MessageMgr.messageTypeEnum.JctNegFlow, MessageData, JctObj(JctIndex).Number, AlreadyAdded)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports, per tank shown in output, the first saved time step at which the level falls below
    ''' the tank bottom. It then reports every tank in TankOverflowDict at its recorded first
    ''' overflow step.
    ''' </summary>
    Private Sub ChkTankDrainedOrOverflowingXTS()
        Dim JctIndex As Integer
        Dim DrainedSpawned As Boolean
        Dim OverflowSpawned As Boolean
        Dim DrainedTime As Single
        Dim ValStr As String
        Dim pipes(1) As Integer
        Dim OutVars() As Double
        Dim tvpn As Single
        Dim xx As Integer
        Dim StartTime As Integer
        Dim IsOverflow As Boolean
        Dim OverflowTime As Integer
        Dim OverflowLevel As Double

        Dim TimeInc As Integer
        For JctNum As Integer = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctNum)

            ' Reset per tank so each tank gets at most one drained message.
            DrainedSpawned = False ' to make sure that only one spawn per soln
            OverflowSpawned = False

            With JctObj(JctIndex)
                ' just check the tanks that are being shown in the output file
                If .JctType = JctType.Tank AndAlso .ShowInOutput <> 0 Then
                    pipes(1) = JctIndex

                    ' first check for negative water level
                    StartTime = TransientControl.TotalTimeSteps
                    TimeInc = TransientControl.Frequency
                    ' Steps run from 0 through TotalTimeSteps in increments of Frequency, so only
                    ' saved steps are read.
                    For xx = 0 To StartTime Step TimeInc
                        ReDim OutVars(1)
                        GetTankSumOutputVars(1, pipes, OutVars, 4, "", 1, False, xx, False)
                        ' Cylinder tanks are excluded. The scan stops at the first step below the
                        ' bottom elevation.
                        If Not DrainedSpawned AndAlso
                                (.JTank.TankType <> TankTypeEnum.TANKTYPE_CYLINDER AndAlso
                                OutVars(1) < .JTank.BottomTankElevationFt) Then
                            DrainedSpawned = True
                            DrainedTime = xx
                            Exit For
                        End If
                    Next

                    If DrainedSpawned Then
                        Dim MessageData As New List(Of String)
                        MessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True))

                        ValStr = FORMOutput.CurrentTimeText(DrainedTime, False)
                        MessageData.Add(ValStr & If(IsNumeric(OutputData.TimeFormat), "", " " & GetCustomDisplayUnit(OutputData.TimeFormat)))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.TankDrained, MessageData, JctObj(JctIndex).Number, False)
                    End If

                End If
            End With
        Next

        'check if any tanks are overflowing
        For Each JctIndex In TankOverflowDict.Keys
            ' One overflow message per dictionary key, at the step stored for that key.
            Dim MessageData As New List(Of String)
            MessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True))

            Dim TimeStepTagged As Integer = TankOverflowDict.Item(JctIndex)
            MessageData.Add(FORMOutput.CurrentTimeText(TimeStepTagged, False) & If(IsNumeric(OutputData.TimeFormat), "", " " & GetCustomDisplayUnit(OutputData.TimeFormat)))
            MessageManager.addMessage(MessageMgr.messageTypeEnum.TankOverflow, MessageData, JctObj(JctIndex).Number, False)
        Next
    End Sub

    ''' <summary>
    ''' Runs only for steady analysis. For each tank shown in output, it warns about every pipe at
    ''' negative depth whose flow, oriented by the signed pipe index, is negative.
    ''' </summary>
    Private Sub ChkNegDepthInFlow()
        Dim AllOutVars() As Double
        Dim OutputFlow As Double
        Dim JctIndex As Integer
        Dim SpawnTankWF As Boolean
        Dim PipeIndex As Integer
        Dim b As Integer
        Dim i As Integer
        Dim SpawnTankWFMessage As Boolean = True
        Dim Pipes(1) As Integer

        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then Exit Sub
        SpawnTankWF = False
        For JctNum As Integer = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctNum)
            With JctObj(JctIndex)
                ' don't delete this if unless you really look out spawnTankWFMessage
                If .JctType <> JctType.Tank Then Continue For
                If .ShowInOutput = 0 Then Continue For
                Pipes(1) = JctIndex
                For b = 1 To JctObj(JctIndex).NumberOfPipes
                    ' Reset per pipe so each connection is judged on its own.
                    SpawnTankWFMessage = True
                    PipeIndex = JctObj(JctIndex).PipeIndex(b)
                    If JctObj(JctIndex).JTank.PipeDepth(b) < 0 Then
                        ' The sign of PipeIndexSigned orients the pipe flow relative to the tank.
                        OutputFlow = PipeObj(PipeIndex).OutputFlowPipe * Sign(JctObj(JctIndex).PipeIndexSigned(b))
                        If OutputFlow < 0 Then SpawnTankWFMessage = False
                    End If

                    If Not SpawnTankWFMessage Then
                        Dim ttt As String
                        Dim LocationTextVal As String
                        Dim MessageData As New List(Of String)
                        Dim AlreadyAdded As Boolean = False
                        'UPGRADE_WARNING: Couldn't resolve default property of object JctObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        MessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object OutputData.TimeFormat and OutputData.TimeFormatIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If OutputData.TimeFormatIndex = 0 Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object OutputData.TimeFormat. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                ttt = ttt & " " & AddParen(LocationTextVal & " " & GetCustomDisplayUnit(PipesNS.unitsLegend.Time, OutputData.TimeFormat), False)
                                MessageData.Add(AddParen(LocationTextVal & " " & GetCustomDisplayUnit(PipesNS.unitsLegend.Time, OutputData.TimeFormat), False))
                            Else
                                ttt = ttt & " " & AddParen(LocationTextVal, False)
                                MessageData.Add(AddParen(LocationTextVal, False))
                            End If
                            AlreadyAdded = True
                        End If

                        'add message that tank has flow into system at a specific time
                        'UPGRADE_WARNING: Couldn't resolve default property of object JctObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.TankFlowIntoSystem, MessageData, JctObj(JctIndex).Number, AlreadyAdded)
                    End If
                Next
            End With
        Next
    End Sub
    Private Sub ChkPipeLen()
        Dim i As Integer
        Dim xwdelev As Single
        Dim pipelen As Single
        Dim SegSign As Single
        Dim Seg As Integer
        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                xwdelev = Abs(.PipeElevationFeet(1) - .PipeElevationFeet(2))
                ' There is a 0.1% tolerance. For example, a 100 ft pipe warns only when the
                ' elevation change exceeds 100.1 ft.
                If xwdelev > 1.001 * .LengthTotalFeet Then
                    Dim MessageData As New List(Of String)
                    'UPGRADE_WARNING: Couldn't resolve default property of object PipeObj(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MessageData.Add(PipeObj(i).NumberAndName(False, 1, True))
                    'UPGRADE_WARNING: Couldn't resolve default property of object JctObj().NumberAndName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MessageData.Add(JctObj(PipeObj(i).UpstreamJctIndex).NumberAndName(False, 1, False))
                    'UPGRADE_WARNING: Couldn't resolve default property of object JctObj().NumberAndName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MessageData.Add(JctObj(PipeObj(i).DownstreamJctIndex).NumberAndName(False, 1, False))
                    'UPGRADE_WARNING: Couldn't resolve default property of object PipeObj().Number. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeShortElevChange, MessageData, PipeObj(i).Number, False)
                End If
            End With
        Next

        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                ' Single-segment pipes are already covered by the whole-pipe check above.
                If .NumLengthSegments > 1 Then
                    For Seg = 1 To .NumLengthSegments
                        If Seg = 1 Then
                            ' The first segment is measured from the pipe's begin elevation, later
                            ' ones from the previous segment's end.
                            SegSign = .LengthSegmentEndElevFeet(Seg) - .BeginElevFeet
                        Else
                            SegSign = .LengthSegmentEndElevFeet(Seg) - .LengthSegmentEndElevFeet(Seg - 1)
                        End If
                        If Abs(SegSign) > 1.001 * .LengthSegmentLengthFeet(Seg) Then
                            Dim MessageData As New List(Of String)
                            MessageData.Add(.NumberAndName(False, 1, True))
                            ' The segment number goes into the message so the user can find the
                            ' segment.
                            MessageData.Add(ToSTR(Seg))
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeSegShortElevChange, MessageData, .Number, False)
                        End If
                    Next
                End If
            End With
        Next

    End Sub

End Module

#Region "Imports"
Imports VB = Microsoft.VisualBasic
#End Region

Partial Friend Class Pipe_Cls

#Region "Thermal Results"
    ''' <summary>
    ''' Returns the current temperature at a radial node of section nSec. InnerOuterFlag 0 forces
    ''' node 1 and 1 forces node NumberRadialThermalNodes - 1, so with 5 radial nodes the outer
    ''' surface reads node 4. Any other flag, including the default -1, uses the caller's iRadNode
    ''' unchanged.
    ''' </summary>
    Friend ReadOnly Property Thermal_TemperatureNew(ByVal iRadNode As Integer, ByVal nSec As Integer, Optional ByVal InnerOuterFlag As Integer = -1) As Double
        Get
            ' With HeatTransferModel 0 no thermal arrays are read, and the value from
            ' GetSpecialOutputFlags(3, False) is returned in place of a temperature.
            If HeatTransferModel <> 0 Then
                If InnerOuterFlag = 0 Then
                    iRadNode = 1
                ElseIf InnerOuterFlag = 1 Then
                    iRadNode = mvarThermal_NumberRadialThermalNodes - 1
                End If
                Return mvarThermal_TemperatureNew(iRadNode, nSec)
            Else
                Return Common_Mod.GetSpecialOutputFlags(3, False)
            End If
        End Get
    End Property

    Friend ReadOnly Property Thermal_NumberRadialThermalNodes() As Integer
        Get
            Return mvarThermal_NumberRadialThermalNodes
        End Get
    End Property

    ''' <summary>
    ''' Picks the minimum or maximum surface temperature recorded for section nSec. iRadNodeNOTUSED
    ''' is ignored. InnerOuterFlag 0 selects the inner-surface arrays and any other value the
    ''' outer-surface arrays. MinFlag selects the minimum, and any other MaxMinFlag the maximum.
    ''' </summary>
    Friend ReadOnly Property TemperatureRadialSurfSecMaxMin(ByVal iRadNodeNOTUSED As Integer, ByVal nSec As Integer, ByVal InnerOuterFlag As Integer, ByVal MaxMinFlag As GlobalDeclarations.MaxMinEnum) As Double
        Get
            If HeatTransferModel <> 0 Then
                If InnerOuterFlag = 0 Then
                    If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                        Return mvarTemperatureInnerSurfSecMin(nSec)
                    Else
                        Return mvarTemperatureInnerSurfSecMax(nSec)
                    End If
                ElseIf InnerOuterFlag = 1 Then
                    If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                        Return mvarTemperatureOuterSurfSecMin(nSec)
                    Else
                        Return mvarTemperatureOuterSurfSecMax(nSec)
                    End If
                Else
                    ' A flag other than 0 or 1 falls through to the outer-surface arrays, giving
                    ' the same result as flag 1.
                    If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                        Return mvarTemperatureOuterSurfSecMin(nSec)
                    Else
                        Return mvarTemperatureOuterSurfSecMax(nSec)
                    End If
                End If
            Else
                ' Like the other thermal getters, this returns the GetSpecialOutputFlags(3, False)
                ' value when no heat transfer model is active.
                Return Common_Mod.GetSpecialOutputFlags(3, False)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same selection rules as TemperatureRadialSurfSecMaxMin, but returns the time at which that
    ''' minimum or maximum occurred instead of the temperature.
    ''' </summary>
    Friend ReadOnly Property TemperatureRadialSurfSecMaxMinTime(ByVal iRadNodeNOTUSED As Integer, ByVal nSec As Integer, ByVal InnerOuterFlag As Integer, ByVal MaxMinFlag As GlobalDeclarations.MaxMinEnum) As Double
        Get
            If HeatTransferModel <> 0 Then
                If InnerOuterFlag = 0 Then
                    If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                        Return mvarTemperatureInnerSurfSecMinTime(nSec)
                    Else
                        Return mvarTemperatureInnerSurfSecMaxTime(nSec)
                    End If
                ElseIf InnerOuterFlag = 1 Then
                    If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                        Return mvarTemperatureOuterSurfSecMinTime(nSec)
                    Else
                        Return mvarTemperatureOuterSurfSecMaxTime(nSec)
                    End If
                Else
                    If MaxMinFlag = GlobalDeclarations.MaxMinEnum.MinFlag Then
                        Return mvarTemperatureOuterSurfSecMinTime(nSec)
                    Else
                        Return mvarTemperatureOuterSurfSecMaxTime(nSec)
                    End If
                End If
            Else
                Return Common_Mod.GetSpecialOutputFlags(3, False)
            End If
        End Get
    End Property
#End Region


    Friend ReadOnly Property GoPipe() As AFTView_Pipe
        Get
            Return mGoPipe
        End Get
    End Property


#Region "Node Coordinates"
    ''' <summary>
    ''' X coordinate of a point on the drawn pipe. The 1-based index maps to the stroke's 0-based
    ''' point list, so index 1 is the stroke's first point.
    ''' </summary>
    Public Property mvarX(ByVal index As Integer) As Single
        Get
            Try
                ' Any failure, such as a missing RealLink or an index past the last point, makes
                ' the getter return 0 instead of raising.
                Return CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(index - 1).X
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal value As Single)
            Try
                If value < 0 Then 'this is used to "hold" a point on the screen
                    value = 0
                End If
                ' The point is rebuilt from the new X and the current Y read through mvarY, so a
                ' failed Y read moves the point to Y = 0. Exceptions are swallowed and leave the
                ' point as it was.
                CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).SetPoint(index - 1, New System.Drawing.PointF(value, mvarY(index)))
            Catch ex As Exception
            End Try
        End Set
    End Property


    Public Property mvarY(ByVal index As Integer) As Single
        Get
            Try
                Return CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(index - 1).Y
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(value As Single)
            Try
                If value < 0 Then 'this is used to "hold" a point on the screen
                    value = 0
                End If
                ' Mirror of the mvarX setter: the current X is read back through mvarX and
                ' combined with the clamped Y.
                CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).SetPoint(index - 1, New System.Drawing.PointF(mvarX(index), value))
            Catch ex As Exception
            End Try
        End Set
    End Property


    Public Property mvarZ(ByVal index As Integer) As Single
        Get
            Return 0
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Locked is reported only from the Movable flag of mGoPipe. Setting it changes Movable and
    ''' Resizable on the pipe and its RealLink, but only Movable on the label, so a locked pipe's
    ''' label can still be resized.
    ''' </summary>
    Friend Property Locked As Boolean
        Get
            Return Not CType(mGoPipe, Northwoods.Go.GoObject).Movable
        End Get
        Set(ByVal Value As Boolean)
            CType(mGoPipe, Northwoods.Go.GoObject).Movable = Not Value
            mGoPipe.Resizable = Not Value

            CType(mGoPipe.RealLink, Northwoods.Go.GoObject).Movable = Not Value
            CType(mGoPipe.RealLink, Northwoods.Go.GoObject).Resizable = Not Value
            CType(mGoPipe.AFTLabel, Northwoods.Go.GoObject).Movable = Not Value
        End Set
    End Property

    Friend Property ModelStatus() As Integer
        Get
            Return mvarModelStatus
        End Get
        Set(ByVal Value As Integer)
            mvarModelStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Left edge of the pipe's label on the diagram. Read failures return 0 and write failures are
    ''' ignored.
    ''' </summary>
    Friend Property LabelX() As Single
            Get
                Try
                    Return CType(GoPipe.AFTLabel, Northwoods.Go.GoObject).Left
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(ByVal Value As Single)
                Try
                    CType(GoPipe.AFTLabel, Northwoods.Go.GoObject).Left = Value
                Catch ex As Exception
                End Try
            End Set
    End Property

    ''' <summary>
    ''' Unlike LabelX, there is no exception handling here, so a missing label raises to the caller.
    ''' </summary>
    Friend Property LabelY() As Single
        Get
            Return CType(GoPipe.AFTLabel, Northwoods.Go.GoObject).Top
        End Get
        Set(ByVal Value As Single)
            CType(GoPipe.AFTLabel, Northwoods.Go.GoObject).Top = Value
        End Set
    End Property

    Friend Property PipeColor() As System.Drawing.Color
        Get
            PipeColor = mvarPipeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mvarPipeColor = Value
        End Set
    End Property

    Friend Property PipeThickness() As Integer
        Get
            Return mvarPipeThickness
        End Get
        Set(ByVal Value As Integer)
            mvarPipeThickness = Value
        End Set
    End Property


#Region "Heat Trace Pipe Components/Pass Thermal Properties"
#End Region

#Region "Design Alerts"
    ''' <summary>
    ''' Reads and writes the array element directly with no bounds check, so an index outside the
    ''' array raises. The same holds for DesignAlertVersion.
    ''' </summary>
    Friend Property DesignAlertSetID(Index As Integer) As Integer
        Get
            Return mvarDesignAlertSetID(Index)
        End Get
        Set(value As Integer)
            mvarDesignAlertSetID(Index) = value
        End Set
    End Property

    Friend Property DesignAlertVersion(Index As Integer) As Integer
        Get
            Return mvarDesignAlertVersion(Index)
        End Get
        Set(value As Integer)
            mvarDesignAlertVersion(Index) = value
        End Set
    End Property
#End Region


    Friend Property LabelText() As String
        Get
            Return mGoPipe.AFTLabel.Text
        End Get
        Set(ByVal Value As String)
            mGoPipe.AFTLabel.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Computes the angle in degrees, sine and cosine of one length segment from the rise between
    ''' its end elevations and its stored length. The ByRef outputs are left untouched when the
    ''' segment number is outside 1..NumLengthSegments or either end junction index is 0.
    ''' </summary>
    Friend Sub GetPipeAngleValues(ByRef LengthSegNumber As Integer, ByRef LocalAngle As Single, ByRef LocalSine As Single, ByRef LocalCosine As Single)
        Dim LocalUpstreamElev As Single, LocalDownstreamElev As Single

        ' In EXE_Mode an error part way through, for example a bad JctObj index, skips to the next
        ' statement and can leave the outputs only partly set.
        If EXE_Mode Then On Error Resume Next

        If LengthSegNumber < 1 Or LengthSegNumber > mvarNumLengthSegments Then
            Exit Sub
        End If

        If UpstreamJctIndex = 0 Or DownstreamJctIndex = 0 Then
            Exit Sub
        End If

        ' Segment 1 starts at the upstream junction's elevation for this pipe and the last segment
        ' ends at the downstream junction's. Any other end comes from
        ' mvarLengthSegmentEndElevFeet. Segment 1 is tested first, so a one-segment pipe takes its
        ' downstream elevation from mvarLengthSegmentEndElevFeet(1).
        If LengthSegNumber = 1 Then
            LocalUpstreamElev = JctObj(UpstreamJctIndex).PipeElevationFeet(mvarNumber)
            LocalDownstreamElev = mvarLengthSegmentEndElevFeet(LengthSegNumber)
        ElseIf LengthSegNumber = mvarNumLengthSegments Then
            LocalUpstreamElev = mvarLengthSegmentEndElevFeet(LengthSegNumber - 1)
            LocalDownstreamElev = JctObj(DownstreamJctIndex).PipeElevationFeet(mvarNumber)
        Else
            LocalUpstreamElev = mvarLengthSegmentEndElevFeet(LengthSegNumber - 1)
            LocalDownstreamElev = mvarLengthSegmentEndElevFeet(LengthSegNumber)
        End If

        ' A rise larger than the segment length cannot form a triangle, so the result is clamped
        ' to straight up or down (±90°, sine ±1, cosine 0) rather than taking the square root of a
        ' negative number.
        If Math.Abs(LocalDownstreamElev - LocalUpstreamElev) > mvarLengthSegmentLengthFeet(LengthSegNumber) Then
            If LocalDownstreamElev > LocalUpstreamElev Then
                LocalSine = 1
                LocalCosine = 0
                LocalAngle = 90
            Else
                LocalSine = -1
                LocalCosine = 0
                LocalAngle = -90
            End If
        Else
            ' For example, a length of 10 and a rise of 5 gives sine 0.5, cosine sqrt(100 - 25) /
            ' 10 ≈ 0.866, and Atan(0.5 / 0.866) ≈ 30°.
            LocalSine = (LocalDownstreamElev - LocalUpstreamElev) / mvarLengthSegmentLengthFeet(LengthSegNumber)
            LocalCosine = CSng(CommonNumbers.Sqrt(mvarLengthSegmentLengthFeet(LengthSegNumber) ^ 2 - (LocalDownstreamElev - LocalUpstreamElev) ^ 2) / mvarLengthSegmentLengthFeet(LengthSegNumber))
            If LocalCosine <> 0 Then
                LocalAngle = CSng(Math.Atan(LocalSine / LocalCosine) * 180 / 3.1415927)
            Else
                ' The cosine reaches zero only when the rise equals the length exactly. In that
                ' case the angle is set to ±90 from the sign of the rise, avoiding a division by
                ' zero.
                LocalAngle = 90 * Math.Sign(LocalDownstreamElev - LocalUpstreamElev)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Classifies the pipe as horizontal, vertical, angled or mixed. For a single segment it also
    ''' sets PipeAngle, PipeSineValue and PipeCosineValue. With several segments only
    ''' PipeOrientation is changed.
    ''' </summary>
    Friend Sub SetPipeOrientation()
        Dim nSeg As Integer
        Dim LocalUpstreamElev As Single, LocalDownstreamElev As Single

        If EXE_Mode Then On Error Resume Next

        If UpstreamJctIndex = 0 Or DownstreamJctIndex = 0 Then
            Exit Sub
        End If

        If mvarNumLengthSegments = 1 Then

            LocalUpstreamElev = JctObj(UpstreamJctIndex).PipeElevationFeet(mvarNumber)
            LocalDownstreamElev = JctObj(DownstreamJctIndex).PipeElevationFeet(mvarNumber)
            ' Level ends are compared with the CommonNumbers near-equality test using the 0.99999
            ' argument. A match makes the pipe horizontal with angle 0, sine 0 and cosine 1.
            If CommonNumbers.NearRealNumbers(LocalUpstreamElev, LocalDownstreamElev, 0.99999) Then
                PipeOrientation = pipeorientationEnum.pipeorientationHorizontal
                PipeAngle = 0
                PipeSineValue = 0
                PipeCosineValue = 1
            Else
                ' A rise close to the full segment length makes the pipe vertical. The angle and
                ' sine take the sign of the rise, so a pipe dropping its whole length gets -90 and
                ' -1.
                If CommonNumbers.NearRealNumbers(Math.Abs(LocalUpstreamElev - LocalDownstreamElev), mvarLengthSegmentLengthFeet(1), 0.99999) Then
                    PipeOrientation = pipeorientationEnum.pipeorientationVertical
                    PipeAngle = 90 * Math.Sign(LocalDownstreamElev - LocalUpstreamElev)
                    PipeSineValue = 1 * Math.Sign(LocalDownstreamElev - LocalUpstreamElev)
                    PipeCosineValue = 0
                Else
                    PipeOrientation = pipeorientationEnum.pipeorientationAngled
                    ' Otherwise the slope comes from GetPipeAngleValues. Its clamping can still
                    ' return a sine of ±1, and the check below then reclassifies the pipe as
                    ' vertical.
                    Call GetPipeAngleValues(1, PipeAngle, PipeSineValue, PipeCosineValue)
                    If Math.Abs(PipeSineValue) = 1 Then
                        PipeOrientation = pipeorientationEnum.pipeorientationVertical
                    End If
                End If
            End If
        Else
            ' Segment 1 always sets the class, because of the "Or nSeg = 1" terms. Each later
            ' segment keeps the class only if it matches. For example, horizontal, horizontal,
            ' angled gives horizontal after two segments, then mixed at the third, because the
            ' third is neither level nor vertical and the running class is not angled.
            For nSeg = 1 To mvarNumLengthSegments
                If nSeg = 1 Then
                    LocalUpstreamElev = JctObj(UpstreamJctIndex).PipeElevationFeet(mvarNumber)
                    LocalDownstreamElev = mvarLengthSegmentEndElevFeet(nSeg)
                ElseIf nSeg = mvarNumLengthSegments Then
                    LocalUpstreamElev = mvarLengthSegmentEndElevFeet(nSeg - 1)
                    LocalDownstreamElev = JctObj(DownstreamJctIndex).PipeElevationFeet(mvarNumber)
                Else
                    LocalUpstreamElev = mvarLengthSegmentEndElevFeet(nSeg - 1)
                    LocalDownstreamElev = mvarLengthSegmentEndElevFeet(nSeg)
                End If
                If CommonNumbers.NearRealNumbers(LocalUpstreamElev, LocalDownstreamElev, 0.99999) And (PipeOrientation = pipeorientationEnum.pipeorientationHorizontal Or nSeg = 1) Then
                    PipeOrientation = pipeorientationEnum.pipeorientationHorizontal
                Else
                    If CommonNumbers.NearRealNumbers(Math.Abs(LocalUpstreamElev - LocalDownstreamElev), mvarLengthSegmentLengthFeet(nSeg), 0.99999) And (PipeOrientation = pipeorientationEnum.pipeorientationVertical Or nSeg = 1) Then
                        PipeOrientation = pipeorientationEnum.pipeorientationVertical
                    Else
                        If PipeOrientation = pipeorientationEnum.pipeorientationAngled Or nSeg = 1 Then
                            PipeOrientation = pipeorientationEnum.pipeorientationAngled
                        Else
                            PipeOrientation = pipeorientationEnum.pipeorientationMixed
                        End If
                    End If
                End If
                ' Mixed is final, so the loop stops as soon as one segment disagrees with the
                ' class set by the first.
                If PipeOrientation = pipeorientationEnum.pipeorientationMixed Then Exit Sub
            Next nSeg
        End If
    End Sub

    ''' <summary>
    ''' Location 1 returns the inlet temperature and any other value returns the outlet temperature.
    ''' </summary>
    Friend ReadOnly Property OutputPipeTemperature(ByVal Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next

            If Location = 1 Then
                OutputPipeTemperature = mvarPipeTempInlet
            Else
                OutputPipeTemperature = mvarPipeTempOutlet
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only slots 1 to 6 are reachable. An index outside that range reads as 0, the default of the
    ''' property's return value, and writes to it are ignored.
    ''' </summary>
    Friend Property HTResistanceOrder(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= 6 Then
                HTResistanceOrder = mvarHTResistanceOrder(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= 6 Then
                mvarHTResistanceOrder(Index) = Value
            End If
        End Set
    End Property

#Region "Pipe Constraints"

    ''' <summary>
    ''' Both indices are 1-based and must be within mvarNumConstraints and mvarMaxNumConstParams.
    ''' Out-of-range reads return 0 and out-of-range writes are dropped.
    ''' </summary>
    Friend Property ContinousConstraintStatus(ByVal nConst As Integer, ByVal nParam As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            If nConst > 0 And nConst <= mvarNumConstraints And nParam > 0 And nParam <= mvarMaxNumConstParams Then
                ContinousConstraintStatus = mvarContinousConstraintStatus(nConst, nParam)
            Else
                ContinousConstraintStatus = 0
            End If
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            If nConst > 0 And nConst <= mvarNumConstraints And nParam > 0 And nParam <= mvarMaxNumConstParams Then
                mvarContinousConstraintStatus(nConst, nParam) = Value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' If CurrentJctIndex is the upstream junction, the downstream one is returned. Otherwise the
    ''' upstream index is returned, even when CurrentJctIndex matches neither end of this pipe.
    ''' </summary>
    Friend ReadOnly Property GetOtherJctIndex(ByVal CurrentJctIndex As Integer) As Integer
        Get
            If UpstreamJctIndex = CurrentJctIndex Then
                GetOtherJctIndex = DownstreamJctIndex
            Else
                GetOtherJctIndex = UpstreamJctIndex
            End If
        End Get
    End Property

    ''' <summary>
    ''' EndPoint 1 gives the upstream junction and 2 the downstream junction. Any other value falls
    ''' back to upstream.
    ''' </summary>
    Friend ReadOnly Property JctIndexAtPipeEnd(ByVal EndPoint As Integer) As Integer
        Get
            Select Case EndPoint
                Case 1
                    JctIndexAtPipeEnd = UpstreamJctIndex
                Case 2
                    JctIndexAtPipeEnd = DownstreamJctIndex
                Case Else
                    JctIndexAtPipeEnd = UpstreamJctIndex
            End Select
        End Get
    End Property

#Region "Piping Components that use Links for their Properties"
    ''' <summary>
    ''' Resolves which pipe this pipe takes its linked properties from, as an index from
    ''' PipeIndexFromTag, or -1 if none applies. For optimizeLink, LinkData is used as the pipe
    ''' number directly. For optimizeFlow, one hop is followed: if LinkData is 7 and pipe 7 has
    ''' LinkData 3, the result is the index of pipe 3. If pipe 7 has LinkData 0 or below, the result
    ''' is pipe 7's own index.
    ''' </summary>
    Friend ReadOnly Property GetUltimateLinkPipeIndex(Optional ByVal AllowLinkBasis As Boolean = False) As Integer
        Get
            Dim LocalLink As Integer, LocalPipeIndex As Integer

            If EXE_Mode Then On Error Resume Next
            Select Case mvarOptimizeFlag
                Case optimizeEnum.optimizeLink
                    LocalLink = LinkData
                Case optimizeEnum.optimizeFlow
                    LocalLink = LinkData
                    LocalPipeIndex = PipeIndexFromTag(LocalLink)
                    If LocalPipeIndex > 0 Then
                        If PipeObj(LocalPipeIndex).LinkData > 0 Then
                            LocalLink = PipeObj(LocalPipeIndex).LinkData
                        ElseIf PipeObj(LocalPipeIndex).LinkData = -1 Then
                            LocalLink = PipeObj(LocalPipeIndex).Number
                        Else
                            'Note that this is the case that creates circular reference problems in links
                            LocalLink = PipeObj(LocalPipeIndex).Number
                        End If
                    Else
                        ' The pipe named by LinkData is not found, so there is no link to follow.
                        LocalLink = -1
                    End If
                Case Else
                    LocalLink = -1

            End Select

            ' A resolved pipe number that PipeIndexFromTag cannot find also yields -1.
            If LocalLink > 0 Then
                LocalPipeIndex = PipeIndexFromTag(CInt(LocalLink))
                If LocalPipeIndex > 0 Then
                    GetUltimateLinkPipeIndex = LocalPipeIndex
                Else
                    GetUltimateLinkPipeIndex = -1
                End If
            Else
                ' With no link, the pipe's own index is returned only when the caller allows a
                ' link basis and LinkData is -1. This lets a pipe serve as its own source.
                If AllowLinkBasis And LinkData = -1 Then
                    GetUltimateLinkPipeIndex = PipeIndexFromTag(mvarNumber)
                Else
                    GetUltimateLinkPipeIndex = -1
                End If
            End If
        End Get
    End Property


    ''' <summary>
    ''' True for both flow-optimized and link-optimized pipes, which are the two cases where
    ''' GetUltimateLinkPipeIndex follows LinkData.
    ''' </summary>
    Friend ReadOnly Property IsPipeDiscreteOrDependent() As Boolean
        Get
            Select Case mvarOptimizeFlag
                Case optimizeEnum.optimizeFlow, optimizeEnum.optimizeLink
                    IsPipeDiscreteOrDependent = True
                Case Else
                    IsPipeDiscreteOrDependent = False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Pipe number of the linked pipe when positive. GetUltimateLinkPipeIndex treats -1 specially,
    ''' as a link basis.
    ''' </summary>
    Friend Property LinkData() As Integer
        Get
            LinkData = mvarLinkData
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            If Not (mvarLinkData = Value) Then
                mvarLinkData = Value
            End If
        End Set
    End Property
#End Region

#Region "Pipe Costs"
    ''' <summary>
    ''' Database descriptions for a pipe cost slot, stored as one tab-separated string. The getter
    ''' shows the entries joined by ", ". The setter appends Value as a new entry unless an
    ''' identical entry is already present. For example, "A&lt;tab&gt;B" plus "C" becomes
    ''' "A&lt;tab&gt;B&lt;tab&gt;C", reads back as "A, B, C", and setting "B" leaves it unchanged.
    ''' </summary>
    Friend Property CostTypeDBDesc(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                CostTypeDBDesc = CommonStrings.ReplaceStringWithString(mvarCostTypeDBDesc(Index), CStr(VB.vbTab), ", ", False)
            End If
        End Get
        Set(ByVal Value As String)
            If EXE_Mode Then On Error Resume Next
            Dim nChar As Integer, nLastChar As Integer
            Dim FoundString As Boolean
            Dim tmpString As String
            Dim rtnStartPos As Integer

            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                nChar = 0
                nLastChar = mvarCostTypeDBDesc(Index).Length
                FoundString = False
                ' The scan ends on a match or when nChar reaches the stored length, so it relies
                ' on GetStringData advancing nChar past each entry it reads.
                Do While Not FoundString And nChar < nLastChar
                    ModelFileRead_Mod.GetStringData(mvarCostTypeDBDesc(Index), nChar, sepTypeEnum.septypeAny, tmpString, rtnStartPos, True)
                    If tmpString = Value Then
                        FoundString = True
                    End If
                Loop
                If Not FoundString Then
                    ' When the slot was empty, the value is stored without a leading tab, so the
                    ' first entry has no separator before it.
                    If nLastChar = 0 Then
                        mvarCostTypeDBDesc(Index) = Value
                    Else
                        mvarCostTypeDBDesc(Index) = mvarCostTypeDBDesc(Index) & VB.vbTab & Value
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same tab-separated, duplicate-skipping behaviour as CostTypeDBDesc, but for the
    ''' additional-loss cost slots and bounded by mvarNumAddLossCostTypeAmounts.
    ''' </summary>
    Friend Property AddLossCostTypeDBDesc(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                AddLossCostTypeDBDesc = CommonStrings.ReplaceStringWithString(mvarAddLossCostTypeDBDesc(Index), CStr(VB.vbTab), ", ", False)
            End If
        End Get
        Set(ByVal Value As String)
            If EXE_Mode Then On Error Resume Next
            Dim nChar As Integer, nLastChar As Integer
            Dim FoundString As Boolean
            Dim tmpString As String
            Dim rtnStartPos As Integer

            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                nChar = 0
                nLastChar = mvarAddLossCostTypeDBDesc(Index).Length
                FoundString = False
                Do While Not FoundString And nChar < nLastChar
                    ModelFileRead_Mod.GetStringData(mvarAddLossCostTypeDBDesc(Index), nChar, sepTypeEnum.septypeAny, tmpString, rtnStartPos, True)
                    If tmpString = Value Then
                        FoundString = True
                    End If
                Loop
                If Not FoundString Then
                    If nLastChar = 0 Then
                        mvarAddLossCostTypeDBDesc(Index) = Value
                    Else
                        mvarAddLossCostTypeDBDesc(Index) = mvarAddLossCostTypeDBDesc(Index) & VB.vbTab & Value
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the slot count for pipe costs or additional-loss costs. Any other object type leaves
    ''' the result at 0.
    ''' </summary>
    Friend ReadOnly Property NumCostTypeAmounts(Optional ByVal LocalPipeCostType As ComponentData.objtypesEnum = ComponentData.objtypesEnum.objtypePipe) As Integer
        Get
            Select Case LocalPipeCostType
                Case ComponentData.objtypesEnum.objtypePipe
                    NumCostTypeAmounts = mvarNumCostTypeAmounts
                Case ComponentData.objtypesEnum.objtypeAddLoss
                    NumCostTypeAmounts = mvarNumAddLossCostTypeAmounts
            End Select
        End Get
    End Property
    Friend ReadOnly Property NumCostDBsUsed() As Integer
        Get
            NumCostDBsUsed = mvarNumCostDBsUsed
        End Get
    End Property
    Friend ReadOnly Property NumCostMults() As Integer
        Get
            NumCostMults = mvarNumCostMults
        End Get
    End Property
    Friend Property Losses() As Single
        Get
            Losses = mvarLosses
        End Get
        Set(ByVal Value As Single)
            mvarLosses = Value
        End Set
    End Property


    ''' <summary>
    ''' Bounded by the additional-loss slot count. An out-of-range index reads 0 and writes are
    ''' ignored.
    ''' </summary>
    Friend Property AddLossCostType(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                AddLossCostType = mvarAddLossCostType(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                mvarAddLossCostType(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cost type code for a pipe cost slot, under the same 1-based bounds rule as AddLossCostType.
    ''' </summary>
    Friend Property CostType(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                CostType = mvarCostType(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostType(Index) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Linear search of the pipe or additional-loss slots for the first one whose type code equals
    ''' LocalCostType. That slot's amount is returned narrowed to Single, or 0 if no slot matches or
    ''' the object type is neither pipe nor additional loss.
    ''' </summary>
    Friend ReadOnly Property GetCostForType(ByVal LocalCostType As GlobalDeclarations.optobjCostTypeEnum, Optional ByVal LocalPipeCostType As ComponentData.objtypesEnum = ComponentData.objtypesEnum.objtypePipe) As Single
        Get
            Dim nCostType As Integer

            If EXE_Mode Then On Error Resume Next
            Select Case LocalPipeCostType
                Case ComponentData.objtypesEnum.objtypePipe
                    For nCostType = 1 To mvarNumCostTypeAmounts
                        If mvarCostType(nCostType) = LocalCostType Then
                            GetCostForType = CSng(mvarCostTypeAmount(nCostType))
                            Exit For
                        End If
                    Next nCostType
                Case ComponentData.objtypesEnum.objtypeAddLoss
                    For nCostType = 1 To mvarNumAddLossCostTypeAmounts
                        If mvarAddLossCostType(nCostType) = LocalCostType Then
                            GetCostForType = CSng(mvarAddLossCostTypeAmount(nCostType))
                            Exit For
                        End If
                    Next nCostType
            End Select
            If GetCostForType > Common_Mod.GetSpecialOutputFlags(0, True) Then
            End If
        End Get
    End Property

    ''' <summary>
    ''' Slot 0 holds the total of the other slots. The getter accepts index 0 and returns 0 if the
    ''' array has not been allocated. The setter stores only into slots 1..N, but always recomputes
    ''' the total.
    ''' </summary>
    Friend Property CostTypeAmount(ByVal Index As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next
            If mvarCostTypeAmount Is Nothing Then
                Exit Property
            End If
            If Index >= 0 And Index <= mvarNumCostTypeAmounts Then
                CostTypeAmount = mvarCostTypeAmount(Index)
            End If
        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next

            ' Assigning index 0 stores nothing, because the recompute below overwrites slot 0
            ' anyway.
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostTypeAmount(Index) = Value
            End If
            'Recalculate CostTypeAmount(0)
            mvarCostTypeAmount(0) = 0.0#
            For i As Integer = 1 To mvarNumCostTypeAmounts
                ' Only amounts greater than the GetSpecialOutputFlags(0, True) value count toward
                ' the total. For example, slots 100, 50 and one amount not above that value give a
                ' total of 150.
                If mvarCostTypeAmount(i) > GetSpecialOutputFlags(0, True) Then
                    mvarCostTypeAmount(0) =
                        mvarCostTypeAmount(0) + mvarCostTypeAmount(i)
                End If
            Next
        End Set
    End Property
#End Region
    ''' <summary>
    ''' The getter returns the string exactly as last assigned. Each assignment passes it to
    ''' mvarAddLossObj.ParseLossString and then calls UpdateAdditionalLossK with diaInput, so the
    ''' additional loss K is refreshed on every set, even when the string is unchanged.
    ''' </summary>
    Friend Property PipeLossString() As String

        'lossstring is defined as:
        '  atkLoss, atkloss ...

        'values are:
        '   Apply a special unity local loss amount (applied as atKunity loss type)          =# i.e. =20  (a value of 0 implies no local loss. a Negative value implies reverse flow)
        '   Apply a standard fitting type loss (specified descriptor and amount)             =type, number (descriptor,number)
        '   Apply a (default) standard fitting type loss (based on pipe diameter)            +type (+type)
        '   Update Existing local loss definition                                            index,*,type, number
        '   (should support the same loss definition forms as "specified" user input loss):  index,+type
        '   Delete Existing local loss definition                                            index,0, (or index,0,0)

        Get
            PipeLossString = mvarPipeLossString
        End Get
        Set(ByVal Value As String)
            mvarPipeLossString = Value
            mvarAddLossObj.ParseLossString(mvarPipeLossString, False)
            UpdateAdditionalLossK(diaChangeEnum.diaInput)
        End Set
    End Property

    ''' <summary>
    ''' Any non-negative percentage, including 0, turns on SupportsPartiallyFull, and a negative one
    ''' turns it off. CheckPipesSupportPartiallyFull is called only when this pipe's flag then
    ''' differs from PipesSupportPartiallyFull.
    ''' </summary>
    Friend Property PartialFullPct As Single
        Get
            PartialFullPct = mvarPartialFullPct
        End Get
        Set(ByVal Value As Single)
            mvarPartialFullPct = Value
            If mvarPartialFullPct >= 0 Then
                SupportsPartiallyFull = True
            Else
                SupportsPartiallyFull = False
            End If
            If SupportsPartiallyFull <> PipesSupportPartiallyFull Then
                CheckPipesSupportPartiallyFull()
            End If
        End Set
    End Property
    Friend ReadOnly Property AddLossObj() As PipeFittingLoss
        Get
            AddLossObj = mvarAddLossObj
        End Get
    End Property

    ''' <summary>
    ''' A plain stored name: assigning it triggers no recalculation or side effect.
    ''' </summary>
    Friend Property PipeSizeRangeName() As String
        Get
            PipeSizeRangeName = mvarPipeSizeRangeName
        End Get
        Set(ByVal Value As String)
            If mvarPipeSizeRangeName <> Value Then
                mvarPipeSizeRangeName = Value
            End If
        End Set
    End Property

End Class

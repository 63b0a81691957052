' Gives form controls a small status icon and holds the settings records for visual reports and
' graphs. A tag value of -2147483647 marks the icon PictureBox that ShowControlUndefinedIcon
' creates or reuses, that HideControlUndefinedIcon hides and that ControlDefined checks for
' visibility. DisplayIconOnControl places an icon inside a control and wires its click to
' UndefinedIconClick; DisplayIconNearControl places one beside a control as a sibling.
' VisualPrefInfo stores per-mode parameter ID and unit tables (mode index 0 input, 1 steady
' output, 2 transient output). Its Initialize must run before any array is touched, and CopyMeFrom
' calls Initialize itself and then copies the source.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports System.Collections.Generic
Imports System.Drawing

Partial Module Graphics

    ''' <summary>
    ''' Changes the passed bitmap in place and returns that same instance, so callers wanting the
    ''' original must pass a copy. It locks the whole image in its own pixel format and copies the
    ''' raw bytes out. It lowers every byte by DarkenAmount, clamping at zero, and then copies the
    ''' bytes back.
    ''' </summary>
    Friend Function DarkenImage(Image As Bitmap, Optional DarkenAmount As Integer = 50) As Bitmap

        Dim ImageData As System.Drawing.Imaging.BitmapData = Image.LockBits(New Rectangle(0, 0, Image.Width, Image.Height), System.Drawing.Imaging.ImageLockMode.ReadWrite, Image.PixelFormat)
        Dim ImagePointer As IntPtr = ImageData.Scan0
        ' Stride may be negative, so its absolute value times the height gives the buffer size,
        ' padding bytes included.
        Dim ByteCount As Integer = Math.Abs(ImageData.Stride) * Image.Height
        Dim ImageBytes(ByteCount - 1) As Byte
        System.Runtime.InteropServices.Marshal.Copy(ImagePointer, ImageBytes, 0, ByteCount)
        ' Every byte is treated alike, whatever channel it holds, so in formats with an alpha byte
        ' the alpha is lowered too. With the default of 50, a byte of 120 becomes 70 and a byte of
        ' 30 becomes 0. An amount above 255 turns every byte to 0.
        For i As Integer = 0 To ImageBytes.Length - 1
            If Not ImageBytes(i) < DarkenAmount Then
                ImageBytes(i) -= DarkenAmount
            Else
                ImageBytes(i) = 0
            End If
        Next
        System.Runtime.InteropServices.Marshal.Copy(ImageBytes, 0, ImagePointer, ByteCount)
        ' Bits must be unlocked before the bitmap is drawn or locked again.
        Image.UnlockBits(ImageData)
        Return Image

    End Function

    ''' <summary>
    ''' Shows the undefined marker inside Control. Reusing an existing tagged child means repeated
    ''' calls never stack a second PictureBox.
    ''' </summary>
    Friend Sub ShowControlUndefinedIcon(Control As Control, Optional Direction As ArrowDirection = ArrowDirection.Right, Optional ByRef ToolTip As ToolTip = Nothing, Optional ToolTipMessage As String = "")

        If Control Is Nothing Then Return
        Dim UndefinedTag As Integer = -2147483647
        For Each ChildControl As System.Windows.Forms.Control In Control.Controls
            ' Only the first child carrying the sentinel tag is updated, and the method returns at
            ' once. The icon's back colour is refreshed so it keeps matching a control whose
            ' colour may have changed since the icon was made.
            If ChildControl.Tag = UndefinedTag Then
                ChildControl.BackColor = Control.BackColor
                ChildControl.Visible = True
                If ToolTip IsNot Nothing Then ToolTip.SetToolTip(ChildControl, ToolTipMessage)
                Return
            End If
        Next
        ' No tagged child exists yet, so a new icon is built with the same sentinel tag. Later
        ' show, hide and check calls find it by that tag.
        DisplayIconOnControl(Control, Direction, My.Resources.aft16_AnalysisSetup_Undefined, -2147483647, ToolTip, ToolTipMessage)

    End Sub

    ''' <summary>
    ''' Hides rather than removes the icon, so ShowControlUndefinedIcon can show the same PictureBox
    ''' again. It does nothing when Control is Nothing or has no tagged child.
    ''' </summary>
    Friend Sub HideControlUndefinedIcon(Control As Control)

        If Control Is Nothing Then Return
        Dim UndefinedTag As Integer = -2147483647
        For Each ChildControl As System.Windows.Forms.Control In Control.Controls
            If ChildControl.Tag = UndefinedTag Then
                ChildControl.Visible = False
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns False for a Nothing control or when any child with the sentinel tag is visible. A
    ''' control that never had an icon counts as defined.
    ''' </summary>
    Friend Function ControlDefined(Control As Control) As Boolean

        If Control Is Nothing Then
            Return False
        Else
            Dim UndefinedTag As Integer = -2147483647
            For Each ChildControl As System.Windows.Forms.Control In Control.Controls
                If ChildControl.Tag = UndefinedTag Then
                    ' Control.Visible reads False while any ancestor is hidden, so on a form that
                    ' isn't shown this check passes even for an icon that was made visible.
                    If ChildControl.Visible Then Return False
                End If
            Next
            Return True
        End If

    End Function

    ''' <summary>
    ''' Adds the icon to Control's parent as a sibling, 3 pixels outside the chosen side. If the
    ''' control has no parent yet, nothing is added. No click handler or tooltip is attached here.
    ''' </summary>
    Friend Sub DisplayIconNearControl(Control As Control, Direction As ArrowDirection, Icon As Bitmap, Optional IconTag As Integer = -2147483647)

        If Control.Parent Is Nothing Then Return
        Dim IconBox As New PictureBox
        IconBox.Image = Icon
        IconBox.Tag = IconTag
        Control.Parent.Controls.Add(IconBox)
        IconBox.BackColor = Control.Parent.BackColor
        IconBox.Size = Icon.Size
        IconBox.BringToFront()
        Select Case Direction
            Case ArrowDirection.Left
                ' Left and Right centre the icon vertically using floored halves. For Top 20,
                ' Height 21 and a 16-pixel icon: 20 + 10 - 8 gives 22.
                IconBox.Location = New Point(Control.Left - IconBox.Width - 3, CInt(Control.Top + Math.Floor(Control.Height / 2) - Math.Floor(IconBox.Height / 2)))
            Case ArrowDirection.Right
                IconBox.Location = New Point(Control.Right + 3, CInt(Control.Top + Math.Floor(Control.Height / 2) - Math.Floor(IconBox.Height / 2)))
            Case ArrowDirection.Up
                ' Up and Down align the icon's left edge with the control's left edge instead of
                ' centring it.
                IconBox.Location = New Point(Control.Left, Control.Top - IconBox.Height - 3)
            Case ArrowDirection.Down
                IconBox.Location = New Point(Control.Left, Control.Bottom + 3)
        End Select

    End Sub

    ''' <summary>
    ''' Adds the icon as a child of Control itself, inside its client area. The parent check still
    ''' applies, so a control not yet placed on a form gets no icon.
    ''' </summary>
    Friend Sub DisplayIconOnControl(Control As Control, Direction As ArrowDirection, Icon As Bitmap, Optional IconTag As Integer = -2147483647, Optional ByRef Tooltip As ToolTip = Nothing, Optional ToolTipMessage As String = "")

        If Control.Parent Is Nothing Then Return
        Dim IconBox As New PictureBox
        IconBox.Image = Icon
        IconBox.Tag = IconTag
        ' Clicking the icon hands focus to the control underneath it, so the icon does not block
        ' clicks meant for that control.
        AddHandler IconBox.Click, AddressOf UndefinedIconClick
        Control.Controls.Add(IconBox)
        IconBox.BackColor = Control.BackColor
        IconBox.Size = Icon.Size
        IconBox.BringToFront()
        Dim IconPadding As New Size(0, 0)
        ' TextBoxes get 4 pixels of padding on each axis, which pulls the icon in from the right
        ' edge and up by 2 pixels.
        If TypeOf Control Is TextBox Then
            IconPadding = New Size(4, 4)
        Else
            IconPadding = New Size(0, 0)
        End If
        ' Up is placed like Left and Down like Right, so only the horizontal side matters here.
        Select Case Direction
            Case ArrowDirection.Left, ArrowDirection.Up
                IconBox.Location = New Point(CInt(Math.Floor(IconPadding.Width / 2)), CInt(Math.Floor(Control.Height / 2) - Math.Floor(Icon.Height / 2) - Math.Floor(IconPadding.Height / 2)))
            Case ArrowDirection.Right, ArrowDirection.Down
                ' For a TextBox 100 wide and 20 high with a 16x16 icon, Right gives x = 100 - 16 -
                ' 4 = 80 and y = 10 - 8 - 2 = 0. A non-TextBox of the same size gives x = 84 and y
                ' = 2.
                IconBox.Location = New Point(Control.Width - Icon.Width - IconPadding.Width, CInt(Math.Floor(Control.Height / 2) - Math.Floor(Icon.Height / 2) - Math.Floor(IconPadding.Height / 2)))
        End Select
        If Tooltip IsNot Nothing Then Tooltip.SetToolTip(IconBox, ToolTipMessage)

    End Sub

    ''' <summary>
    ''' Click handler wired by DisplayIconOnControl. It moves focus from the icon to the control
    ''' that contains it, and ignores senders that are not PictureBoxes.
    ''' </summary>
    Private Sub UndefinedIconClick(sender As Object, e As EventArgs)

        If Not TypeOf sender Is PictureBox Then Return
        Dim IconBox As PictureBox = CType(sender, PictureBox)
        If IconBox.Parent IsNot Nothing Then IconBox.Parent.Focus()

    End Sub


#Region "Graph Structs"

    ''' <summary>
    ''' Every array is Nothing until Initialize runs. Copying the structure by assignment shares the
    ''' same array and list objects, so CopyMeFrom is the way to get independent per-mode tables.
    ''' </summary>
    Public Structure VisualPrefInfo

        ''' <summary>
        ''' Holds three flags after Initialize, one per mode index 0 to 2.
        ''' </summary>
        Friend VRCtrlOpened() As Boolean

        Dim ShowTitle As Integer
        Dim ShowFilename As Integer
        Dim ShowScenarioName As Integer
        Dim ShowComment As Integer
        Dim ShowTime As Integer
        ''' <summary>
        ''' Font is the shared defaultfont after Initialize. CopyMeFrom makes all three fonts shared
        ''' references to the source's Font objects.
        ''' </summary>
        Dim Font As Drawing.Font
        Dim TitleFont As Drawing.Font
        Dim LegendFont As Drawing.Font
        Dim VRTitleX As Single
        Dim VRTitleY As Single
        Dim VRLegendX As Single
        Dim VRLegendY As Single
        Dim ShowUnits As Integer
        Dim ShowOnFirstPipe As Integer
        Dim UseClosedSymbols As Integer
        Dim UseClosedStyle As Integer
        Dim ShowWkspcSymbols As Integer
        Dim VRShowLinkedPipes As Integer
        Dim Digits As Integer

        Dim ShowBackgroundPicture As Integer
        Dim ShowGrid As Integer

        '   Schematic Color Maps
        Dim VRColorMapOptions As Integer
        ''' <summary>
        ''' Per-mode entry counts. CopyMeFrom takes their maximum to size the second dimension of
        ''' VRColorMapValue, VRColorMapOper and VRColorMapColor.
        ''' </summary>
        Dim VRColorMaps() As Integer
        Dim VRColorMapParam() As Integer
        Dim VRColorMapUnits() As String
        Dim VRColorMapAbs() As Integer
        ''' <summary>
        ''' The first index is the mode. CopyMeFrom copies columns 1 up to the largest VRColorMaps
        ''' count and leaves column 0 at its default.
        ''' </summary>
        Dim VRColorMapValue(,) As Single
        Dim VRColorMapOper(,) As Integer
        Dim VRColorMapColor(,) As Integer

        '   Parameter Filters
        Dim VRParamFilter() As Integer

        ''' <summary>
        ''' Per-mode counts of how many columns, starting at 1, are in use in the matching
        ''' Parameters and Units tables. NumTotalParams and the file-write methods read these
        ''' counts.
        ''' </summary>
        Dim NumPipeParams() As Integer
        Dim NumHTParams() As Integer
        Dim NumPipeSlurryParams() As Integer
        Dim NumPipeSizingParams() As Integer
        Dim NumForceParams() As Integer
        Dim NumJctParams() As Integer
        Dim NumPumpParams() As Integer
        Dim NumValveParams() As Integer
        Dim NumReservoirParams() As Integer
        ''' <summary>
        ''' Each Parameters table holds parameter IDs with the mode as row and the column running
        ''' from 1 to the count. The Units table of the same group is parallel, holding the unit
        ''' text at the same index.
        ''' </summary>
        Dim PipeParameters(,) As Integer
        Dim PipeUnits(,) As String
        Dim HTParameters(,) As Integer
        Dim HTUnits(,) As String
        Dim PipeSlurryParameters(,) As Integer
        Dim PipeSlurryUnits(,) As String
        Dim PipeSizingParameters(,) As Integer
        Dim PipeSizingUnits(,) As String
        Dim ForceParameters(,) As Integer
        Dim ForceUnits(,) As String
        Dim JctParameters(,) As Integer
        Dim JctUnits(,) As String
        Dim PumpParameters(,) As Integer
        Dim PumpUnits(,) As String
        Dim ValveParameters(,) As Integer
        Dim ValveUnits(,) As String
        Dim ReservoirParameters(,) As Integer
        Dim ReservoirUnits(,) As String

        ''' <summary>
        ''' The requirement tables are sized (2, 0) by ResizeDRArrays, and CopyMeFrom leaves them at
        ''' that size without copying them.
        ''' </summary>
        Dim NumPipeDesignRequirements() As Integer
        Dim PipeDesignRequirements(,) As Integer
        Dim NumJctDesignRequirements() As Integer
        Dim JctDesignRequirements(,) As Integer
        Dim NumPumpDesignRequirements() As Integer
        Dim PumpDesignRequirements(,) As Integer
        Dim NumValveDesignRequirements() As Integer
        Dim ValveDesignRequirements(,) As Integer


        ''' <summary>
        ''' Plain values that CopyMeFrom copies unchanged.
        ''' </summary>
        Dim MaxVRImages As Integer
        Dim NumVRImages As Integer
        Dim CurrentVRImage As Integer
        Dim AutoRefresh As Integer


        'Animation Settings

        Dim AnimateOn As Boolean
        Dim AnimateDataType As PipeAnimationTypeEnum
        Dim AnimateParameter As GlobalDeclarations.transFilePipeEnum
        Dim AnimateParameterUnits As String
        Dim AnimateScaleMax As Single
        Dim AnimateScaleMin As Single
        Dim AnimateShowSmoothColors As Boolean
        Dim AnimateShowBorders As Boolean
        Dim AnimatePipeThickness As Integer
        ''' <summary>
        ''' Created by Initialize. CopyMeFrom clears this list and refills it, so Initialize has to
        ''' have run on both instances first.
        ''' </summary>
        Dim AnimatePipeTagsDisabled As List(Of Integer)
        Dim AnimateLabelTimeLocation As PointF
        Dim AnimateLabelScaleLocation As PointF
        Dim AnimateAutoScale As Boolean
        Dim AnimateJunctionLines As Boolean
        Dim AnimateJunctionSize As Integer
        Dim VRBackColor As Color
        Dim AnimateUseInvertedScale As Boolean
        Friend ShowLegend As Boolean

        ''' <summary>
        ''' Resets every array, throwing away their contents, so it belongs only at set-up or as the
        ''' first step of a full copy. Each call creates new title and legend fonts.
        ''' </summary>
        Friend Sub Initialize()

            ' Three slots are used throughout, indexed 0 input, 1 steady output and 2 transient
            ' output.
            ReDim VRCtrlOpened(2)
            VRCtrlOpened(0) = False
            VRCtrlOpened(1) = False
            VRCtrlOpened(2) = False

            ReDim VRColorMaps(2)
            ReDim VRColorMapParam(2)
            ReDim VRColorMapUnits(2)
            ReDim VRColorMapAbs(2)
            ' One column beyond 0 by default. CopyMeFrom resizes these to fit the source.
            ReDim VRColorMapValue(2, 1)
            ReDim VRColorMapOper(2, 1)
            ReDim VRColorMapColor(2, 1)
            ReDim VRParamFilter(2)

            ReDim NumPipeParams(2)
            ReDim NumHTParams(2)
            ReDim NumPipeSlurryParams(2)
            ReDim NumPipeSizingParams(2)
            ReDim NumForceParams(2)
            ReDim NumJctParams(2)
            ReDim NumPumpParams(2)
            ReDim NumValveParams(2)
            ReDim NumReservoirParams(2)
            ' The column bounds here are repeated in the copy loops of CopyMeFrom and must change
            ' together; the heat transfer arrays are copied there whole.
            ReDim PipeParameters(2, 196)
            ReDim PipeUnits(2, 196)
            ReDim HTParameters(2, 196)
            ReDim HTUnits(2, 196)
            ReDim PipeSlurryParameters(2, 88)
            ReDim PipeSlurryUnits(2, 88)
            ReDim PipeSizingParameters(2, 19)
            ReDim PipeSizingUnits(2, 19)
            ReDim ForceParameters(2, 16)
            ReDim ForceUnits(2, 16)
            ReDim JctParameters(2, 69)
            ReDim JctUnits(2, 69)
            ReDim PumpParameters(2, 55)
            ReDim PumpUnits(2, 55)
            ReDim ValveParameters(2, 26)
            ReDim ValveUnits(2, 26)
            ReDim ReservoirParameters(2, 16)
            ReDim ReservoirUnits(2, 16)

            ReDim NumPipeDesignRequirements(2)
            ReDim NumJctDesignRequirements(2)
            ReDim NumPumpDesignRequirements(2)
            ReDim NumValveDesignRequirements(2)
            ' Must come after the Num*DesignRequirements arrays are created so that all the
            ' design-requirement arrays are in place together.
            ResizeDRArrays()

            Font = Graphics.defaultfont
            ' 14 and 12 point faces of the default font family.
            TitleFont = New Drawing.Font(defaultfont.FontFamily, 14)
            LegendFont = New Drawing.Font(defaultfont.FontFamily, 12)

            AnimateOn = False
            AnimateDataType = PipeAnimationTypeEnum.Absolute
            AnimateParameter = transFilePipeEnum.transFilePipePressureStatic
            ' Animation defaults to static pressure shown in its preferred units. The scale runs
            ' from -1 to 1 with auto-scaling on.
            AnimateParameterUnits = ComponentData.ParameterData.PreferredUnits(transFilePipeEnum.transFilePipePressureStatic)
            AnimateScaleMax = 1.0F
            AnimateScaleMin = -1.0F
            AnimateShowSmoothColors = False
            AnimateShowBorders = True
            AnimatePipeThickness = 10
            AnimatePipeTagsDisabled = New List(Of Integer)
            AnimateLabelTimeLocation = New PointF(0, 0)
            AnimateLabelScaleLocation = New PointF(0, 0)
            AnimateAutoScale = True
            AnimateJunctionLines = False
            AnimateJunctionSize = 10
            VRBackColor = Color.Empty
            AnimateUseInvertedScale = False
            ShowLegend = False
        End Sub

        'Used to either initialize the arrays or update the size of the design requirement arrays
        Friend Sub ResizeDRArrays()
            ' Each table gets three mode rows and only column 0, and any earlier contents are
            ' lost.
            ReDim PipeDesignRequirements(2, 0)
            ReDim JctDesignRequirements(2, 0)
            ReDim PumpDesignRequirements(2, 0)
            ReDim ValveDesignRequirements(2, 0)
        End Sub


        ''' <summary>
        ''' Initialize runs first, so any field the loops below skip ends at its Initialize default,
        ''' not at its old value.
        ''' </summary>
        Friend Sub CopyMeFrom(OtherVisualOpt As VisualPrefInfo)

            Initialize()

            ShowTitle = OtherVisualOpt.ShowTitle
            ShowFilename = OtherVisualOpt.ShowFilename
            ShowScenarioName = OtherVisualOpt.ShowScenarioName
            ShowComment = OtherVisualOpt.ShowComment
            ShowTime = OtherVisualOpt.ShowTime
            ' The fonts that Initialize just created are disposed before the source's fonts are
            ' taken. From here on, both instances hold the same Font objects, so disposing them
            ' through either instance affects the other.
            TitleFont.Dispose()
            LegendFont.Dispose()
            Font = OtherVisualOpt.Font
            TitleFont = OtherVisualOpt.TitleFont
            LegendFont = OtherVisualOpt.LegendFont
            VRTitleX = OtherVisualOpt.VRTitleX
            VRTitleY = OtherVisualOpt.VRTitleY
            VRLegendX = OtherVisualOpt.VRLegendX
            VRLegendY = OtherVisualOpt.VRLegendY
            ShowUnits = OtherVisualOpt.ShowUnits
            ShowOnFirstPipe = OtherVisualOpt.ShowOnFirstPipe
            UseClosedSymbols = OtherVisualOpt.UseClosedSymbols
            UseClosedStyle = OtherVisualOpt.UseClosedStyle
            ShowWkspcSymbols = OtherVisualOpt.ShowWkspcSymbols
            VRShowLinkedPipes = OtherVisualOpt.VRShowLinkedPipes
            Digits = OtherVisualOpt.Digits

            ShowBackgroundPicture = OtherVisualOpt.ShowBackgroundPicture
            ShowGrid = OtherVisualOpt.ShowGrid

            VRColorMapOptions = OtherVisualOpt.VRColorMapOptions
            ' Sizes the colour-map tables to the largest entry count across the three overlay
            ' modes, with a minimum of 1. For counts {3, 0, 2}, the arrays become (2, 3) and
            ' columns 1 to 3 are copied. Every source row must have at least that many columns.
            Dim IntermediateHighestScenario As Integer = CommonNumbers.Maximum(OtherVisualOpt.VRColorMaps(ComponentData.OverlayColorMapEnum.StaticData), OtherVisualOpt.VRColorMaps(ComponentData.OverlayColorMapEnum.Forces))
            IntermediateHighestScenario = CommonNumbers.Maximum(IntermediateHighestScenario, OtherVisualOpt.VRColorMaps(ComponentData.OverlayColorMapEnum.TransientData))
            If IntermediateHighestScenario < 1 Then
                IntermediateHighestScenario = 1
            End If
            ReDim VRColorMapValue(2, IntermediateHighestScenario)
            ReDim VRColorMapOper(2, IntermediateHighestScenario)
            ReDim VRColorMapColor(2, IntermediateHighestScenario)
            ' Walks the overlay modes from StaticData to TransientData. Each one is used as the
            ' first index into every per-mode array below.
            For ModeTest As Integer = ComponentData.OverlayColorMapEnum.StaticData To ComponentData.OverlayColorMapEnum.TransientData
                VRColorMaps(ModeTest) = OtherVisualOpt.VRColorMaps(ModeTest)
                VRColorMapParam(ModeTest) = OtherVisualOpt.VRColorMapParam(ModeTest)
                VRColorMapUnits(ModeTest) = OtherVisualOpt.VRColorMapUnits(ModeTest)
                VRColorMapAbs(ModeTest) = OtherVisualOpt.VRColorMapAbs(ModeTest)
                For ScenarioTest As Integer = 1 To IntermediateHighestScenario
                    VRColorMapValue(ModeTest, ScenarioTest) = OtherVisualOpt.VRColorMapValue(ModeTest, ScenarioTest)
                    VRColorMapOper(ModeTest, ScenarioTest) = OtherVisualOpt.VRColorMapOper(ModeTest, ScenarioTest)
                    VRColorMapColor(ModeTest, ScenarioTest) = OtherVisualOpt.VRColorMapColor(ModeTest, ScenarioTest)
                Next
                VRParamFilter(ModeTest) = OtherVisualOpt.VRParamFilter(ModeTest)

                NumHTParams(ModeTest) = OtherVisualOpt.NumHTParams(ModeTest)
                NumPipeParams(ModeTest) = OtherVisualOpt.NumPipeParams(ModeTest)
                NumPipeSlurryParams(ModeTest) = OtherVisualOpt.NumPipeSlurryParams(ModeTest)
                NumPipeSizingParams(ModeTest) = OtherVisualOpt.NumPipeSizingParams(ModeTest)
                NumForceParams(ModeTest) = OtherVisualOpt.NumForceParams(ModeTest)
                NumJctParams(ModeTest) = OtherVisualOpt.NumJctParams(ModeTest)
                NumPumpParams(ModeTest) = OtherVisualOpt.NumPumpParams(ModeTest)
                NumValveParams(ModeTest) = OtherVisualOpt.NumValveParams(ModeTest)
                NumReservoirParams(ModeTest) = OtherVisualOpt.NumReservoirParams(ModeTest)
                ' These upper bounds repeat the column sizes set in Initialize. A source sized
                ' differently would index out of range or be cut short.
                For i As Integer = 0 To 196
                    PipeParameters(ModeTest, i) = OtherVisualOpt.PipeParameters(ModeTest, i)
                    PipeUnits(ModeTest, i) = OtherVisualOpt.PipeUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 88
                    PipeSlurryParameters(ModeTest, i) = OtherVisualOpt.PipeSlurryParameters(ModeTest, i)
                    PipeSlurryUnits(ModeTest, i) = OtherVisualOpt.PipeSlurryUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 19
                    PipeSizingParameters(ModeTest, i) = OtherVisualOpt.PipeSizingParameters(ModeTest, i)
                    PipeSizingUnits(ModeTest, i) = OtherVisualOpt.PipeSizingUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 16
                    ForceParameters(ModeTest, i) = OtherVisualOpt.ForceParameters(ModeTest, i)
                    ForceUnits(ModeTest, i) = OtherVisualOpt.ForceUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 69
                    JctParameters(ModeTest, i) = OtherVisualOpt.JctParameters(ModeTest, i)
                    JctUnits(ModeTest, i) = OtherVisualOpt.JctUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 55
                    PumpParameters(ModeTest, i) = OtherVisualOpt.PumpParameters(ModeTest, i)
                    PumpUnits(ModeTest, i) = OtherVisualOpt.PumpUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 26
                    ValveParameters(ModeTest, i) = OtherVisualOpt.ValveParameters(ModeTest, i)
                    ValveUnits(ModeTest, i) = OtherVisualOpt.ValveUnits(ModeTest, i)
                Next
                For i As Integer = 0 To 16
                    ReservoirParameters(ModeTest, i) = OtherVisualOpt.ReservoirParameters(ModeTest, i)
                    'Design requirements not copied here
                    ReservoirUnits(ModeTest, i) = OtherVisualOpt.ReservoirUnits(ModeTest, i)
                Next
            Next
            ' The heat-transfer tables are cloned whole, so their size follows the source. If the
            ' source has none, they stay at the Initialize size.
            If OtherVisualOpt.HTParameters IsNot Nothing Then HTParameters = CType(OtherVisualOpt.HTParameters.Clone, Integer(,))
            If OtherVisualOpt.HTUnits IsNot Nothing Then HTUnits = CType(OtherVisualOpt.HTUnits.Clone, String(,))

            MaxVRImages = OtherVisualOpt.MaxVRImages
            NumVRImages = OtherVisualOpt.NumVRImages
            CurrentVRImage = OtherVisualOpt.CurrentVRImage
            AutoRefresh = OtherVisualOpt.AutoRefresh

            'Animation:
            AnimateOn = OtherVisualOpt.AnimateOn
            AnimateDataType = OtherVisualOpt.AnimateDataType
            AnimateParameter = OtherVisualOpt.AnimateParameter
            AnimateParameterUnits = OtherVisualOpt.AnimateParameterUnits
            AnimateScaleMax = OtherVisualOpt.AnimateScaleMax
            AnimateScaleMin = OtherVisualOpt.AnimateScaleMin
            AnimateShowSmoothColors = OtherVisualOpt.AnimateShowSmoothColors
            AnimateShowBorders = OtherVisualOpt.AnimateShowBorders
            AnimatePipeThickness = OtherVisualOpt.AnimatePipeThickness
            AnimatePipeTagsDisabled.Clear()
            ' The list is filled from an array snapshot of the source, so the two lists stay
            ' independent afterwards.
            AnimatePipeTagsDisabled.AddRange(OtherVisualOpt.AnimatePipeTagsDisabled.ToArray)
            AnimateLabelTimeLocation = OtherVisualOpt.AnimateLabelTimeLocation
            AnimateLabelScaleLocation = OtherVisualOpt.AnimateLabelScaleLocation
            AnimateAutoScale = OtherVisualOpt.AnimateAutoScale
            AnimateJunctionLines = OtherVisualOpt.AnimateJunctionLines
            AnimateJunctionSize = OtherVisualOpt.AnimateJunctionSize
            VRBackColor = OtherVisualOpt.VRBackColor
            AnimateUseInvertedScale = OtherVisualOpt.AnimateUseInvertedScale
            ShowLegend = OtherVisualOpt.ShowLegend

        End Sub

        ''' <summary>
        ''' Adds the nine per-group counts for one mode index. For example, mode 1 with 5 pipe and 3
        ''' junction parameters and all other groups empty gives 8.
        ''' </summary>
        Friend Function NumTotalParams(InOutType As Integer)

            Dim ResultAsInteger As Integer = 0

            ResultAsInteger += NumPipeParams(InOutType)
            ResultAsInteger += NumHTParams(InOutType)
            ResultAsInteger += NumPipeSlurryParams(InOutType)
            ResultAsInteger += NumPipeSizingParams(InOutType)
            ResultAsInteger += NumForceParams(InOutType)
            ResultAsInteger += NumJctParams(InOutType)
            ResultAsInteger += NumPumpParams(InOutType)
            ResultAsInteger += NumValveParams(InOutType)
            ResultAsInteger += NumReservoirParams(InOutType)

            Return ResultAsInteger

        End Function

        ''' <summary>
        ''' Builds one space-terminated settings entry of parameter IDs. It reads its tables from
        ''' Graphics.VisualOutput, not from this instance, so calling it on another VisualPrefInfo
        ''' still writes VisualOutput's settings.
        ''' </summary>
        Friend Function GetVRGroupParamStringForFileWrite(GroupEnum As OutputParamGroupEnum, GroupName As String, VRMode As VRModeEnum) As String

            Dim TempStringBuilder As New System.Text.StringBuilder
            Dim TempNumGroupArray As Integer() = Graphics.VisualOutput.GetVRNumGroupArray(GroupEnum)
            Dim TempParamIDGroupArray As Integer(,) = Graphics.VisualOutput.GetVRParamIDGroupArray(GroupEnum)
            Dim VRModeString As String, ModeIndex As Integer
            Dim TransientString As String = ""
            ' A VRMode outside these three cases leaves ModeIndex at 0 and the mode word empty in
            ' the label.
            Select Case VRMode
                Case VRModeEnum.ModeInput
                    VRModeString = "Input"
                    ModeIndex = 0
                Case VRModeEnum.ModeSteadyOutput
                    VRModeString = "Output"
                    ModeIndex = 1
                Case VRModeEnum.ModeTransientOutput
                    VRModeString = "Output"
                    TransientString = "Transient"
                    ModeIndex = 2
            End Select

            ' The label joins "VR", "Transient" for transient output only, GroupName and "Input"
            ' or "Output", followed by "= " and the count. For example, GroupName "Pipe" in
            ' transient mode gives "VRTransientPipeOutput= ".
            TempStringBuilder.Append("VR" & TransientString & GroupName & VRModeString & "= " & ToSTR(TempNumGroupArray(ModeIndex)))
            ' IDs come from columns 1 to the count, each preceded by a comma. A count of 0 writes
            ' the label and count only.
            For i As Integer = 1 To TempNumGroupArray(ModeIndex)
                TempStringBuilder.Append("," & ToSTR(TempParamIDGroupArray(ModeIndex, i)))
            Next
            ' The trailing space separates this entry from the next one appended to the same line.
            TempStringBuilder.Append(" ")
            Return TempStringBuilder.ToString

        End Function


        ''' <summary>
        ''' The unit counterpart of GetVRGroupParamStringForFileWrite. It uses the same mode mapping
        ''' and count, adds "Units" to the label, and appends the unit strings as they are. It also
        ''' reads from Graphics.VisualOutput.
        ''' </summary>
        Friend Function GetVRGroupUnitStringForFileWrite(GroupEnum As OutputParamGroupEnum, GroupName As String, VRMode As VRModeEnum) As String

            Dim TempStringBuilder As New System.Text.StringBuilder
            Dim TempNumGroupArray As Integer() = Graphics.VisualOutput.GetVRNumGroupArray(GroupEnum)
            Dim TempUnitsGroupArray As String(,) = Graphics.VisualOutput.GetVRUnitsGroupArray(GroupEnum)
            Dim VRModeString As String, ModeIndex As Integer
            Dim TransientString As String = ""
            Select Case VRMode
                Case VRModeEnum.ModeInput
                    VRModeString = "Input"
                    ModeIndex = 0
                Case VRModeEnum.ModeSteadyOutput
                    VRModeString = "Output"
                    ModeIndex = 1
                Case VRModeEnum.ModeTransientOutput
                    VRModeString = "Output"
                    TransientString = "Transient"
                    ModeIndex = 2
            End Select

            TempStringBuilder.Append("VR" & TransientString & GroupName & VRModeString & "Units= " & ToSTR(TempNumGroupArray(ModeIndex)))
            For i As Integer = 1 To TempNumGroupArray(ModeIndex)
                TempStringBuilder.Append("," & TempUnitsGroupArray(ModeIndex, i))
            Next
            TempStringBuilder.Append(" ")
            Return TempStringBuilder.ToString

        End Function


        ''' <summary>
        ''' Returns this instance's own count array, not a copy, so writes through the result change
        ''' this structure. Steady and transient groups share one array and are told apart only by
        ''' mode index. An unlisted group returns Nothing.
        ''' </summary>
        Friend Function GetVRNumGroupArray(GroupEnum As OutputParamGroupEnum) As Integer()

            Dim ResultArray As Integer() = Nothing

            Select Case GroupEnum
                Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient
                    ResultArray = NumPipeParams
                Case OutputParamGroupEnum.paramGroupPipeHT
                    ResultArray = NumHTParams
                Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient
                    ResultArray = NumPipeSlurryParams
                Case OutputParamGroupEnum.paramGroupPipeSizing
                    ResultArray = NumPipeSizingParams
                Case OutputParamGroupEnum.paramGroupForces
                    ResultArray = NumForceParams
                Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                    ResultArray = NumJctParams
                Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                    ResultArray = NumPumpParams
                Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                    ResultArray = NumValveParams
                Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                    ResultArray = NumReservoirParams
            End Select

            Return ResultArray

        End Function

        ''' <summary>
        ''' Same group mapping as GetVRNumGroupArray. It returns the live parameter-ID table, with
        ''' pipe heat transfer, pipe sizing and forces having no transient case.
        ''' </summary>
        Friend Function GetVRParamIDGroupArray(GroupEnum As OutputParamGroupEnum) As Integer(,)

            Dim ResultArray As Integer(,) = Nothing

            Select Case GroupEnum
                Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient
                    ResultArray = PipeParameters
                Case OutputParamGroupEnum.paramGroupPipeHT
                    ResultArray = HTParameters
                Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient
                    ResultArray = PipeSlurryParameters
                Case OutputParamGroupEnum.paramGroupPipeSizing
                    ResultArray = PipeSizingParameters
                Case OutputParamGroupEnum.paramGroupForces
                    ResultArray = ForceParameters
                Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                    ResultArray = JctParameters
                Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                    ResultArray = PumpParameters
                Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                    ResultArray = ValveParameters
                Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                    ResultArray = ReservoirParameters
            End Select

            Return ResultArray

        End Function

        ''' <summary>
        ''' Same mapping again, returning the live units table that is parallel to
        ''' GetVRParamIDGroupArray's result.
        ''' </summary>
        Friend Function GetVRUnitsGroupArray(GroupEnum As OutputParamGroupEnum) As String(,)

            Dim ResultArray As String(,) = Nothing

            Select Case GroupEnum
                Case OutputParamGroupEnum.paramGroupPipe, OutputParamGroupEnum.paramGroupPipeTransient
                    ResultArray = PipeUnits
                Case OutputParamGroupEnum.paramGroupPipeHT
                    ResultArray = HTUnits
                Case OutputParamGroupEnum.paramGroupSlurry, OutputParamGroupEnum.paramGroupSlurryTransient
                    ResultArray = PipeSlurryUnits
                Case OutputParamGroupEnum.paramGroupPipeSizing
                    ResultArray = PipeSizingUnits
                Case OutputParamGroupEnum.paramGroupForces
                    ResultArray = ForceUnits
                Case OutputParamGroupEnum.paramGroupJct, OutputParamGroupEnum.paramGroupJctTransient
                    ResultArray = JctUnits
                Case OutputParamGroupEnum.paramGroupPmpSmry, OutputParamGroupEnum.paramGroupPmpTransient
                    ResultArray = PumpUnits
                Case OutputParamGroupEnum.paramGroupValveSmry, OutputParamGroupEnum.paramGroupValveTransient
                    ResultArray = ValveUnits
                Case OutputParamGroupEnum.paramGroupTankSmry, OutputParamGroupEnum.paramGroupTankTransient
                    ResultArray = ReservoirUnits
            End Select

            Return ResultArray

        End Function

    End Structure


    ''' <summary>
    ''' Holds per-line graph style settings. Its arrays are Nothing until Initialize runs.
    ''' </summary>
    Public Structure GraphStyleType

        Public BackgroundColor As Color
        Public GraphLineThickness() As Integer
        Public GraphLineColor() As Color
        Public Palette As Integer

        Friend Sub Initialize()
            ' Gives 51 slots, indexes 0 to 50, for line thickness and line colour. BackgroundColor
            ' and Palette are not touched.
            ReDim GraphLineThickness(50)
            ReDim GraphLineColor(50)
        End Sub

    End Structure

    Private Partial Class GraphData_AllData
        Friend TotalTraceCount As Integer
        Friend TotalRowCount As Integer
        Friend TotalUniqueCols As Integer
        Friend TotalUniqueSets As Integer
        ''' <summary>
        ''' The Graphs list exists from construction, while UniqueSet stays Nothing until it is
        ''' assigned elsewhere.
        ''' </summary>
        Friend Graphs As New List(Of GraphData_SingleGraph)
        Friend UniqueSet As Dictionary(Of GraphData_X, List(Of GraphData_Y))

        Friend Sub New()
        End Sub
    End Class

#End Region

End Module

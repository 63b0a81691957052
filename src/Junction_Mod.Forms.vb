Option Strict Off
Option Explicit On

Partial Friend Module Junction_Mod

    'SetRawData's option for a raw data set that updates the one already in the model's file, so
    'every reference to the original is updated too.
    Friend Enum RawDataOverwriteEnum
        rawdataObjDuplicatedInHdwFile = 2
    End Enum

    'Fittings of the equivalent length table of a pipe (L/D method), as the output names them.
    Friend ReadOnly EquivLengthLossTypeText_Elbows() As String = {"Standard Elbow, 90 deg.", "Standard Elbow, 45 deg.", "Long Radius Elbow, 90 deg."}
    Friend ReadOnly EquivLengthLossTypeText_Tees() As String = {"Standard Tee, Flow Through Run"}
    Friend ReadOnly EquivLengthLossTypeText_Valves() As String = {"Gate Valve, Fully Open", "Globe Valve, Fully Open", "Ball Valve, Fully Open"}

    'The elevation last entered on a junction window, offered for a new junction.
    Private LastElevation As String = ""
    Private LastElevationUnits As String = ""

    ''' <summary>
    ''' Lists junctions (by number) in a list or combo, as LoadJctsIntoCombo does.
    ''' </summary>
    Friend Sub LoadJctsIntoList(ByVal List As AFTListControl, Optional ByVal JctType As Integer = 0, Optional ByVal IncludeNone As Boolean = False, Optional ByVal ExcludeNumber As Integer = 0, Optional ByVal AllTypes As Boolean = False, Optional ByVal OnlyDefined As Boolean = False, Optional ByVal ShowName As Boolean = True, Optional ByVal ShowJ As Boolean = False)
        List.BindStart()
        List.AFTList.Clear()
        If IncludeNone Then List.AFTListAdd("(None)", 0)
        For I As Integer = 1 To MaxJctIndex
            With JctObj(I)
                If (AllTypes Or .JctType = JctType) And .Number <> ExcludeNumber Then
                    If Not OnlyDefined OrElse .IsJctDefined(False, False) <> 0 Then
                        List.AFTListAdd(If(ShowName, .NumberAndName(ShowJ, 1), ToSTR(.Number)), .Number)
                    End If
                End If
            End With
        Next
        List.BindEnd()
    End Sub

    ''' <summary>
    ''' The junction to jump to from a window (F5): the next one after the junction at
    ''' |StartIndex|, or the previous one when StartIndex is negative, going round the model;
    ''' SameType keeps to junctions of its type. 0 when there is none.
    ''' </summary>
    Friend Function FindNextJct(ByVal StartIndex As Integer, ByVal SameType As Boolean) As Integer
        Dim Start As Integer = Math.Abs(StartIndex)
        If MaxJctIndex < 1 Then Return 0
        Dim Dir As Integer = If(StartIndex < 0, -1, 1)
        Dim I As Integer = Math.Max(Start, 1)
        For N As Integer = 1 To MaxJctIndex
            I += Dir
            If I > MaxJctIndex Then I = 1
            If I < 1 Then I = MaxJctIndex
            If I = Start Then Exit For
            If Not SameType OrElse Start < 1 OrElse JctObj(I).JctType = JctObj(Start).JctType Then Return I
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The name box of a window: the junction's name, with the names the other junctions of its
    ''' type have to choose from.
    ''' </summary>
    Friend Sub SetupJctName(ByRef Form As iCommonJunctionForm)
        Dim Jct As JunctionCommon = Form.cFormJCTObj
        With Form.cCMB_Name
            .BindStart()
            .AFTList.Clear()
            Dim Names As New List(Of String)
            For I As Integer = 1 To MaxJctIndex
                If JctObj(I).JctType = Jct.JctType AndAlso Not String.IsNullOrEmpty(JctObj(I).Name) AndAlso Not Names.Contains(JctObj(I).Name) Then Names.Add(JctObj(I).Name)
            Next
            Names.Sort(StringComparer.OrdinalIgnoreCase)
            For Each S As String In Names
                .AFTListAdd(S)
            Next
            .BindEnd()
            .Text = Jct.Name
        End With
    End Sub

    ''' <summary>
    ''' Shows the data every junction window has: elevations, initial pressure and temperature,
    ''' design factor, special condition, labels, icon size and image, and notes.
    ''' </summary>
    Friend Sub LoadCommonJctData(ByRef Form As iCommonJunctionForm)
        Dim Jct As JunctionCommon = Form.cFormJCTObj
        With Form
            If UnitsExist(Jct.ElevationUnits) Then
                .cTXT_Elevation.Text = ToSTR(Jct.Elevation)
                .cCMB_ElevationUnits.Change_ComboBox_ListIndex(Jct.ElevationUnits)
            Else
                .cTXT_Elevation.Text = ""
            End If
            If .cTXT_ElevationOut IsNot Nothing Then
                .cCHK_ElevationSame.Checked = (Jct.SecondElevationUsed = 0)
                .cTXT_ElevationOut.Text = If(Jct.SecondElevationUsed <> 0 And UnitsExist(Jct.ElevationUnits), ToSTR(Jct.ElevationOut), .cTXT_Elevation.Text)
            End If
            If .cTXT_InitialPressure IsNot Nothing Then
                If Jct.InitialPressureType = 0 Then .cOPT_InitialPressureHead.Checked = True Else .cOPT_InitialPressurePressure.Checked = True
                LoadInitialPressureUnits(Jct.InitialPressureType, .cCMB_InitialPressureUnits, False)
                If UnitsExist(Jct.InitialPressureUnits) Then
                    .cTXT_InitialPressure.Text = ToSTR(Jct.InitialPressure)
                    .cCMB_InitialPressureUnits.Change_ComboBox_ListIndex(Jct.InitialPressureUnits)
                Else
                    .cTXT_InitialPressure.Text = ""
                End If
            End If
            If .cTXT_InitialTemperature IsNot Nothing Then
                If UnitsExist(Jct.InitialTemperatureUnits) Then
                    .cTXT_InitialTemperature.Text = ToSTR(Jct.InitialTemperature)
                    .cCMB_InitialTemperatureUnits.Change_ComboBox_ListIndex(Jct.InitialTemperatureUnits)
                Else
                    .cTXT_InitialTemperature.Text = ""
                End If
            End If
            If .cTXT_DesignFactorJct IsNot Nothing Then .cTXT_DesignFactorJct.Text = ToSTR(Jct.DesignFactor)
            Dim Special() As RadioButton = {.cOPT_SpecialCondition_None, .cOPT_SpecialCondition_Alt1, .cOPT_SpecialCondition_Alt2, .cOPT_SpecialCondition_Alt3}
            If Jct.SpecialCondition >= 0 And Jct.SpecialCondition <= 3 AndAlso Special(Jct.SpecialCondition) IsNot Nothing Then Special(Jct.SpecialCondition).Checked = True
            If .cCHK_DisplayName IsNot Nothing Then .cCHK_DisplayName.Checked = (Jct.ShowNameNum And 1) <> 0
            If .cCHK_DisplayNumber IsNot Nothing Then .cCHK_DisplayNumber.Checked = (Jct.ShowNameNum And 2) <> 0
            If .cCMB_IconSize IsNot Nothing Then
                .cCMB_IconSize.BindStart()
                .cCMB_IconSize.AFTList.Clear()
                For Each Size As Integer In JctIconSizes
                    .cCMB_IconSize.AFTListAdd(ToSTR(Size) & "%", Size)
                Next
                .cCMB_IconSize.BindEnd()
                .cCMB_IconSize.SelectedIndex = GetWSJctIconSizeIndex(CInt(Jct.ImageSize))
                .cCHK_DefaultIconSize.Checked = (Jct.ImageSize <= 0)
                .cCMB_IconSize.Enabled = Not .cCHK_DefaultIconSize.Checked
            End If
            If .cIMG_Icon IsNot Nothing Then ChangeJctIcon(.cIMG_Icon, Jct)
            If .cTXT_Notes IsNot Nothing Then .cTXT_Notes.Text = Jct.Notes
        End With
    End Sub

    ''' <summary>
    ''' Takes the common data from a window into its junction; ChangeTag takes the number typed
    ''' as the junction's new number. The elevation becomes the one offered to the next junction.
    ''' </summary>
    Friend Sub XferCommonJctData(ByRef Form As iCommonJunctionForm, ByVal ChangeTag As Boolean)
        Dim Jct As JunctionCommon = Form.cFormJCTObj
        With Form
            If ChangeTag AndAlso CInteger(.cTXT_JctNumber.Text, False) > 0 Then Jct.Number = CInteger(.cTXT_JctNumber.Text, False)
            Jct.Name = .cCMB_Name.Text.Trim
            If String.IsNullOrWhiteSpace(.cTXT_Elevation.Text) Then
                Jct.Elevation = 0 : Jct.ElevationUnits = "None"
            Else
                Jct.Elevation = CSingle(.cTXT_Elevation.Text, False, False)
                Jct.ElevationUnits = .cCMB_ElevationUnits.AFTListSelectedNameText
                LastElevation = .cTXT_Elevation.Text : LastElevationUnits = Jct.ElevationUnits
            End If
            If .cTXT_ElevationOut IsNot Nothing Then
                Jct.SecondElevationUsed = If(.cCHK_ElevationSame.Checked, 0, 1)
                Jct.ElevationOut = If(Jct.SecondElevationUsed <> 0 And Not String.IsNullOrWhiteSpace(.cTXT_ElevationOut.Text), CSingle(.cTXT_ElevationOut.Text, False, False), Jct.Elevation)
            End If
            If .cTXT_InitialPressure IsNot Nothing Then
                Jct.InitialPressureType = If(.cOPT_InitialPressureHead.Checked, 0, 1)
                If String.IsNullOrWhiteSpace(.cTXT_InitialPressure.Text) Then
                    Jct.InitialPressure = 0 : Jct.InitialPressureUnits = "None"
                Else
                    Jct.InitialPressure = CSingle(.cTXT_InitialPressure.Text, False, False)
                    Jct.InitialPressureUnits = .cCMB_InitialPressureUnits.AFTListSelectedNameText
                End If
            End If
            If .cTXT_InitialTemperature IsNot Nothing Then
                If String.IsNullOrWhiteSpace(.cTXT_InitialTemperature.Text) Then
                    Jct.InitialTemperature = 0 : Jct.InitialTemperatureUnits = "None"
                Else
                    Jct.InitialTemperature = CSingle(.cTXT_InitialTemperature.Text, False, False)
                    Jct.InitialTemperatureUnits = .cCMB_InitialTemperatureUnits.AFTListSelectedNameText
                End If
            End If
            If .cTXT_DesignFactorJct IsNot Nothing Then Jct.DesignFactor = If(String.IsNullOrWhiteSpace(.cTXT_DesignFactorJct.Text), 1, CSingle(.cTXT_DesignFactorJct.Text, False, False))
            Dim Special() As RadioButton = {.cOPT_SpecialCondition_None, .cOPT_SpecialCondition_Alt1, .cOPT_SpecialCondition_Alt2, .cOPT_SpecialCondition_Alt3}
            For I As Integer = 0 To 3
                If Special(I) IsNot Nothing AndAlso Special(I).Checked Then Jct.SpecialCondition = I
            Next
            If .cCHK_DisplayName IsNot Nothing Then Jct.ShowNameNum = If(.cCHK_DisplayName.Checked, 1, 0) Or If(.cCHK_DisplayNumber.Checked, 2, 0)
            If .cCMB_IconSize IsNot Nothing Then Jct.ImageSize = If(.cCHK_DefaultIconSize.Checked, 0, .cCMB_IconSize.AFTListSelectedValue)
            If .cTXT_Notes IsNot Nothing Then Jct.Notes = .cTXT_Notes.Text
        End With
    End Sub

    ''' <summary>
    ''' A new junction's blank elevation takes the elevation last entered on a junction window.
    ''' </summary>
    Friend Sub SetLastElevationData(ByRef CMB_Units As AFTUnitComboBox, ByRef TXT_Elevation As TextBox)
        If String.IsNullOrEmpty(LastElevation) Then Exit Sub
        TXT_Elevation.Text = LastElevation
        CMB_Units.Change_ComboBox_ListIndex(LastElevationUnits)
    End Sub

End Module

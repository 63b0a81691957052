Option Strict Off
Option Explicit On

''' <summary>
''' The window of a junction type without a window of its own (branch, assigned pressure, area
''' change, bend, tee, valve, control valve, dead end, orifice, general component, screen, spray,
''' venturi): number, name and elevation, the values of its type's data that the model file and
''' the solver read, and its first transient table where the type has one. Edits go to the
''' temporary FormJctObj and reach JctObj(CurrentJctIndex) only by OK.
''' </summary>
Friend Class JunctionSpec_Form
    Inherits SpecWindow_Form
    Implements iCommonJunctionForm

    Private ReadOnly JctType As Integer
    Public FormJctObj As JunctionCommon
    Public CurrentJctIndex As Integer
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Private Elevation As SpecField
    ' The first transient table of the type, Nothing without one
    Private TransientData As RawDataSet

    Public Sub New(ByVal JctType As Integer)
        MyBase.New()
        Me.JctType = JctType
    End Sub

    ''' <summary>
    ''' The type's values: member, title, unit family (-1 none; the units are the member's name and
    ''' "Units") and its least value (">" above 0, ">=" 0 or above, "#" a whole number, "#3" one of
    ''' the codes 0 to 3, "" any).
    ''' </summary>
    Private Function TypeFields() As String()
        Select Case JctType
            Case JctTypeEnum.jctBranch : Return {"BoundaryFlow|Mass Flow Into System|5|"}
            Case JctTypeEnum.JctPresKnown : Return {"Pressure|Pressure|6|"}
            Case JctTypeEnum.jctAreaChange : Return {"LossValueUser|Loss Coefficient (K)|-1|>=", "Angle|Angle (deg)|-1|>="}
            Case JctTypeEnum.jctElbow : Return {"LossValueUser|Loss Coefficient (K)|-1|>=", "R_D|Radius / Diameter|-1|>", "Angle|Angle (deg)|-1|>"}
            Case JctTypeEnum.jctTeeWye : Return {"Angle|Branch Angle (deg)|-1|#"}
            Case JctTypeEnum.jctValve : Return {"LossValueUser|Loss Value (Cv)|-1|>=", "BackPressure|Exit Pressure|6|"}
            Case JctTypeEnum.jctControlValve : Return {"ValveType|Valve (0 PRV,1 PSV,2 FCV,3 PDCV)|-1|#3", "ControlValue|Control Setpoint|-1|>=", "FullOpenLoss|Full Open Cv|-1|>"}
            Case JctTypeEnum.jctOrifice : Return {"LossValueUser|Loss Coefficient (K)|-1|>=", "FlowArea|Flow Area|1|>"}
            Case JctTypeEnum.jctGenComp : Return {"LossValueUser|Loss Coefficient (K)|-1|>="}
            Case JctTypeEnum.jctScreen : Return {"LossValueUser|Loss Coefficient (K)|-1|>=", "OpenAreaRatio|Open Area Ratio|-1|>"}
            Case JctTypeEnum.jctSpray : Return {"LossValueUser|Loss Coefficient (K)|-1|>=", "FlowArea|Flow Area|1|>", "ExitPressure|Exit Pressure|6|"}
            Case JctTypeEnum.jctVenturi : Return {"LossValueUser|Loss Coefficient (K)|-1|>=", "FlowArea|Throat Area|1|>"}
        End Select
        Return {}
    End Function

    Public Sub SetupFormBeforeLoad()
        Cancelled = False
        JumpToJctIndex = 0
        JumpToPipeIndex = 0
        FormJctObj = New JunctionCommon
        FormJctObj.InitializeJctType(JctType)
        FormJctObj.ThisIsATempObj = True
        FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
        FormJctObj.JctIndex = CurrentJctIndex
        Dim TypeObj As Object = FormJctObj.SpecificJunctionType
        TypeObj.ParentJctIndex = -CurrentJctIndex
        Text = JunctionTypeText(JctType) & " Properties"
        TXT_Number.Text = ToSTR(FormJctObj.Number)
        Elevation = AddField("", "Elevation", "", 0)
        For Each Spec As String In TypeFields()
            Dim Part() As String = Spec.Split("|"c)
            Dim Family As Integer = CInt(Part(2))
            If Part(0) = "ControlValue" Then Family = SetpointFamily(CStr(TypeObj.ValveType))
            Dim Units As String = If(Family >= 0, CallByName(TypeObj, If(Part(0) = "ControlValue", "ControlUnits", Part(0) & "Units"), CallType.Get), "")
            Dim Value As Single = CallByName(TypeObj, Part(0), CallType.Get)
            ' Blank for a value not given: without its units, or a loss of -1
            Dim Shown As String = If((Family >= 0 And Not UnitsExist(Units)) Or (Part(0) = "LossValueUser" And Value < 0), "", ToSTR(Value))
            With AddField(Part(0), Part(1), Shown, Family, Units)
                .NoMin = (Part(3) = "" Or Part(3) = "#")
                .MinExclusive = (Part(3) = ">")
                .IsInteger = Part(3).StartsWith("#")
                .MaxCode = Val(Mid(Part(3), 2))
            End With
        Next
        ' The setpoint's units follow the valve type typed
        If JctType = JctTypeEnum.jctControlValve Then AddHandler Fields(1).TXT_Value.TextChanged, AddressOf ValveTypeChanged
        Select Case JctType
            Case JctTypeEnum.jctValve, JctTypeEnum.JctPresKnown, JctTypeEnum.jctControlValve
                TransientData = TypeObj(0)
                AddTable(TransientData, "Time (" & ParameterData.PreferredUnits(24) & ")", If(JctType = JctTypeEnum.jctValve, "Percent Open", "Value"))
        End Select
        SetupJctName(Me)
        LoadCommonJctData(Me)
        FinishLayout()
    End Sub

    Protected Overrides Function SaveData() As Boolean
        XferCommonJctData(Me, True)
        Dim TypeObj As Object = FormJctObj.SpecificJunctionType
        For Each F As SpecField In Fields
            If F.Member = "" Then Continue For
            If F.Member = "LossValueUser" And String.IsNullOrWhiteSpace(F.TXT_Value.Text) Then
                TypeObj.LossValueUser = -1
            ElseIf F.IsInteger Then
                CallByName(TypeObj, F.Member, CallType.Let, CInt(FieldValue(F)))
            Else
                CallByName(TypeObj, F.Member, CallType.Let, FieldValue(F))
            End If
            If F.CMB_Units IsNot Nothing Then CallByName(TypeObj, If(F.Member = "ControlValue", "ControlUnits", F.Member & "Units"), CallType.Let, FieldUnits(F))
        Next
        ' The exit pressure of a valve is used when it is given and the valve ends the model (a valve
        ' between two pipes is no exit); a valve's or spray's is a pressure (1), not a head.
        ' A valve's table is in percent (PctDependentValues 1, as DependentValuesArePercents reads it).
        If JctType = JctTypeEnum.jctValve Then TypeObj.ExitType = If(UnitsExist(TypeObj.BackPressureUnits) And JctObj(CurrentJctIndex).NumberOfPipes < 2, -1, 0) : TypeObj.BackPressureType = 1 : TypeObj.PctDependentValues = 1
        If JctType = JctTypeEnum.jctSpray Then TypeObj.ExitPressureType = 1
        ' A control valve's setpoint is a pressure or a mass flow (ControlType 1) and its loss a Cv (LossType 0)
        If JctType = JctTypeEnum.jctControlValve Then TypeObj.ControlType = 1 : TypeObj.LossType = 0
        ' The table's values take the units the window gives the value now (the valve's are percents)
        If TransientData IsNot Nothing Then TableToData(TransientData, If(JctType = JctTypeEnum.JctPresKnown, TypeObj.PressureUnits, If(JctType = JctTypeEnum.jctControlValve, TypeObj.ControlUnits, "Percent")))
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
        DoFinalJctSpecXfer(Me, CurrentJctIndex)
        ModelChangeEffect(-1)
        Return True
    End Function

    ' A control valve's setpoint is a mass flow for flow control (valve type 2), a pressure difference
    ' for pressure drop control (3, which ControlValve converts as a drop) and a pressure otherwise.
    Private Shared Function SetpointFamily(ByVal ValveType As String) As Integer
        Return If(ValveType = "2", UnitFamilyEnum.MassFlow, If(ValveType = "3", UnitFamilyEnum.DeltaPressure, UnitFamilyEnum.Pressure))
    End Function

    Private Sub ValveTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim Family As Integer = SetpointFamily(sender.Text.Trim())
        If Not IsUnitsInFamily(Family, Fields(2).CMB_Units.AFTListSelectedNameText) Then LoadUnitsInCombo(Fields(2).CMB_Units, Family)
    End Sub

#Region "iCommonJunctionForm"

    Public Sub cSetupFormBeforeLoad() Implements iCommonJunctionForm.cSetupFormBeforeLoad
        SetupFormBeforeLoad()
    End Sub
    Public Sub cShowCustomJctEdit(ByRef CustomIndex As Integer) Implements iCommonJunctionForm.cShowCustomJctEdit
    End Sub
    Public Property cFormUsage() As specwinUsageEnum Implements iCommonJunctionForm.cFormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal value As specwinUsageEnum)
            FormUsage = value
        End Set
    End Property
    Public Property cCurrentJctIndex() As Integer Implements iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal value As Integer)
            CurrentJctIndex = value
        End Set
    End Property
    Public Property cJumpToJctIndex() As Integer Implements iCommonJunctionForm.cJumpToJctIndex
        Get
            Return JumpToJctIndex
        End Get
        Set(ByVal value As Integer)
            JumpToJctIndex = value
        End Set
    End Property
    Public Property cJumpToPipeIndex() As Integer Implements iCommonJunctionForm.cJumpToPipeIndex
        Get
            Return JumpToPipeIndex
        End Get
        Set(ByVal value As Integer)
            JumpToPipeIndex = value
        End Set
    End Property
    Public Property cRawDataFileName() As String = "" Implements iCommonJunctionForm.cRawDataFileName
    Public ReadOnly Property cFormJCTObj() As JunctionCommon Implements iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property
    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_Number
        End Get
    End Property
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property
    Public ReadOnly Property cTXT_Elevation() As TextBox Implements iCommonJunctionForm.cTXT_Elevation
        Get
            Return Elevation.TXT_Value
        End Get
    End Property
    Public ReadOnly Property cCMB_ElevationUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return Elevation.CMB_Units
        End Get
    End Property
    ' The icon is not shown; it carries the junction's image to the Workspace.
    Public ReadOnly Property cIMG_Icon() As PictureBox = New PictureBox Implements iCommonJunctionForm.cIMG_Icon
    ' What the plain window does not have
    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements iCommonJunctionForm.cCHK_DefaultIconSize
    Public ReadOnly Property cCHK_DisplayName() As CheckBox Implements iCommonJunctionForm.cCHK_DisplayName
    Public ReadOnly Property cCHK_DisplayNumber() As CheckBox Implements iCommonJunctionForm.cCHK_DisplayNumber
    Public ReadOnly Property cCHK_ElevationSame() As CheckBox Implements iCommonJunctionForm.cCHK_ElevationSame
    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements iCommonJunctionForm.cCMB_CustomList
    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements iCommonJunctionForm.cCMB_IconSize
    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialPressureUnits
    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTUnitComboBox Implements iCommonJunctionForm.cCMB_InitialTemperatureUnits
    Public ReadOnly Property cFRM_Icon() As GroupBox Implements iCommonJunctionForm.cFRM_Icon
    Public ReadOnly Property cLBL_IconSize() As Label Implements iCommonJunctionForm.cLBL_IconSize
    Public ReadOnly Property cLBL_InitialTemperature() As Label Implements iCommonJunctionForm.cLBL_InitialTemperature
    Public ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientIgnore
    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
    Public ReadOnly Property cOPT_ApplyTransientNone() As RadioButton Implements iCommonJunctionForm.cOPT_ApplyTransientNone
    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressureHead
    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements iCommonJunctionForm.cOPT_InitialPressurePressure
    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt1
    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt2
    Public ReadOnly Property cOPT_SpecialCondition_Alt3() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_Alt3
    Public ReadOnly Property cOPT_SpecialCondition_None() As RadioButton Implements iCommonJunctionForm.cOPT_SpecialCondition_None
    Public ReadOnly Property cTab_Specs() As AFTTabPage Implements iCommonJunctionForm.cTab_Specs
    Public ReadOnly Property cTXT_DesignFactorJct() As TextBox Implements iCommonJunctionForm.cTXT_DesignFactorJct
    Public ReadOnly Property cTXT_ElevationOut() As TextBox Implements iCommonJunctionForm.cTXT_ElevationOut
    Public ReadOnly Property cTXT_InitialPressure() As TextBox Implements iCommonJunctionForm.cTXT_InitialPressure
    Public ReadOnly Property cTXT_InitialTemperature() As TextBox Implements iCommonJunctionForm.cTXT_InitialTemperature
    Public ReadOnly Property cTXT_Notes() As TextBox Implements iCommonJunctionForm.cTXT_Notes
    Public ReadOnly Property cBTN_Constants() As Button Implements iSpecWinOptimization.cBTN_Constants
    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements iSpecWinOptimization.cCMB_BaseAreaType
    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTUnitComboBox Implements iSpecWinOptimization.cCMB_UserBaseAreaUnits
    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label Implements iSpecWinOptimization.cLBL_ConnectedPipe_Downstream
    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label Implements iSpecWinOptimization.cLBL_ConnectedPipe_Upstream
    Public ReadOnly Property cLBL_Loss() As Label Implements iSpecWinOptimization.cLBL_Loss
    Public ReadOnly Property cTXT_BaseArea() As TextBox Implements iSpecWinOptimization.cTXT_BaseArea
    Public ReadOnly Property cTXT_Loss() As TextBox Implements iSpecWinOptimization.cTXT_Loss
    Public ReadOnly Property cTXT_UserBaseArea() As TextBox Implements iSpecWinOptimization.cTXT_UserBaseArea

#End Region

End Class

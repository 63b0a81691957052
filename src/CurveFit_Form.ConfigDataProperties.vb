' Validates the solid being edited on this form and exposes the form's working data through
' read-only properties. CheckSolidPropsComplete checks, in order, the name, name uniqueness, the
' density and particle-size values, and then the mesh grid. It shows a message and returns False
' at the first check that fails. The indexed properties read per-configuration arrays that are
' numbered from 1 to mvarNumPumpConfigs.
Imports AFT.ExcelGrid.Core
Imports System.ComponentModel

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents CMB_RefInletTemperatureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_RefInletPressureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents LBL_RefInletPressure As System.Windows.Forms.Label
    Public WithEvents LBL_RefInletTemperature As System.Windows.Forms.Label
    Public WithEvents LBL_ReferenceFluid As System.Windows.Forms.Label
    Public WithEvents OPT_ShearRate_TubeFlow As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ShearRate_ShearRheometerData As System.Windows.Forms.RadioButton
    Public WithEvents LBL_RawDataType As System.Windows.Forms.Label
    Public WithEvents BTN_RawDataTypeInfo As System.Windows.Forms.Button
    Public WithEvents FRM_CompressorMap_Configs As System.Windows.Forms.GroupBox
    Public WithEvents LBL_CompressorMap_ConfigName As System.Windows.Forms.Label
    Public WithEvents CMB_MeshDataType As CodeBase.AFTComboBox

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Callers should use the solid only when this returns True. Each failure shows its own
    ''' message, and some also move focus or switch tabs so the user can see the bad entry.
    ''' </summary>
    Private Function CheckSolidPropsComplete() As Boolean

        ' When EXE_Mode is set, runtime errors are skipped and execution continues at the next
        ' statement instead of stopping the check.
        If EXE_Mode Then On Error Resume Next

        Dim NewSolidName As String
        Dim i As Integer

        ' The duplicate check below compares against this processed name rather than the raw text
        ' box contents, so both checks see the same string.
        NewSolidName = CommonStrings.RemoveFluidComma(TXT_SolidName.Text.Trim, "", True)

        If String.IsNullOrEmpty(NewSolidName) Then
            ShowMessage("Please enter a name for the solid.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
            With TXT_SolidName
                If .Enabled And .Visible Then .Focus()
            End With
            Return False
        End If

        ' Skipping CurrentSolidObjIndex lets an entry being edited keep its own name. For example,
        ' if entry 3 is named Sand, it fails only when some other entry is also named Sand.
        For i = 1 To NumSolidsObjs
            If SolidsObj(i).SolidName = NewSolidName And i <> CurrentSolidObjIndex Then
                ShowMessage("There is already solids data with that name. Please enter a new name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                With TXT_SolidName
                    If .Enabled And .Visible Then .Focus()
                End With
                Return False
            End If
        Next

        With mvarSolidObj

            ' Density and d50 are required for every mesh type except the third list entry. d85 is
            ' required only when OPT_MCalc_Calculated is checked. Setting TAB_Data.SelectedIndex
            ' to 1 brings the second tab forward.
            If CMB_MeshDataType.SelectedIndex <> CMB_MeshDataType.AFTListGetIndex(2) Then
                If Not UnitsExist(.DensityUnits) Then
                    ShowMessage("Please enter a value for density.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                    Return False
                End If
                If .d50 <= 0 Then
                    ShowMessage("Please enter a value for d50.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                    TAB_Data.SelectedIndex = 1
                    Return False
                End If
                If .d85 <= 0 And OPT_MCalc_Calculated.Checked Then
                    ShowMessage("Please enter a value for d85.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                    TAB_Data.SelectedIndex = 1
                    Return False
                End If
            End If

            ' For the first two mesh types, some grid row must have column 2 reading exactly "100"
            ' as text, so "100.0" would not match. The loop starts at row 1, so row 0 is never
            ' checked.
            If CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(0) Or CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(1) Then
                Dim Found100Percent As Boolean = False

                For i = 1 To GRD_MeshData.Rows - 1

                    If GRD_MeshData.TextMatrix(i, 2) = "100" Then
                        Found100Percent = True
                        Exit For
                    End If
                Next

                If Found100Percent = False Then
                    ShowMessage("The particle size distribution must have a mesh size corresponding to 100% retention.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                    Return False
                End If


            ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(2) Then
                ' For the third mesh type, only rows with both column 1 and column 2 filled are
                ' examined. Any non-numeric entry fails the whole check, and rows with a zero or
                ' negative size or fraction are parsed but left out of the sum.
                Dim TotalFraction As Single = 0
                For i = 1 To GRD_MeshData.Rows - 1
                    If Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(i, 2)) And Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(i, 1)) Then
                        Dim FractionValue As Single
                        Dim SizeValue As Single
                        If Not Single.TryParse(GRD_MeshData.TextMatrix(i, 2), FractionValue) Or Not Single.TryParse(GRD_MeshData.TextMatrix(i, 1), SizeValue) Then
                            ShowMessage("Please enter numeric values for the mesh size and solid fraction.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                            Return False
                        End If
                        If FractionValue > 0.0 And SizeValue > 0.0 Then
                            TotalFraction += FractionValue
                        End If
                    End If
                Next
                ' The sum is compared to 1 with NearRealNumbers, and the message reports the
                ' actual total. For example, fractions of 0.5, 0.3 and 0.2 sum to 1.0.
                If Not NearRealNumbers(TotalFraction, 1, 0.99999) Then
                    ShowMessage("The sum of all solid fractions must be 1, but is currently " & TotalFraction.ToString & ".", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, Nothing)
                    Return False
                End If
            End If

        End With

        Return True

    End Function

    ''' <summary>
    ''' Returns the mvarSolidObj field, which is the same object that CheckSolidPropsComplete reads.
    ''' </summary>
    Friend ReadOnly Property FormSolidObj() As Solid
        Get
            FormSolidObj = mvarSolidObj
        End Get
    End Property

    Friend ReadOnly Property LocalSlurryMRawData() As RawDataSet
        Get
            LocalSlurryMRawData = mvarLocalSlurryMRawData
        End Get
    End Property

    ''' <summary>
    ''' This is the form's default property, so Form(i) reads configuration i. An index outside 1 to
    ''' mvarNumPumpConfigs leaves the result unassigned, so it returns Nothing.
    ''' </summary>
    Default Friend ReadOnly Property ConfigRawData(ByVal Index As Integer) As RawDataSet
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumPumpConfigs Then
                ConfigRawData = mvarConfigRawData(Index)
            End If
        End Get
    End Property

    Friend ReadOnly Property NumConfigs() As Integer
        Get
            NumConfigs = mvarNumPumpConfigs
        End Get
    End Property

    ''' <summary>
    ''' Uses the same 1-based bounds as ConfigRawData. An index outside that range returns 0, the
    ''' Integer default.
    ''' </summary>
    Friend ReadOnly Property OrigainalConfigIndex(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumPumpConfigs Then
                OrigainalConfigIndex = mvarOriginalConfigIndex(Index)
            End If
        End Get
    End Property

#End Region

End Class

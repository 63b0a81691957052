Partial Friend Class CurveFit_Form

#Region "RENVEVIA Variables"
    Inherits System.Windows.Forms.Form

#End Region

#Region "Enums"
    '******************************************************
    'Enumerations
    '******************************************************

    Private Enum ActionEnum
        ActionPaste = 1
        ActionClearTable = 2
        ActionClearAll = 3
        ActionImport = 4
        ActionCopy = 5
    End Enum

    Private Enum ConfigDataRows
        rowFixed = 0
        rowParameter = 1
        rowParameterUnits = 2
    End Enum
    Friend Enum pumpcomptypeEnum
        pumpcomptypePump = 0
        pumpcomptypeCompressor = 1
        pumpcomptypeFan = 2
        pumpcomptypePAT = 3
        pumpcomptypeCompressorMap = 4
    End Enum


    Friend Structure CurveFitConstStruct
        Dim NumConstants As Integer
        Dim CurveFitType As GlobalDeclarations.curvefittypeEnums
        Dim ConstVal() As Single
    End Structure

    Private Enum ConfigStatus
        statusNONE
        statusEditing
        statusCurveDone
        statusOtherData
        statusView
    End Enum

    'Structure to store chart Title
    '-----------------------------------------------
    Private Structure DataChartStruct
        Dim ChartOrder As Integer 'This stores the chart type
        Dim DoesChartHaveData As Boolean  'This is here to tell if there is data for the chart type
        Dim TabCaption As String  'Caption of the page used for curve fit form
        Dim Title As String  'Caption of the page used for each compressor
        Dim XCol As Integer  'This stores which colulmn is the x value
        Dim NumYCols As Integer  'This stores how many y columns there are
        Dim YCol() As Integer 'stores which column represents YCol, [0] = first yCol,[1]=second ycol and so forth
        Dim YOnRight() As Boolean  'store the corresponding yaxis setting, true = right, false = left
        Dim YDataOnly() As Boolean  'This tells if the corresponding ydata has to be in pump data table
        Dim ShowYAxisText() As Boolean  'This tells if the corresponding YAxis Text has to be hidden
    End Structure

    Private Enum EditGridEnum
        editgridData = 0
        editgridPressDensity = 1
        editgridPressEnthalpy = 2
        editgridMeshData = 3
    End Enum

    'Enumerated data types for colDataTypeBase of pump data arrays, RENVEVIAStr(95) values
    Private Enum colDataTypeEnum
        colDataTypeCount = 0                'Unknown (Not used)
        colDataTypeTime                     'Time data (Used internally)
        colDataTypeVolMassFlow              'Volumetric or Mass Flow
        colDataTypeHeadPressure             'Head/Pressure Rise (Same data type)
        colDataTypeNPSH                     'NPSH
        colDataTypeEffPower                 'Effeciency/Power (Same data type)
        colDataTypeKVariable                '"K" for orificing or valve closure
        colDataTypeCvVariable               'Cv
        colDataTypeHeatRate                 'Heat Rate
        colDataTypeTemperature              'Temperature
        colDataTypeDensity                  'Rho=f(P) (Used internally)
        colDataTypeDensityTable             'End-User density table: Rho=f(P,T)
        colDataTypeEnthalpyTable            'End-User enthalpy table: H=f(P,T)
        colDataTypeRidityCoeff              'Rigidity Coeffecient (Used internally)
        colDataTypeSolidRatio               'Coefecient of Solid Hindrance (Used internally)
        colDataTypeSpecificHeat             'Cp=f(P,T)      (Used internally)
        colDataTypeThermalConductivity      'Kcp=f(P,T)     (Used internally)
        colDataTypeVaporPressure            'Pvp=f(T)       (Used internally)
        colDataTypeViscosity                'Mu=f(T)        (Used internally)
        colDataTypeYieldStress              'TauY=f(Theta)  (Used internally)
        colDataTypeBulkModulus              'Bulk Modulus   (Used internally)
        colDataTypePoissonRatio             'Poisson Ratio  (Used internally)
        colDataTypeShearRate                'Theta=f(Tau)   (Used internally)
        colDataTypeShearStress              'Tau=f(Theta)   (Used internally)
        colDataTypeLogShearRate             'Log(Theta)=f(Log(Tau)   (Used internally)
        colDataTypeLogShearStress           'Log(Tau)=f(Log(Theta)   (Used internally)
        'NOTE:  TAU == "shear stress", and Theta == "shear rate"
        colDataTypeKvVariable
        colDataTypeVelocity
        colDataTypeAcceleration
        colDataTypeEnthalpyCurveFit
        colDataTypeEnthropyCurveFit
        'The pump curve's columns
        colDataTypeHead = colDataTypeHeadPressure
        colHead = colDataTypeHeadPressure
        colPressure = colDataTypeNPSH
        colEff = colDataTypeEffPower
    End Enum
    Friend Enum colDependantTypeEnum
        colNotCurveFit = 0
        colIndependantX = 1
        colDependantY = 2
    End Enum

    Private Enum colEditTypeEnum
        colEditFixed = 0
        colEditNo = 1
        colEditYes = 2
        colEditOptional = 3
        colEditHidden = 4
    End Enum

    Private Enum formusageEnum
        formusagePump = 1
        formusageNonPumpJct = 2
        formusageFluidProperties = 3
        formusagePipeProperties = 4
        formusageInsulationProperties = 5
        formusageSpecialValve = 6
        formusageHexHeatRate = 7
        formusageReliefValve = 8
        formusageSolidProperties = 9
        formusageNSLPowerLaw = 10
        formusageNSLBinghamPlastic = 11
        formusageCheckValveDecelData = 12
        formusageNSLHerschelBulkley = 13
        formusageSpecialFC = 14
        formusageNSLVaporPressure = 15
        formusageNSLRecondenserPressure = 16
    End Enum

    Private Enum pumpconfigtype
        configSimple = 0
        configMultiple = 1
        configOther = 2
    End Enum

#End Region 'Enums

#Region "Form Functions"

    ''' <summary>
    ''' Removes one configuration and closes the gap. The three arrays are sized with an upper bound
    ''' equal to mvarNumPumpConfigs and must stay the same length. LocalPumpConfig must lie in
    ''' 0..mvarNumPumpConfigs. Example: with a count of 3, removing 1 moves slots 2 and 3 down to 1
    ''' and 2, clears slot 3, then shrinks all arrays to an upper bound of 2.
    ''' </summary>
    Private Sub RemovePumpConfig(ByVal LocalPumpConfig As Integer) 'This routine removes the appropriate pump config
        mvarPumpConfig(LocalPumpConfig) = Nothing
        mvarConfigRawData(LocalPumpConfig) = Nothing
        ' The original-index entries shift with the same loop as the other two arrays, so each
        ' remaining configuration keeps its link to its raw data set.
        For i = LocalPumpConfig + 1 To mvarNumPumpConfigs
            mvarPumpConfig(i - 1) = mvarPumpConfig(i)
            mvarConfigRawData(i - 1) = mvarConfigRawData(i)
            mvarOriginalConfigIndex(i - 1) = mvarOriginalConfigIndex(i)
        Next i
        ' The last slot now holds a copy of the previous entry, so clear it before ReDim Preserve
        ' drops it.
        mvarPumpConfig(mvarNumPumpConfigs) = Nothing
        mvarConfigRawData(mvarNumPumpConfigs) = Nothing
        mvarNumPumpConfigs = mvarNumPumpConfigs - 1
        ReDim Preserve mvarPumpConfig(mvarNumPumpConfigs)
        ReDim Preserve mvarConfigRawData(mvarNumPumpConfigs)
        ReDim Preserve mvarOriginalConfigIndex(mvarNumPumpConfigs)
    End Sub


#End Region 'Form Functions

    Private Sub CMB_MeshDataType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_MeshDataType.SelectedIndexChanged

        ' List positions 0 and 1 both mean a specification. They are mapped through
        ' AFTListGetIndex rather than compared as raw SelectedIndex values.
        If CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(0) Or
            CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(1) Then     'using specification

            LBL_D50.Enabled = True
            LBL_D85.Enabled = True
            LBL_MaxParticleDiameter.Enabled = True
            Call EnableTextBox(TXT_D50, True, False, False)
            Call EnableTextBox(TXT_D85, True, False, False)
            Call EnableTextBox(TXT_D100, True, False, False)
            Call EnableTextBox(TXT_D50, False, False, False)
            Call EnableTextBox(TXT_D85, False, False, False)
            Call EnableTextBox(TXT_D100, False, False, False)
            CMB_D50_Units.Enabled = True

        ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(2) Then     'using size range table
            LBL_D50.Enabled = False
            LBL_D85.Enabled = False
            LBL_MaxParticleDiameter.Enabled = False

            TXT_D50.Enabled = False
            TXT_D85.Enabled = False
            TXT_D100.Enabled = False

            ' With a size range table, the D50, D85 and maximum diameter inputs and their units do
            ' not apply.
            CMB_D50_Units.Enabled = False

        End If

        'update the mesh sizes grid for a new data type

        Call SetupMeshSizeGrid()

    End Sub

    Private Sub GRD_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_MeshData.BeforeMouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            CurrentEditGrid = EditGridEnum.editgridMeshData
            Call mEditGrid.Show(sender, e.X, e.Y)
            ' Cancelling stops the grid from handling the right-click itself, so only the menu
            ' responds.
            e.Cancel = True
        Else
        End If
    End Sub


    Private Sub GRD_MeshData_KeyDownEdit(ByVal eventSender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles GRD_MeshData.KeyDownEdit
        ' Pasting does not return early. The arrow and Enter checks below still run for the same
        ' key event.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            Call SpecWindowPasteMultipliers(GRD_MeshData, False)
        End If
        With GRD_MeshData
            If e.KeyCode = Keys.Right Then      'move cell focus right if not on last column
                ' At the last column the focus stays put, and the edit is committed instead of
                ' being moved.
                If e.Col < (.Cols - 1) Then                  'leave focus at end of row
                    .Select(e.Row, .Col + 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Left Then      'move cell focus left if not on first column
                ' Column 0 is never entered from the left arrow. Focus stops at column 1.
                If e.Col > 1 Then                           'leave focus at beginning of row
                    .Select(e.Row, .Col - 1)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            ElseIf e.KeyCode = Keys.Return Then  'move cell focus down if not on last row
                ' At the last row Enter commits the edit in place rather than moving down.
                If e.Row < (.Rows - 1) Then
                    .Select(e.Row + 1, .Col)
                Else
                    .Select(e.Row, e.Col)
                    .FinishEditing()
                End If
            End If
        End With

    End Sub

    Private Sub GRD_PressDensity_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_PressDensity.BeforeMouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            CurrentEditGrid = EditGridEnum.editgridPressDensity
            Call mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else

        End If
    End Sub

    Private Sub GRD_PressEnthalpy_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_PressEnthalpy.BeforeMouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            CurrentEditGrid = EditGridEnum.editgridPressEnthalpy
            Call mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else

        End If
    End Sub

    Private Sub mEditGrid_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' mClear and mPaste are not set in this branch, so they keep whatever visibility the
        ' previous opening left.
        If CurrentEditGrid = EditGridEnum.editgridPressDensity Or CurrentEditGrid = EditGridEnum.editgridPressEnthalpy Then
            mImport.Visible = False
            mChangeMaxDataPoints.Visible = False
            ToolStripSeparator1.Visible = False
        ElseIf CurrentEditGrid = EditGridEnum.editgridMeshData AndAlso CMB_MeshDataType.SelectedIndex = 1 Then      'use given mesh size table
            mImport.Visible = False
            mClear.Visible = False
            mChangeMaxDataPoints.Visible = False
            mPaste.Visible = False
            ToolStripSeparator1.Visible = False
        Else
            mImport.Visible = True
            mClear.Visible = True
            mChangeMaxDataPoints.Visible = True
            mPaste.Visible = True
            ToolStripSeparator1.Visible = True
        End If
    End Sub

    Private Sub BTN_EditEnthalpyPressures_DropdownRectangleClicked(sender As Object, e As EventArgs) Handles BTN_EditEnthalpyPressures.DropdownRectangleClicked

        CurrentEditGrid = EditGridEnum.editgridPressEnthalpy

        ' The menu opens directly below the button. The sender must be a Button, or DirectCast
        ' throws.
        Call mEditGrid.Show(sender, 0, DirectCast(sender, Button).Height)


    End Sub

    Private Sub BTN_EditDensityPressures_DropdownRectangleClicked(sender As Object, e As EventArgs) Handles BTN_EditDensityPressures.DropdownRectangleClicked

        ' Set before Show so the Opening handler hides the items that do not apply to the density
        ' pressure table.
        CurrentEditGrid = EditGridEnum.editgridPressDensity

        Call mEditGrid.Show(sender, 0, DirectCast(sender, Button).Height)


    End Sub

End Class

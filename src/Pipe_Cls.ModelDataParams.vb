' Maintains a pipe's model-data parameters: a catalog of parameter IDs and labels, a checked list
' built from that catalog, and a reset of the chosen parameters. The catalog varies with the
' equivalent-length display setting, the complexity level and the fluid type. FillMDSelection
' takes its items from GeneralPipeDataObj's catalog but ticks them by this pipe's MDParamIndex. A
' separate private function gives the flow diameter left once internal insulation is subtracted,
' chosen by geometry.
Option Strict On
Option Explicit On

Imports RENVEVIALibrary

Partial Friend Class Pipe_Cls


   'Number of pipe We can maybe get rid of these. jusr fo rmaterial dialogs

    'Solver variables
    'Formally private pipe variables

   Private Function ReducedHydraulicDiameterForInternalInsulation _
          (Optional ByRef diaChangeType As GlobalDeclarations.diaChangeEnum = GlobalDeclarations.diaChangeEnum.diaSolver, Optional ByRef ErrorFlag As Boolean = False) _
          As Single

      ' In EXE_Mode a runtime error skips to the next statement, so the function returns whatever
      ' value was last assigned.
      If EXE_Mode Then On Error Resume Next

      Dim WidthFt As Single 'Internal units
      Dim HeightFt As Single 'Internal units

      ' The two input cases start from mvarIDFeet and the two solver cases from mvarSolverIDFeet.
      Select Case diaChangeType
         Case GlobalDeclarations.diaChangeEnum.diaInput, GlobalDeclarations.diaChangeEnum.diaInputReduced
            ReducedHydraulicDiameterForInternalInsulation = CSng(Me.mvarIDFeet)
         Case GlobalDeclarations.diaChangeEnum.diaSolver, GlobalDeclarations.diaChangeEnum.diaSolverReduced
            ReducedHydraulicDiameterForInternalInsulation = Me.mvarSolverIDFeet
      End Select

      ' Any result at or below zero is clamped to 0.001 and ErrorFlag is set, so callers never
      ' divide by zero.
      Select Case Me.mvarGeometry
         Case 0, 3
            ' The lining covers both sides, so twice its thickness comes off. For example, a 1.0
            ' ft diameter with 0.1 ft insulation gives 0.8 ft.
            ReducedHydraulicDiameterForInternalInsulation = ReducedHydraulicDiameterForInternalInsulation - (2 * Me.InternalInsulationTotalThicknessFt)
            If ReducedHydraulicDiameterForInternalInsulation <= 0 Then
               ReducedHydraulicDiameterForInternalInsulation = 0.001
               ErrorFlag = True
            End If
         Case 1
            If UnitsExist(Me.mvarNonCylinderDimension1Units) And UnitsExist(Me.mvarNonCylinderDimension2Units) Then
               WidthFt = Convert_To_Feet(Me.mvarNonCylinderDimension1Units) * Me.mvarNonCylinderDimension1
               HeightFt = Convert_To_Feet(Me.mvarNonCylinderDimension2Units) * Me.mvarNonCylinderDimension2
               ReducedHydraulicDiameterForInternalInsulation = WidthFt - HeightFt
               If ReducedHydraulicDiameterForInternalInsulation <= 0 Then
                  ReducedHydraulicDiameterForInternalInsulation = 0.001
                  ErrorFlag = True
               End If
            End If
         Case 2
            'do we do anything here?
         Case 4
            Dim DuctWidthFt As Single = Me.ReducedDuctDimensionForInternalInsulation(Me.mvarSolverDuctWidthFeet)
            Dim DuctHeightFt As Single = Me.ReducedDuctDimensionForInternalInsulation(Me.mvarSolverDuctHeightFeet)
            ' Rectangular hydraulic diameter 2wh/(w+h) from the reduced sides. For example, 2 ft
            ' by 1 ft gives 4/3, about 1.333 ft.
            ReducedHydraulicDiameterForInternalInsulation = (2 * DuctWidthFt * DuctHeightFt) / (DuctWidthFt + DuctHeightFt)
            ' Each side is checked after the division, so a zero or negative side overrides any
            ' value that division produced.
            If DuctWidthFt <= 0 Then
               ReducedHydraulicDiameterForInternalInsulation = 0.001
               ErrorFlag = True
            End If
            If DuctHeightFt <= 0 Then
               ReducedHydraulicDiameterForInternalInsulation = 0.001
               ErrorFlag = True
            End If
      End Select
   End Function

   Friend Sub ClearAllDesignLimits_DEAD()

   End Sub

   ''' <summary>
   ''' Maps each parameter ID to its display label. Key -1 stands for the scenario-existence entry.
   ''' If a key were added twice, Add would raise an error.
   ''' </summary>
   Friend Function GetMDParamDictionary() As Dictionary(Of Integer, String)
      Dim sDict As New Dictionary(Of Integer, String)
      If EXE_Mode Then On Error Resume Next
      With sDict
         .Add(-1, "_Exists in Scenario")
         'First add unit paramters
         .Add(1, "Name")
         .Add(10, "Pipe Defined")
         .Add(150, "Zero-Length Connector")
         .Add(7, "Length")
         .Add(152, "Number of Int. Elevations")
         .Add(9, "Hydraulic Diameter")
         .Add(136, "Wavespeed Source")
         .Add(135, "Wavespeed")
         .Add(137, "Impedance")
         .Add(11, "Roughness")
         ' ID 13 keeps the same key but changes its label with the equivalent-length display
         ' setting.
         If ShowEquivalentLengths Then
            .Add(13, "Added Equivalent Length")
         Else
            .Add(13, "Losses (K)")
         End If

         .Add(53, "Design Factor")
         .Add(54, "Design Factor For Losses")

         ' Scaling, scaled diameter and parallel-pipe entries appear only below complexity level
         ' 100.
         If ComplexityLevel < 100 Then
            .Add(104, "Scaling Factor")
            .Add(105, "Scaled Hydraulic Diameter")
            .Add(12, "Number Parallel Pipes")
         End If


         'Some guessing paramaters
         .Add(121, "Partially Full Initially")
         .Add(28, "Initial Flow Guess")
         .Add(40, "Connected Junctions")

         'Added other paramters.  
         'Pipe View
         .Add(4, "Material")
         .Add(5, "Size")
         .Add(6, "Type")
         .Add(60, "Viscosity Model")
         If ComplexityLevel < 100 Then
            .Add(61, "Stock Type")
         End If
         .Add(62, "Viscosity Data")

         .Add(14, "Fluid")
         ' Pressure is listed only for fluid types 2 to 4, 6 and 7.
         Select Case Me.FluidType
            Case 2 To 4, 6, 7
               .Add(15, "Pressure")
         End Select

         .Add(16, "Temperature")
         .Add(17, "Density")
         .Add(18, "Viscosity")
         .Add(20, "Bulk Modulus")
         .Add(19, "Vapor Pressure")

         .Add(130, "Wall Thickness")
         .Add(131, "Modulus of Elasticity")
         .Add(132, "Poisson Ratio")
         .Add(134, "Restraint Constant")
         .Add(133, "Restraint Type")
         .Add(145, "Modulus of Rock/Soil Rigidity")

         .Add(155, "Wavespeed Increase")

         'Stagnant property used to set the pressure at no-flow in a valve output chart
         .Add(139, "Stagnant Pressure")

         If ComplexityLevel < 100 Then
            .Add(52, "Number of Design Alerts")
         End If

         'Rendering variables
         .Add(2, "Show Number/Name/Size/Schedule")
         .Add(41, "Show On Workspace")
         .Add(42, "Show In Output")
         .Add(43, "Show On Visual Report")

         'Pipe variables for displaying equivalent lengths in tabular output
         .Add(153, "Show Equivalent Length Fittings")
         .Add(154, "Equivalent Length Units")

      End With
      Return sDict
   End Function

   Friend Sub FillMDSelection(ByRef LocalList As AFTCheckedListBox)
      If EXE_Mode Then On Error Resume Next
      Dim i As Integer
      With LocalList
         ' Items are added between BindStart and BindEnd, so the list is filled as one batch.
         .BindStart()
         Dim sDict As Dictionary(Of Integer, String) = GeneralPipeDataObj.GetMDParamDictionary()
         'Patch for exists
         If sDict.ContainsKey(-1) Then sDict.Remove(-1)
         Dim sVal As String
         Dim nVal As Integer
         For Each nVal In sDict.Keys
            sVal = sDict.Item(nVal)
            .AFTListAdd(sVal, nVal)
         Next
         .BindEnd()
      End With
      With LocalList
         ' An item is ticked when MDParamIndex returns a positive index for its ID. Any other
         ' result leaves it unticked.
         For i = 0 To .AFTList.Count - 1
            Dim oItem As AFTListItem = LocalList.AFTList.Item(i)
            Dim nIndex As Integer = Me.MDParamIndex(oItem.Value)
            If nIndex > 0 Then
               .SetItemChecked(i, True)
            End If
         Next
         ' Clears the highlighted row without changing the ticks.
         .SelectedIndex = -1
      End With
   End Sub

   Friend Sub ClearAllMDParams()
      If EXE_Mode Then On Error Resume Next
      ' Sets the count to zero and reallocates a two-slot array, discarding every stored
      ' parameter.
      Me.mvarNumMDParameters = 0
      ReDim Me.mvarMDParameters(0 To 1)
   End Sub


End Class

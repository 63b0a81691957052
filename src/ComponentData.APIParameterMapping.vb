' Translates a numeric API parameter ID into a read of the matching pipe or junction field. It
' fills the ByRef parameter record with a display name, a data type, a change-parameter
' equivalent, a value and units. Input parameters are read straight from the global PipeObj or
' JctObj arrays at ObjInfo.Index. Result parameters go to APIGetOutputParamValue with a pipe or
' junction output selector and a units string, and one result is read from the transient output
' file. Many junction entries return N/A when the component's current configuration does not use
' that field, while an incompatible object or an unknown ID yields ERR markers and an error
' message. The caller must settle ValidObject before the call, because it both pre-fills the error
' markers and guards every direct object read below.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.reflection

Imports System.Math
Imports ImpComponents.Pipe_Cls
Imports ImpComponents.BranchJunction_Cls
Imports CodeBase.Component_Mod.compTypeEnum
Imports CodeBase.GlobalDeclarations
Imports CodeBase.Common_Mod
Imports [TRANSLIBCOM].GlobalVariables
Imports [TRANSLIBCOM].GlobalSubs
Imports NationalInstruments.Analysis.Dsp.Filters
Imports CommandArgs
Imports DevExpress.Data.Filtering
Imports ImpComponents
Imports ImpCommon_Mod
Imports CodeBase.ProjectOptions_Mod
Imports CodeBase.SolverDefs_Mod
Imports CodeBase.PIPEDataProcs_Mod
Imports CodeBase.JUNCTIONDataProcs_Mod
Imports CodeBase.FileIO_Mod
Imports CodeBase.Output_Mod
Imports CodeBase.ComponentData.objtypesEnum
Imports CodeBase.ComponentData.ChangeParamsEnum


Partial Module ComponentData
#Region "API - Mapping Functions - Get Data"

    ''' <summary>
    ''' ParamInfo is passed ByRef, so everything this routine sets is seen by the caller in place
    ''' and nothing is returned. Which parameter is read depends only on ParamInfo.ID. ObjInfo.Index
    ''' is used as an index into PipeObj for the pipe entries and into JctObj for the junction
    ''' entries, so it has to point at the right kind of object for the ID requested. ObjInfo.Type
    ''' matters only for the result entries, where it chooses between the pipe and junction output
    ''' selector.
    ''' </summary>
    Friend Sub APIMapAndGetParameterData(ByRef ParamInfo As APIParameterInfo, ObjInfo As APIObjectInfo, ValidObject As Boolean)

        'Map PARAMINFO to the IMPULSE Data Objects and get the Parameter Value and Units
        'When ValidObject=False, the component's ParamID and an error message are returned

        If ValidObject = False Then
            ' The markers are written before the Select so they survive for an invalid object.
            ' Each branch below reads component data only inside an If ValidObject = True block,
            ' so in that case Value and Units keep ERR and ParamError keeps this message. Name and
            ' ChangeParamEquivalentID are still filled in, which tells the caller which parameter
            ' the rejected request referred to.
            ParamInfo.ParamError = "This parameter is not compatible with the given Object Type"
            ParamInfo.DataType = "ERR"
            ParamInfo.Value = "ERR"
            ParamInfo.Units = "ERR"
        End If

        ' Most branches accept two IDs that lead to the same field: a low number and one in the
        ' 5000 range. For example, both 27 and 5021 land in the branch that reads the pipe ID
        ' field, and both 0 and 5000 read the pipe length. The gap between the two numbers differs
        ' from block to block, so a new pair has to be added explicitly rather than worked out
        ' from an offset.
        Select Case ParamInfo.ID

            '****************************
            '**** PIPE OUTPUT PARAMS ****
            '****************************

            'Volumetric Flowrate
            Case 1
                ' Result entries use a ChangeParamEquivalentID of -1. IDs 1, 2, 3, 4, 7 and 15 all
                ' set it, and none of them reads an input field directly, so -1 separates computed
                ' results from settable inputs.
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = -1
                ' The suffix only changes the label. For a junction the name becomes "Volumetric
                ' Flow Rate Through Jct", and for any other object type it stays "Volumetric Flow
                ' Rate".
                ParamInfo.Name = "Volumetric Flow Rate" & If(ObjInfo.Type = AFTAPI.ObjectType.Junction, " Through Jct", "")
                ' A type code of 0 selects the pipe average-flow output and any other code selects
                ' the junction through-flow output. The units text is passed in so the helper can
                ' report the value in ft3/sec whatever units the model uses.
                APIGetOutputParamValue(ParamInfo, ObjInfo, ValidObject, If(CInt(ObjInfo.Type) = 0, PipeOutputParameters.OUT_PIPE_Q_AVG, JctOutputParameters.OUT_JCT_Q_THRU), "ft3/sec")

            'Mass Flowrate
            Case 2
                ' Same pattern as the volumetric entry above, but the mass-flow selectors are used
                ' and the result is requested in lbm/sec.
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = -1
                ParamInfo.Name = "Mass Flow Rate" & If(ObjInfo.Type = AFTAPI.ObjectType.Junction, " Through Jct", "")
                ' The pipe or junction choice here uses CInt(ObjInfo.Type) = 0, which is a
                ' different test from the Junction comparison used for the name on the line above.
                APIGetOutputParamValue(ParamInfo, ObjInfo, ValidObject, If(CInt(ObjInfo.Type) = 0, PipeOutputParameters.OUT_PIPE_MDOT, JctOutputParameters.OUT_JCT_M_THRU), "lbm/sec")

            'Fluid Temperature
            Case 3, 4
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = -1
                ' One branch serves both IDs, and the ID picks the label: 3 gives "Temperature
                ' Inlet" and 4 gives "Temperature Outlet". The same ID picks the inlet or outlet
                ' selector below.
                ParamInfo.Name = "Temperature " & If(ParamInfo.ID = 3, "Inlet", "Outlet")
                ' Temperature results are only requested when heat transfer is part of the model.
                ' Otherwise the branch reports an error instead of asking APIGetOutputParamValue
                ' for a value.
                If IsHeatTransferModeled() = True Then
                    If ParamInfo.ID = 3 Then
                        ' Inlet temperature goes to the pipe or junction inlet selector, and the
                        ' result is requested in deg. R.
                        APIGetOutputParamValue(ParamInfo, ObjInfo, ValidObject, If(CInt(ObjInfo.Type) = 0, PipeOutputParameters.OUT_PIPE_TO_IN, JctOutputParameters.OUT_JCT_TO_IN), "deg. R")
                    Else
                        ' Outlet temperature uses the matching outlet selectors, with the same
                        ' type test and the same deg. R units as the inlet case.
                        APIGetOutputParamValue(ParamInfo, ObjInfo, ValidObject, If(CInt(ObjInfo.Type) = 0, PipeOutputParameters.OUT_PIPE_TO_OUT, JctOutputParameters.OUT_JCT_TO_OUT), "deg. R")
                    End If
                Else
                    ' This case is reported as an error, not as N/A. With heat transfer off, ID 4
                    ' gives ParamError "Heat Transfer is not modeled - Cannot get Temperature
                    ' Outlet" and ERR for both Value and Units. DataType stays "Single" because it
                    ' was set earlier in this branch.
                    ParamInfo.ParamError = "Heat Transfer is not modeled - Cannot get " & ParamInfo.Name
                    ParamInfo.Value = "ERR"
                    ParamInfo.Units = "ERR"
                End If

            '*****************************
            '**** PIPE INPUT PARAMS ****
            '*****************************

            'Pipe Length
            Case 0, 5000
                ' Pipe input entries start here. Each one names a change-parameter constant, and
                ' the same constant is used both as ChangeParamEquivalentID and as the key for
                ' GetChangeParamText. That keeps the reported name consistent with the setting it
                ' corresponds to.
                ParamInfo.DataType = "Single"
                ' ChangeParamEquivalentID tells the caller which change parameter controls this
                ' input, so a value read here can be matched to the setting that would change it.
                ParamInfo.ChangeParamEquivalentID = prmPipeLength
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeLength)
                ' The guard keeps an invalid object from being indexed into PipeObj. Without it, a
                ' junction index or an index out of range would read the wrong element or fail.
                If ValidObject = True Then
                    ' LengthTotal is reported, with the units stored on the same pipe next to it.
                    ' Value and Units come straight from the object and are not converted here.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).LengthTotal
                    ParamInfo.Units = PipeObj(ObjInfo.Index).LengthUnits
                End If

            'FLM pipe design fct
            Case 16, 5010
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFctAddLoss
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFctAddLoss)
                If ValidObject = True Then
                    ' Design factors have no units, so the units text is fixed to None instead of
                    ' being read from the object.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).DesignFactorLosses
                    ParamInfo.Units = "None"
                End If

            'FHT pipe design fct
            Case 17, 5011
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFctHT
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFctHT)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).DesignFactorHeatTransfer
                    ParamInfo.Units = "None"
                End If

            'Pipe design fct
            Case 18, 5012
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFct
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFct)
                If ValidObject = True Then
                    ' DesignFactor is indexed with diaInput, so the value reported is the one held
                    ' in the input slot of that indexed property.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).DesignFactor(diaChangeEnum.diaInput)
                    ParamInfo.Units = "None"
                End If

            'Special Condition
            Case 19, 5013
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeSpecialCond
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeSpecialCond)
                If ValidObject = True Then
                    ' SpecialCondition is returned as its stored code with Units None. No lookup
                    ' to a descriptive name is done here.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).SpecialCondition
                    ParamInfo.Units = "None"
                End If

            'Operational optimisation Levels
            Case 20, 5014
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeOptLevel
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeOptLevel)
                If ValidObject = True Then
                    ' OptimizeFlag is reported as it is stored, as a number with Units None.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).OptimizeFlag
                    ParamInfo.Units = "None"
                End If

            'Named change factor
            Case 21, 5015
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeName
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeName)
                If ValidObject = True Then
                    ' The scaling factor is read from the diaInput slot, the same way DesignFactor
                    ' is indexed above.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).ScalingFactor(diaChangeEnum.diaInput)
                    ParamInfo.Units = "None"
                End If

            'FO pipe heat transfer design fct
            Case 22, 5016
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFctHT
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFctHT)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).Name
                    ParamInfo.Units = "None"
                End If

            'Input flowrate
            Case 23, 5017
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeInitialGuessFlowrate
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeInitialGuessFlowrate)
                If ValidObject = True Then
                    ' InitialFlow is reported together with InitialFlowUnits from the same pipe,
                    ' so the caller gets the value in whatever units it was entered.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).InitialFlow
                    ParamInfo.Units = PipeObj(ObjInfo.Index).InitialFlowUnits
                End If

            'Nominal Pipe Size
            Case 24, 5018
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeNominalSizeSet
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeNominalSizeSet)
                If ValidObject = True Then
                    ' Size is returned with Units None, unlike the length and roughness entries,
                    ' which report stored units.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).Size
                    ParamInfo.Units = "None"
                End If

            'Nominal Type
            Case 26, 5020
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeNominalTypeSet
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeNominalTypeSet)
                If ValidObject = True Then
                    ' MaterialType is returned as stored with Units None. The material entry below
                    ' reads the separate Material field.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).MaterialType
                    ParamInfo.Units = "None"
                End If

            'Material - Pipe
            Case 44, 5038
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeMaterial
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeMaterial)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).Material
                    ParamInfo.Units = "None"
                End If

            'ID
            Case 27, 5021
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeID
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeID)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).ID
                    ParamInfo.Units = "None"
                End If

            'Duct Height
            Case 28, 5022
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDuctHeight
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDuctHeight)
                If ValidObject = True Then
                    ' NonCylinderDimension1 is shared storage: IDs 28, 30 and 43 all read it. The
                    ' same stored number is returned whichever of those three IDs is asked for, so
                    ' a change to how this field is stored affects all three.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).NonCylinderDimension1
                    ParamInfo.Units = PipeObj(ObjInfo.Index).NonCylinderDimension1Units
                End If

            'Duct width
            Case 29, 5023
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDuctWidth
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDuctWidth)
                If ValidObject = True Then
                    ' NonCylinderDimension2 is read by IDs 29, 31 and 42. As with the first
                    ' dimension, the same stored number comes back for each of them.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).NonCylinderDimension2
                    ParamInfo.Units = PipeObj(ObjInfo.Index).NonCylinderDimension2Units
                End If

            'FLM flow area
            Case 30, 5024
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeFlowArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeFlowArea)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).NonCylinderDimension1
                    ParamInfo.Units = PipeObj(ObjInfo.Index).NonCylinderDimension1Units
                End If

            'FHT wettedPerimeter
            Case 31, 5025
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeWetPerim
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeWetPerim)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).NonCylinderDimension2
                    ParamInfo.Units = PipeObj(ObjInfo.Index).NonCylinderDimension2Units
                End If

            'Specifiedlosses
            Case 32, 5026
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeSpecifiedLoss
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeSpecifiedLoss)
                If ValidObject = True Then
                    ' Losses is reported with Units None.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).Losses
                    ParamInfo.Units = "None"
                End If

            'Roughness Value - Pipe
            Case 33, 5027
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeRoughnessValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeRoughnessValue)
                If ValidObject = True Then
                    ' Roughness is reported with RoughnessUnits from the same pipe.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).Roughness
                    ParamInfo.Units = PipeObj(ObjInfo.Index).RoughnessUnits
                End If

            'Heat Flux - Pipe
            Case 34, 5028
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeHeatFlux
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeHeatFlux)
                If ValidObject = True Then
                    ' U is reported with its stored U_Units.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).U
                    ParamInfo.Units = PipeObj(ObjInfo.Index).U_Units
                End If

            'Heat Rate - Pipe
            Case 35, 5029
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeHeatRate
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeHeatRate)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).U
                    ParamInfo.Units = PipeObj(ObjInfo.Index).U_Units
                End If

            'Ambient Temperature - Pipe
            Case 36, 5030
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeAmbTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeAmbTemp)
                If ValidObject = True Then
                    ' AmbientTemperature is paired with its own units field, so a temperature
                    ' entered in any unit comes back in that unit.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).AmbientTemperature
                    ParamInfo.Units = PipeObj(ObjInfo.Index).AmbientTemperatureUnits
                End If

            'Ambient Velocity - Pipe
            Case 37, 5031
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeAmbVelocity
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeAmbVelocity)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).AmbientFluidVelocity
                    ParamInfo.Units = PipeObj(ObjInfo.Index).AmbientFluidVelocityUnits
                End If

            'Soil Temperaturem
            Case 38, 5032
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeSoilTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeSoilTemp)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).AmbientTemperature
                    ParamInfo.Units = PipeObj(ObjInfo.Index).AmbientTemperatureUnits
                End If

            'Buried Depth
            Case 39, 5033
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeBuriedDepth
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeBuriedDepth)
                If ValidObject = True Then
                    ' Buried depth is taken from HTResistance element 6's Thickness, but its units
                    ' come from PipeSoilDepthUnits and not from the resistance element.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).HTResistance(6).Thickness
                    ParamInfo.Units = PipeObj(ObjInfo.Index).PipeSoilDepthUnits
                End If

            'User HTC - Pipe External Resistance
            Case 40, 5034
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeUserExtConvectionCoeff
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeUserExtConvectionCoeff)
                If ValidObject = True Then
                    ' The external coefficient also comes from HTResistance element 6, the same
                    ' element that supplies the buried-depth thickness. Its units are taken from
                    ' the pipe's U_Units.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).HTResistance(6).ConvectionCoeff
                    ParamInfo.Units = PipeObj(ObjInfo.Index).U_Units
                End If

            'User HTC - Pipe Internal Resistance
            Case 41, 5035
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeUserIntConvectionCoeff
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeUserIntConvectionCoeff)
                If ValidObject = True Then
                    ' The internal coefficient comes from HTResistance element 1, while the
                    ' external one above uses element 6. Changing either index changes which
                    ' resistance layer is reported.
                    ParamInfo.Value = PipeObj(ObjInfo.Index).HTResistance(1).ConvectionCoeff
                    ParamInfo.Units = PipeObj(ObjInfo.Index).U_Units
                End If

            'OD - Pipe
            Case 42, 5036
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeAnnularOD
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeAnnularOD)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).NonCylinderDimension2
                    ParamInfo.Units = "None"
                End If

            'ID - PIPE
            Case 43, 5037
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeAnnularID
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeAnnularID)
                If ValidObject = True Then
                    ParamInfo.Value = PipeObj(ObjInfo.Index).NonCylinderDimension1
                    ParamInfo.Units = "None"
                End If

            '*****************************
            '**** JUNCTION INPUT PARAMS ****
            '*****************************

            'FLM design fct
            Case 45, 5039
                ' From here on the entries read JctObj, so ObjInfo.Index has to be a junction
                ' index. ValidObject is the only check this routine makes that the index refers to
                ' a junction.
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFctAddLoss
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFctAddLoss)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).Elevation
                    ParamInfo.Units = JctObj(ObjInfo.Index).ElevationUnits
                End If

            'FHT design fct
            Case 46, 5040
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFctHT
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFctHT)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).ElevationOut
                    ParamInfo.Units = JctObj(ObjInfo.Index).ElevationUnits
                End If

            'Jct Design Fct
            Case 47, 5041
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeDesignFct
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeDesignFct)
                If ValidObject = True Then
                    ' Unlike the pipe design factor, the junction DesignFactor is read without a
                    ' diaInput index.
                    ParamInfo.Value = JctObj(ObjInfo.Index).DesignFactor
                    ParamInfo.Units = "None"
                End If

            'Special Condition
            Case 48, 5042
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeSpecialCond
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeSpecialCond)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).SpecialCondition
                    ParamInfo.Units = "None"
                End If

            'Operational optimisation Levels
            Case 49, 5043
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeOptLevel
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeOptLevel)
                If ValidObject = True Then
                    ' JctOptimizationLevel is returned as a number with Units None.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JctOptimizationLevel
                    ParamInfo.Units = "None"
                End If

            'Change Name
            Case 50, 5044
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeName
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeName)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).Name
                    ParamInfo.Units = "None"
                End If

            'Inlet Pressure Guess
            Case 51, 5045
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmPipeInitialGuessFlowrate
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmPipeInitialGuessFlowrate)
                If ValidObject = True Then
                    ' InitialPressure is reported with its stored units, InitialPressureUnits.
                    ParamInfo.Value = JctObj(ObjInfo.Index).InitialPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).InitialPressureUnits
                End If

            'Init Temp - Jct
            Case 52, 5046
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCommInitialGuessTemperature
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCommInitialGuessTemperature)
                If ValidObject = True Then
                    ' InitialTemperature is returned whether or not heat transfer is modeled. Only
                    ' some entries further down check IsHeatTransferModeled.
                    ParamInfo.Value = JctObj(ObjInfo.Index).InitialTemperature
                    ParamInfo.Units = JctObj(ObjInfo.Index).InitialTemperatureUnits
                End If

            'Junction Air Valve Type
            Case 53, 5047
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveType
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveType)
                If ValidObject = True Then
                    ' The air valve entries read the JAirValve sub-object directly. Whether the
                    ' object suits this ID is left to ValidObject, and no further junction-type
                    ' check is made in this branch.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.ValveType
                    ParamInfo.Units = "None"
                End If

            'Junction Air Valve Orifice Cd*A Inflow
            Case 54, 5048
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveOrificeCdAInflow
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveOrificeCdAInflow)
                If ValidObject = True Then
                    ' The inflow, outflow and intermediate orifice CdA values are three separate
                    ' fields, each reported with Units None.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.CdA_In
                    ParamInfo.Units = "None"
                End If

            'Junction Air Valve Orifice CdA Outflow
            Case 55, 5049
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveOrificeCdAOutflow
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveOrificeCdAOutflow)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.CdA_Out
                    ParamInfo.Units = "None"
                End If

            'Junction Air Valve Orifice CdA Intermediate Outflow
            Case 56, 5050
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveOrificeCdAIntermediate
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveOrificeCdAIntermediate)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.CdA_Intermediate_Out
                    ParamInfo.Units = "None"
                End If

            'Junction Air Valve Gas Pressure
            Case 57, 5051
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveGasPressure
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveGasPressure)
                If ValidObject = True Then
                    ' Gas pressure and gas temperature each carry their own units field from
                    ' JAirValve.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.GasExternalPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JAirValve.GasExternalPressureUnits
                End If

            'Junction Air Valve Gas Temperature
            Case 58, 5052
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveGasTemperature
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveGasTemperature)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.GasExternalTemperature
                    ParamInfo.Units = JctObj(ObjInfo.Index).JAirValve.GasExternalTemperatureUnits
                End If

            'Junction Air Valve Initial Gas Mass
            Case 59, 5053
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveInitialGasMass
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveInitialGasMass)
                If ValidObject = True Then
                    ' The initial gas mass is read from the field spelled InitalGasMass, with
                    ' Units None.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.InitalGasMass
                    ParamInfo.Units = "None"
                End If

            'Junction Air Valve Crack Pressure
            Case 60, 5054
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveCrackPressure
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveCrackPressure)
                If ValidObject = True Then
                    ' CrackPressure and the intermediate trigger below each report their own
                    ' stored units.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.CrackPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JAirValve.CrackPressureUnits
                End If

            'Junction Air Valve Trigger Pressure
            Case 61, 5055
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAirValveTrigger
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAirValveTrigger)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAirValve.IntermediateOrificeTrigger
                    ParamInfo.Units = JctObj(ObjInfo.Index).JAirValve.IntermediateOrificeTriggerUnits
                End If

            'Junction Area Change Loss Value
            Case 62, 5056
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAChangeLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAChangeLossValue)
                If ValidObject = True Then
                    ' The area-change loss and restricted area are read from JAreaChange without
                    ' any condition on its configuration.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAreaChange.LossValueUser
                    ParamInfo.Units = "None"
                End If

            'Junction Area Change Restricted Area
            Case 63, 5057
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctAChangeCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctAChangeCdA)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JAreaChange.RestrictedArea
                    ParamInfo.Units = "None"
                End If

            'Branch Imposed Flow
            Case 64, 5058
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctBranchImposedFlow
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctBranchImposedFlow)
                If ValidObject = True Then
                    ' BoundaryFlow and BoundaryTemperature of the branch sub-object each come back
                    ' with their own units.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JBranch.BoundaryFlow
                    ParamInfo.Units = JctObj(ObjInfo.Index).JBranch.BoundaryFlowUnits
                End If

            'Branch Imposed Temp
            Case 65, 5059
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctBranchImposedTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctBranchImposedTemp)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JBranch.BoundaryTemperature
                    ParamInfo.Units = JctObj(ObjInfo.Index).JBranch.BoundaryTemperatureUnits
                End If

            'Check Valve Forward Loss Value
            Case 66, 5060
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvLossValue)
                If ValidObject = True Then
                    ' Only loss types 0, 1 and 7 use a user loss value. Any other type returns N/A
                    ' for both Value and Units with no ParamError, so the call still counts as a
                    ' success; for example, LossType 3 gives N/A.
                    Select Case JctObj(ObjInfo.Index).JCheckValve.LossType
                        Case 0, 1, 7
                            ParamInfo.Value = JctObj(ObjInfo.Index).JCheckValve.LossValueUser
                            ParamInfo.Units = "None"
                        Case Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                    End Select
                End If

            'Check Valve Num Translating Disk diameter or Num Swingcheck Disk Area
            Case 67, 5061
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBArea)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The inertia model chooses which set of fields to read. Swing check uses
                        ' the plain DiskAreaUser fields, translating disk uses the _Trans fields,
                        ' and every other model gives N/A.
                        Select Case .ValveInertiaModel
                            Case CheckValve.checkvalveInertiaType.SwingCheck
                                ParamInfo.Value = .DiskAreaUser
                                ParamInfo.Units = .DiskAreaUserUnits
                            Case CheckValve.checkvalveInertiaType.TranslatingDisk
                                ParamInfo.Value = .DiskAreaUser_Trans
                                ParamInfo.Units = .DiskAreaUserUnits_Trans
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Check Valve Estimated Velocity Deceleration Interval
            Case 68, 5062
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvEstVelDecelerationInterval
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvEstVelDecelerationInterval)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The deceleration window only applies to the CloseOnDeceleration inertia
                        ' model. Any other model returns N/A.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration Then
                            ParamInfo.Value = .DecelWindowSize
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Disk Swing Distance to CG
            Case 69, 5063
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBSwingDistanceToCG
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBSwingDistanceToCG)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The distance to the centre of gravity only exists for the swing-check
                        ' model, so other models return N/A.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                            ParamInfo.Value = .LengthToCGUser
                            ParamInfo.Units = .LengthToCGUserUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Traditional check valve volicity forward close velocity
            Case 70, 5064
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvCustomVelForwardCloseVelocity
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvCustomVelForwardCloseVelocity)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The close velocity and the pressure-to-open entry further down are both
                        ' reported only for the Traditional inertia model.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional Then
                            ParamInfo.Value = .CloseVelocity
                            ParamInfo.Units = .CloseVelocityUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Disk Swing Inertia
            Case 71, 5065
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBSwingInertia
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBSwingInertia)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' Disk inertia belongs to the swing-check model only.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                            ParamInfo.Value = .DiskInertiaUser
                            ParamInfo.Units = .DiskInertiaUserUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Translating Disk Max Travel Length
            Case 72, 5066
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBTransMaxLength
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBTransMaxLength)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The maximum travel length is read only for the translating-disk model.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                            ParamInfo.Value = .MaxTravelLengthUser
                            ParamInfo.Units = .MaxTravelLengthUserUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Estimated Velocity Min Velocity To Open
            Case 73, 5067
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvEstVelMinVelocityToOpen
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvEstVelMinVelocityToOpen)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' Both conditions must hold: the CloseOnDeceleration model and
                        ' NonDimensional performance data. VB's And evaluates both sides, so the
                        ' performance type is read even when the model test already fails.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration And .PerformanceDataType = checkvalvePerformanceDataType.NonDimensional Then
                            ParamInfo.Value = .MinFullOpenVelocityUser
                            ParamInfo.Units = .MinFullOpenVelocityUserUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Custom Velocity Pressure To Open
            Case 74, 5068
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvCustomVelPressureToOpen
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvCustomVelPressureToOpen)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.Traditional Then
                            ' DeltaPressure is returned with DeltaPressureUnits when the model is
                            ' Traditional.
                            ParamInfo.Value = .DeltaPressure
                            ParamInfo.Units = .DeltaPressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Num Translating Disk Spring Constant or Num Swingcheck Spring Constant
            Case 75, 5069
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBSpringConst
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBSpringConst)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' As with the disk area, swing check and translating disk keep separate
                        ' spring-constant fields, and the _Trans pair belongs to the translating
                        ' disk.
                        Select Case .ValveInertiaModel
                            Case CheckValve.checkvalveInertiaType.SwingCheck
                                ParamInfo.Value = .SpringConstantUser
                                ParamInfo.Units = .SpringConstantUserUnits
                            Case CheckValve.checkvalveInertiaType.TranslatingDisk
                                ParamInfo.Value = .SpringConstantUser_Trans
                                ParamInfo.Units = .SpringConstantUserUnits_Trans
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Check Valve Translating Disk Spring Force
            Case 76, 5070
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBTransSpringForce
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBTransSpringForce)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The closed-valve spring force is reported only for translating-disk
                        ' valves.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                            ParamInfo.Value = .ValveClosedForceUser
                            ParamInfo.Units = .ValveClosedForceUserUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Swing Check Spring Torque
            Case 77, 5071
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBSwingSpringTorque
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBSwingSpringTorque)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The torque is reported only when the model is swing check and UnitsExist
                        ' returns True for SpringConstantUserUnits. If either test fails, the
                        ' result is N/A.
                        If .ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck And CommonStrings.UnitsExist(.SpringConstantUserUnits) = True Then
                            ParamInfo.Value = .ValveClosedTorqueUser
                            ParamInfo.Units = .ValveClosedTorqueUserUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Check Valve Translating Disk or Swing Disk weight
            Case 78, 5072
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvFBWeight
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvFBWeight)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' The disk weight follows the same split as the area and spring constant:
                        ' plain fields for swing check, _Trans fields for translating disk, N/A
                        ' otherwise.
                        Select Case .ValveInertiaModel
                            Case CheckValve.checkvalveInertiaType.SwingCheck
                                ParamInfo.Value = .DiskWeightUser
                                ParamInfo.Units = .DiskWeightUserUnits
                            Case CheckValve.checkvalveInertiaType.TranslatingDisk
                                ParamInfo.Value = .DiskWeightUser_Trans
                                ParamInfo.Units = .DiskWeightUserUnits_Trans
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Check Valve Xt
            Case 79, 5073
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvXt
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvXt)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' IDs 79 and 80 both return RestrictedArea with RestrictedAreaUnits and
                        ' differ only in the loss types they accept: 0 and 7 here, 1 and 3 for the
                        ' CdA entry. For any one valve, at most one of the two returns a number.
                        Select Case .LossType
                            Case 0, 7
                                ParamInfo.Value = .RestrictedArea
                                ParamInfo.Units = .RestrictedAreaUnits
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Check Valve CdA
            Case 80, 5074
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCheckVlvCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCheckVlvCdA)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JCheckValve
                        ' Loss types 1 and 3 accept the restricted area as CdA. Types 0 and 7 give
                        ' N/A here but a number from the Xt entry above.
                        Select Case .LossType
                            Case 1, 3
                                ParamInfo.Value = .RestrictedArea
                                ParamInfo.Units = .RestrictedAreaUnits
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Control Valve Setting
            Case 81, 5075
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCtrlValveSetting
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCtrlValveSetting)
                If ValidObject = True Then
                    ' ControlValue is reported with Units None and no loss-type condition.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JControlValve.ControlValue
                    ParamInfo.Units = "None"
                End If

            'Control Valve Full Open Loss
            Case 82, 5076
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCtrlValveFullOpenLoss
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCtrlValveFullOpenLoss)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JControlValve
                        ' The full-open loss is accepted for loss types 0, 1 and 7, the same set
                        ' the check valve loss entry uses.
                        Select Case .LossType
                            Case 0, 1, 7
                                ParamInfo.Value = .FullOpenLoss
                                ParamInfo.Units = "None"
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Control Valve Xt
            Case 83, 5077
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctCtrlValveXt
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctCtrlValveXt)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JControlValve
                        ' This accepts fewer loss types than the full-open loss entry. LossType 1
                        ' gives a loss value from ID 82 but N/A here.
                        Select Case .LossType
                            Case 0, 7
                                ParamInfo.Value = .FullOpenXt
                                ParamInfo.Units = "None"
                            Case Else
                                ParamInfo.Value = "N/A"
                                ParamInfo.Units = "N/A"
                        End Select
                    End With
                End If

            'Elbow Loss Value
            Case 84, 5078
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctElbowLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctElbowLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JElbow
                        ' Only ElbowType 3 reports the user loss value. Every other elbow type
                        ' returns N/A.
                        If .ElbowType = 3 Then
                            ParamInfo.Value = .LossValueUser
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Elbow Restricted Area
            Case 85, 5079
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctElbowCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctElbowCdA)
                If ValidObject = True Then
                    ' Unlike the loss value above, the elbow restricted area is returned whatever
                    ' the elbow type.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JElbow.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JElbow.RestrictedAreaUnits
                End If

            'Flow-known flowrate
            Case 86, 5080
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctFlowKnownFlowSet
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctFlowKnownFlowSet)
                If ValidObject = True Then
                    ' Flow and FlowUnits are read from the flow-known sub-object without any
                    ' condition.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JFlowKnown.Flow
                    ParamInfo.Units = JctObj(ObjInfo.Index).JFlowKnown.FlowUnits
                End If

            'Flow known temperature
            Case 87, 5081
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctFlowKnownFlowTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctFlowKnownFlowTemp)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JFlowKnown.Temperature
                    ParamInfo.Units = JctObj(ObjInfo.Index).JFlowKnown.TemperatureUnits
                End If

            'Junction Gas Accumulator Initial Gas
            Case 88, 5082
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccInitialGas
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccInitialGas)
                If ValidObject = True Then
                    ' The gas accumulator initial volume is read without conditions. The precharge
                    ' volume entry further down reads the same InitialVolume field, but only when
                    ' GasVolumeType is non-zero.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JGasAccumulator.InitialVolume
                    ParamInfo.Units = JctObj(ObjInfo.Index).JGasAccumulator.InitialVolumeUnits
                End If

            'Junction Gas Accumulator Polytropic Const
            Case 89, 5083
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccPolyConst
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccPolyConst)
                If ValidObject = True Then
                    ' The polytropic constant is dimensionless and reported with Units None.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JGasAccumulator.Polytropic
                    ParamInfo.Units = "None"
                End If

            'Junction Gas Accumulator Tank Volume
            Case 90, 5084
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankVolume
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankVolume)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' A tank volume is reported only when a tank geometry is set (TankGeometry
                        ' non-zero) and volume is not the dimension named in
                        ' CalculatedTankDimension. For example, geometry set and
                        ' CalculatedTankDimension equal to volume gives N/A.
                        If .TankGeometry <> 0 And .CalculatedTankDimension <> GasAccumulator.tankDimension.volume Then
                            ParamInfo.Value = .TankVolume
                            ParamInfo.Units = .TankVolumeUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Height
            Case 91, 5085
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankHeight
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankHeight)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' Height and the length entry below read the same TankHeightOrLength
                        ' field. Vertical tanks report it as height and horizontal tanks as
                        ' length, and each is N/A when that dimension is the one named in
                        ' CalculatedTankDimension.
                        If .TankGeometry = GasAccumulator.tankGeometryType.vertical And .CalculatedTankDimension <> GasAccumulator.tankDimension.height Then
                            ParamInfo.Value = .TankHeightOrLength
                            ParamInfo.Units = .TankHeightOrLengthUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Length
            Case 92, 5086
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankLength
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankLength)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' The same field as the height entry, filtered by horizontal geometry and
                        ' by the length dimension instead.
                        If .TankGeometry = GasAccumulator.tankGeometryType.horizontal And .CalculatedTankDimension <> GasAccumulator.tankDimension.length Then
                            ParamInfo.Value = .TankHeightOrLength
                            ParamInfo.Units = .TankHeightOrLengthUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Diameter
            Case 93, 5087
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankDiameter
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankDiameter)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' The parentheses matter. VB's And binds tighter than Or, so without them
                        ' a horizontal tank would pass whatever CalculatedTankDimension held.
                        If (.TankGeometry = GasAccumulator.tankGeometryType.horizontal Or .TankGeometry = GasAccumulator.tankGeometryType.vertical) And .CalculatedTankDimension <> GasAccumulator.tankDimension.diameter Then
                            ParamInfo.Value = .TankDiameter
                            ParamInfo.Units = .TankDiameterUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Max Gas
            Case 94, 5088
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankMaxGasVolume
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankMaxGasVolume)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' Max and min gas volume only need a non-zero tank geometry, and both
                        ' report their value with the shared MaxMinGasVolumeUnits.
                        If .TankGeometry <> 0 Then
                            ParamInfo.Value = .MaxVolume
                            ParamInfo.Units = .MaxMinGasVolumeUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Min Gas
            Case 95, 5089
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankMinGasVolume
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankMinGasVolume)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        If .TankGeometry <> 0 Then
                            ParamInfo.Value = .MinVolume
                            ParamInfo.Units = .MaxMinGasVolumeUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Precharge Pressure
            Case 96, 5090
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankPrechargePress
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankPrechargePress)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' Precharge pressure and volume need a non-zero GasVolumeType. Any
                        ' non-zero type is accepted, including the non-isothermal one.
                        If .GasVolumeType <> 0 Then
                            ParamInfo.Value = .GasReferencePressure
                            ParamInfo.Units = .GasReferencePressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Precharge Volume
            Case 97, 5091
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankPrechargeVol
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankPrechargeVol)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        If .GasVolumeType <> 0 Then
                            ParamInfo.Value = .InitialVolume
                            ParamInfo.Units = .InitialVolumeUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Junction Gas Accumulator Tank Precharge Temperature
            Case 98, 5092
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGasAccTankPrechargeTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGasAccTankPrechargeTemp)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGasAccumulator
                        ' Precharge temperature is stricter than pressure and volume:
                        ' GasVolumeType must be nonIsothermal exactly, not just non-zero.
                        If .GasVolumeType = GasAccumulator.steadyStateGasVolumeCalculationType.nonIsothermal Then
                            ParamInfo.Value = .GasReferenceTemperature
                            ParamInfo.Units = .GasReferenceTemperatureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Generic Comp Forward Loss Value
            Case 99, 5093
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGenCompLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGenCompLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JGenComp
                        ' Loss types 0 and 1 expose the forward loss value. Other types return
                        ' N/A.
                        If .LossType = 0 Or .LossType = 1 Then
                            ParamInfo.Value = .LossValueUser
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Generic Comp Restricted Area
            Case 100, 5094
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctGenCompCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctGenCompCdA)
                If ValidObject = True Then
                    ' The restricted area is returned without a loss-type check, unlike the loss
                    ' value entry just above.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JGenComp.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JGenComp.RestrictedAreaUnits
                End If

            'Junction Liquid Accumulator Tank Initial Volume
            Case 110, 5104
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctLiquidAccInitialVolume
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctLiquidAccInitialVolume)
                If ValidObject = True Then
                    ' The liquid accumulator initial volume and elasticity below are read
                    ' unconditionally, each with its own units field.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JLiquidAccumulator.InitialVolume
                    ParamInfo.Units = JctObj(ObjInfo.Index).JLiquidAccumulator.InitialVolumeUnits
                End If

            'Junction Liquid Accumulator Tank Elasticity
            Case 111, 5105
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctLiquidAccElasticity
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctLiquidAccElasticity)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JLiquidAccumulator.Elasticity
                    ParamInfo.Units = JctObj(ObjInfo.Index).JLiquidAccumulator.ElasticityUnits
                End If

            'Orifice Forward Loss Value
            Case 112, 5106
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctOrificeLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctOrificeLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JOrifice
                        If .LossType = 0 Or .LossType = 1 Then
                            ParamInfo.Value = .LossValueUser
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Orifice Diameter or Flow Area
            Case 115, 5109
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctOrificeAreaOrDiameter
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctOrificeAreaOrDiameter)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JOrifice
                        ' The flow area uses the same loss-type test as the orifice loss value, so
                        ' types 0 and 1 return FlowArea with FlowAreaUnits.
                        If .LossType = 0 Or .LossType = 1 Then
                            ParamInfo.Value = .FlowArea
                            ParamInfo.Units = .FlowAreaUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Orifice CdA
            Case 116, 5110
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctOrificeCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctOrificeCdA)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JOrifice.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JOrifice.RestrictedAreaUnits
                End If

            'Pressure-known pressure
            Case 117, 5111
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPresKnownPressureSet
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPresKnownPressureSet)
                If ValidObject = True Then
                    ' Reads the same Pressure field as IDs 9 and 5004 further down. Both branches
                    ' return identical data for a pressure-known junction.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JPresKnown.Pressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JPresKnown.PressureUnits
                End If

            'Pressure-known temp
            Case 118, 5112
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPresKnownTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPresKnownTemp)
                If ValidObject = True Then
                    ' With heat transfer off this returns N/A, not the ERR and ParamError used by
                    ' the temperature results IDs 3 and 4. The caller sees a successful call with
                    ' no value.
                    If IsHeatTransferModeled() = True Then
                        ParamInfo.Value = JctObj(ObjInfo.Index).JPresKnown.Temperature
                        ParamInfo.Units = JctObj(ObjInfo.Index).JPresKnown.TemperatureUnits
                    Else
                        ParamInfo.Value = "N/A"
                        ParamInfo.Units = "N/A"
                    End If
                End If

            'Pump Design Flow
            Case 120, 5114
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpFlow
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpFlow)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' Design flow and nominal efficiency are reported only for PumpType 1 or
                        ' 2. PumpType 0 gives N/A for both.
                        If .PumpType = 1 Or .PumpType = 2 Then
                            ParamInfo.Value = .DesignFlowHead
                            ParamInfo.Units = .DesignFlowHeadUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Control Point
            Case 121, 5115
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpControlPoint
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpControlPoint)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' The control point needs PumpType 0 and a positive ControlType. For
                        ' example, PumpType 0 with ControlType 0 returns N/A.
                        If .PumpType = 0 And .ControlType > 0 Then
                            ParamInfo.Value = .ControlValue
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Actual Speed
            Case 122, 5116
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpSpeedRPM
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpSpeedRPM)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' The rated speed is reported only when PumpCategory is 0. The PD entries
                        ' further down use PumpCategory 1.
                        If .PumpCategory = 0 Then
                            ParamInfo.Value = .RatedPumpSpeedRPM
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Integral Check Valve Velocity to close
            Case 123, 5117
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpChkVlvVelToClose
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpChkVlvVelToClose)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' Close velocity and the reopen delta pressure are only meaningful with an
                        ' integral check valve, so both are N/A when IntegralCheckValve is False.
                        If .IntegralCheckValve = True Then
                            ParamInfo.Value = .CloseVelocity
                            ParamInfo.Units = .CloseVelocityUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Integral Check Valve Delta Head to reopen
            Case 124, 5118
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpChkVlvDeltaHeadReopen
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpChkVlvDeltaHeadReopen)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        If .IntegralCheckValve = True Then
                            ParamInfo.Value = .DeltaPressure
                            ParamInfo.Units = .DeltaPressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Submerged Suction Pressure
            Case 125, 5119
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpSubmergedSuctionPress
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpSubmergedSuctionPress)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' IDs 125 and 130 both return SubmergedPumpPressure, split by whether the
                        ' surface type is Pressure. For a submerged pump exactly one of them
                        ' returns a number, and for a pump that is not submerged both return N/A.
                        If .SubmergedPump And .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Pressure Then
                            ParamInfo.Value = .SubmergedPumpPressure
                            ParamInfo.Units = .SubmergedPumpPressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Impeller Ratio %
            Case 126, 5120
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpImpellerRatioPct
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpImpellerRatioPct)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' The impeller ratio is reported only for ImpellerVariationType 1, as a
                        ' number with Units None.
                        If .ImpellerVariationType = 1 Then
                            ParamInfo.Value = .ImpellerData
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump PD Number of Current Number of Heads
            Case 127, 5121
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpPDNumHeads
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpPDNumHeads)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' PD entries need PumpCategory 1 and a PD_FlowrateType of 1 or 2. The
                        ' parentheses make the category test apply to both flow-rate types.
                        If .PumpCategory = 1 And (.PD_FlowrateType = 1 Or .PD_FlowrateType = 2) Then
                            ParamInfo.Value = .PD_NumHeads
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump PD operating Speed -- FOR positive displacement pumps
            Case 128, 5122
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpPDOperatingSpeed
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpPDOperatingSpeed)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        If .PumpCategory = 1 And (.PD_FlowrateType = 1 Or .PD_FlowrateType = 2) Then
                            ParamInfo.Value = .PD_SpeedRPM
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Nominal Efficiency
            Case 129, 5123
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpNominalEff
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpNominalEff)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        If .PumpType = 1 Or .PumpType = 2 Then
                            ParamInfo.Value = .NominalEfficiency
                            ParamInfo.Units = .NominalEfficiencyUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Surface Pressure or Surface Pressure HGL
            Case 130, 5124
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpSurfacePressureHGL
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpSurfacePressureHGL)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' The complement of the Pressure surface type in ID 125. The same pressure
                        ' field and units are reported here.
                        If .SubmergedPump And .SubmergedPumpSurfaceType <> SubmergedPumpSurfaceTypeEnum.Pressure Then
                            ParamInfo.Value = .SubmergedPumpPressure
                            ParamInfo.Units = .SubmergedPumpPressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Liquid Depth
            Case 131, 5125
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpLiquidDepth
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpLiquidDepth)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' Liquid depth needs a submerged pump whose surface type is
                        ' SurfaceConditions.
                        If .SubmergedPump And .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                            ParamInfo.Value = .SubmergedPumpDepth
                            ParamInfo.Units = .SubmergedPumpDepthUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Suction Temperature
            Case 132, 5126
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpSuctionTeperature
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpSuctionTeperature)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' Three conditions must hold. IsHeatTransferModeled is called even when
                        ' the pump is not submerged, because VB's And evaluates every operand.
                        If .SubmergedPump = True And .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions And IsHeatTransferModeled() = True Then
                            ParamInfo.Value = .SubmergedPumpTemperature
                            ParamInfo.Units = .SubmergedPumpTemperatureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Pump Polytropic Constant
            Case 133, 5127
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpPolyConst
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctPumpPolyConst)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JPump
                        ' The polytropic constant is reported only when ThermalEffType is 1.
                        If .ThermalEffType = 1 Then
                            ParamInfo.Value = .PolytropicConstant
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Reliefvalve Back Pressure
            Case 134, 5128
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvBackPres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctReliefVlvBackPres)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JReliefValve
                        ' Back pressure and exit temperature are both limited to relief ValveType
                        ' 2.
                        If .ValveType = 2 Then
                            ParamInfo.Value = .BackPressure
                            ParamInfo.Units = .BackPressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Reliefvalve Restricted Area
            Case 135, 5129
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvXt
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctReliefVlvXt)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JReliefValve
                        ' Loss types 0, 5, 7 and 8 return the restricted area. This Select has no
                        ' Case Else, so for any other loss type Value and Units keep whatever they
                        ' held on entry; with ValidObject True that is not ERR.
                        Select Case .LossType
                            Case 0, 5, 7, 8
                                ParamInfo.Value = .RestrictedArea
                                ParamInfo.Units = .RestrictedAreaUnits
                        End Select
                    End With
                End If

            'Relief Valve CdA
            Case 136, 5130
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctReliefVlvCdA)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JReliefValve
                        Select Case .LossType
                            ' Loss types 1, 3 and 12 return RestrictedArea as CdA. This also has
                            ' no Case Else, so other types leave Value and Units unchanged.
                            Case 1, 3, 12
                                ParamInfo.Value = .RestrictedArea
                                ParamInfo.Units = .RestrictedAreaUnits
                        End Select
                    End With
                End If

            'Reliefvalve Remote Low Setpoint
            Case 137, 5131
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvRemoteLowPres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctReliefVlvRemoteLowPres)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JReliefValve
                        ' The low remote setpoint needs both remote sensing and surge anticipation
                        ' to be on.
                        If .UseRemoteSensing = True And .UseSurgeAnticipation = True Then
                            ParamInfo.Value = .RemoteSetpointLow
                            ParamInfo.Units = .RemoteSetpointLowUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Reliefvalve Exit Temp
            Case 138, 5132
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvExitTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctReliefVlvExitTemp)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JReliefValve
                        If .ValveType = 2 Then
                            ParamInfo.Value = .ExitTemperature
                            ParamInfo.Units = .ExitTemperatureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Screen Forward Loss Value
            Case 139, 5133
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctScreenLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctScreenLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JScreen
                        ' Loss types 0 and 1 give the screen loss value. The screen restricted
                        ' area below is returned unconditionally.
                        If .LossType = 0 Or .LossType = 1 Then
                            ParamInfo.Value = .LossValueUser
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Screen Restricted Area
            Case 140, 5134
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctScreenCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctScreenCdA)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JScreen.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JScreen.RestrictedAreaUnits
                End If

            'Spray Forward Loss Value
            Case 141, 5135
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JSpray
                        If .LossType = 0 Or .LossType = 1 Then
                            ' The spray loss value is read through the diaInput index, like the
                            ' pipe design factor.
                            ParamInfo.Value = .LossValue(diaChangeEnum.diaInput)
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Spray Flow Area
            Case 142, 5136
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayFlowArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayFlowArea)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JSpray
                        ' Flow area and exit temperature accept only LossType 0, while the loss
                        ' value accepts 0 and 1.
                        If .LossType = 0 Then
                            ParamInfo.Value = .FlowArea
                            ParamInfo.Units = .FlowAreaUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Spray Num Holes
            Case 143, 5137
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayNumHoles
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayNumHoles)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JSpray
                        ' The hole count is reported for LossType 1 with any geometry, or for
                        ' LossType 0 with SprayType 1. For example, LossType 0 with SprayType 2
                        ' returns N/A.
                        If (.LossType = 0 And .SprayType = 1) Or .LossType = 1 Then
                            ParamInfo.Value = .SpargerHoles
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Spray Exit Pressure
            Case 144, 5138
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayExitPres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayExitPres)
                If ValidObject = True Then
                    ' The exit pressure is returned with no loss-type condition.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSpray.ExitPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JSpray.ExitPressureUnits
                End If

            'Spray Exit Temperature
            Case 145, 5139
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayExitTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayExitTemp)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JSpray
                        If .LossType = 0 Then
                            ParamInfo.Value = .ExitTemperature
                            ParamInfo.Units = .ExitTemperatureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Spray Restricted Area
            Case 146, 5140
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayCdA)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSpray.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JSpray.RestrictedAreaUnits
                End If

            'Spray Geometry Loss Type
            Case 147, 5141
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayLossType
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayLossType)
                If ValidObject = True Then
                    ' The loss type, spray geometry and exit type entries return the stored
                    ' enumeration codes as numbers with Units None.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSpray.LossType
                    ParamInfo.Units = "None"
                End If

            'Spray Geometry
            Case 148, 5142
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayGeometry
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayGeometry)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSpray.SprayType
                    ParamInfo.Units = "None"
                End If

            'Spray Exit Type
            Case 149, 5143
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSprayExitType
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSprayExitType)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSpray.ExitPressureType
                    ParamInfo.Units = "None"
                End If

            'Surge Tank Surface Pressure
            Case 150, 5144
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSurgeTankSurfacePres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSurgeTankSurfacePres)
                If ValidObject = True Then
                    ' The surge tank surface pressure and constant tank area are read
                    ' unconditionally.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSurgeTank.SurfacePressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JSurgeTank.SurfacePressureUnits
                End If

            'Surge Tank Constant Tank Area
            Case 151, 5145
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctSurgeTankContArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctSurgeTankContArea)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JSurgeTank.TankArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JSurgeTank.TankAreaUnits
                End If

            'Tank Surface Pressure
            Case 152, 5146
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctTankSurfPres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctTankSurfPres)
                If ValidObject = True Then
                    ' The tank surface pressure is always reported. The tank temperature below
                    ' depends on heat transfer being modeled.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JTank.SurfacePressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JTank.SurfacePressureUnits
                End If

            'Tank Temperature
            Case 153, 5147
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctTankTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctTankTemp)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JTank
                        If IsHeatTransferModeled() = True Then
                            ParamInfo.Value = .Temperature
                            ParamInfo.Units = .TemperatureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Tank Liquid Surface Elevation
            Case 154, 5148
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctTankLiqSurfElev
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctTankLiqSurfElev)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JTank.LiquidElevation
                    ParamInfo.Units = JctObj(ObjInfo.Index).JTank.LiquidElevationUnits
                End If

            'Tank Type
            Case 155, 5149
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctTankLiqSurfType
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctTankLiqSurfType)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JTank
                        ' Liquid surface type, bottom elevation and tank area depend on the global
                        ' analysis type held by FORMMDI. They are N/A unless the transient XTS
                        ' analysis is selected, so the result of the same call can change with the
                        ' current analysis mode.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ParamInfo.Value = .LiquidSurfaceType
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Tank bottom elev
            Case 156, 5150
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctTankBottomElev
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctTankBottomElev)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JTank
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ParamInfo.Value = .TankElevationBottom
                            ParamInfo.Units = .TankElevationBottomUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Tank area
            Case 157, 5151
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctTankArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctTankArea)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JTank
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ParamInfo.Value = .TankArea
                            ParamInfo.Units = .TankAreaUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Valve Forward Loss Value
            Case 159, 5153
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVlvLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVlvLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JValve
                        ' Loss types 0, 1 and 7 report the user loss value. There is no Case Else,
                        ' so other types leave Value and Units as they were on entry.
                        Select Case .LossType
                            Case 0, 1, 7
                                ParamInfo.Value = .LossValueUser
                                ParamInfo.Units = "None"
                        End Select
                    End With
                End If

            'Valve Loss Restricted Area
            Case 160, 5154
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVlvRestrictArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVlvRestrictArea)
                If ValidObject = True Then
                    ' The restricted area is returned unconditionally, with RestrictedAreaUnits.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JValve.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JValve.RestrictedAreaUnits
                End If

            'Valve Percent Open
            Case 161, 5155
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVlvOpenPercentage
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVlvOpenPercentage)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JValve
                        ' All three conditions must hold: a user valve source, LossType 0 or 7,
                        ' and CvKvFromTable equal to 1. For example, a user valve with LossType 7
                        ' but CvKvFromTable 0 returns N/A.
                        If .ValveSource = valveSourceEnum.valveSourceUser And (.LossType = 0 Or .LossType = 7) And .CvKvFromTable = 1 Then
                            ParamInfo.Value = .PctOpen
                            ParamInfo.Units = "None"
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Valve back pressure
            Case 162, 5156
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVlvBackPres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVlvBackPres)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JValve
                        ' Back pressure is reported for any non-zero ExitType.
                        If .ExitType <> 0 Then
                            ParamInfo.Value = .BackPressure
                            ParamInfo.Units = .BackPressureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Valve back temperature
            Case 163, 5157
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVlvBackTemp
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVlvBackTemp)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JValve
                        ' ExitType is used directly as an And operand. True And 2 evaluates
                        ' bitwise to 2, which is non-zero and takes the branch, while ExitType 0
                        ' or heat transfer off gives 0 and returns N/A.
                        If IsHeatTransferModeled() And .ExitType Then
                            ParamInfo.Value = .BackTemperature
                            ParamInfo.Units = .BackTemperatureUnits
                        Else
                            ParamInfo.Value = "N/A"
                            ParamInfo.Units = "N/A"
                        End If
                    End With
                End If

            'Venturi Forward Loss Value
            Case 166, 5160
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVenturiLossValue
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVenturiLossValue)
                If ValidObject = True Then
                    With JctObj(ObjInfo.Index).JVenturi
                        ' Loss types 0 and 1 give the venturi loss value. Without a Case Else,
                        ' other types leave Value and Units unchanged.
                        Select Case .LossType
                            Case 0, 1
                                ParamInfo.Value = .LossValueUser
                                ParamInfo.Units = "None"
                        End Select
                    End With
                End If

            'Venturi Restricted Area
            Case 167, 5161
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVenturiCdA
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVenturiCdA)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JVenturi.RestrictedArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JVenturi.RestrictedAreaUnits
                End If

            'Venturi FlowArea
            Case 168, 5162
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVenturiFlowArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctVenturiFlowArea)
                If ValidObject = True Then
                    ' The venturi flow area and restricted area above are read without any
                    ' loss-type check.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JVenturi.FlowArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JVenturi.FlowAreaUnits
                End If

            'Weir Type
            Case 169, 5163
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirType
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirType)
                If ValidObject = True Then
                    ' WeirType comes back as a stored code with Units None. The remaining weir
                    ' entries are geometric values, each with its own units field.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.WeirType
                    ParamInfo.Units = "None"
                End If

            'Weir Surface Pressure
            Case 170, 5164
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirSurfacePres
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirSurfacePres)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.SurfacePressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.SurfacePressureUnits
                End If

            'Weir Notch width
            Case 171, 5165
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirNotchWidth
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirNotchWidth)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.NotchWidth
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.NotchWidthUnits
                End If

            'Weir Channel width
            Case 172, 5166
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirChannelWidth
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirChannelWidth)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.ChannelWidth
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.ChannelWidthUnits
                End If

            'Weir Upstream bottom Elev
            Case 173, 5167
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirUpstreamBottomElev
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirUpstreamBottomElev)
                If ValidObject = True Then
                    ' Upstream and downstream weir elevations, heights and areas are read from
                    ' separate fields, each paired with its own units.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.UpstreamBottomElevation
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.UpstreamBottomElevationUnits
                End If

            'Weir Upstream weir height
            Case 174, 5168
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirUpstreamWeirHeight
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirUpstreamWeirHeight)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.UpstreamWeirHeight
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.UpstreamWeirHeightUnits
                End If

            'Weir Upstream Area
            Case 175, 5169
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirUpstreamArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirUpstreamArea)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.UpstreamArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.UpstreamAreaUnits
                End If

            'Weir Downstream bottom Elev
            Case 176, 5170
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirDownstreamBottomElev
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirDownstreamBottomElev)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.DownstreamBottomElevation
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.DownstreamBottomElevationUnits
                End If

            'Weir Downstream weir height
            Case 177, 5171
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirDownstreamWeirHeight
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirDownstreamWeirHeight)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.DownstreamWeirHeight
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.DownstreamWeirHeightUnits
                End If

            'Weir Downstream Area
            Case 178, 5172
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctWeirDownstreamArea
                ParamInfo.Name = GetChangeParamText(objtypePipe, prmJctWeirDownstreamArea)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JWeir.DownstreamArea
                    ParamInfo.Units = JctObj(ObjInfo.Index).JWeir.DownstreamAreaUnits
                End If

            '****Above added for component data interface****

            '**** JUNCTION

            'Pump Speed
            Case 6, 5002
                ' IDs 5 to 15 form a separate group. Except for result IDs 7 and 15, they pass
                ' objtypeJct to GetChangeParamText when building the name.
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPumpSpeed
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctPumpSpeed)
                If ValidObject = True Then
                    ' The pump speed is reported without the pump-category check used by the
                    ' rated-speed entry 122.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JPump.Speed
                    ParamInfo.Units = "None"
                End If

            'Valve Loss
            Case 5, 5001
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctVlvLossValue
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctVlvLossValue)
                If ValidObject = True Then
                    ' This branch maps to the same change parameter as ID 159. It returns
                    ' LossValueUser for any loss type, whereas 159 returns a value only for types
                    ' 0, 1 and 7.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JValve.LossValueUser
                    ParamInfo.Units = "None"
                End If

            'Net Flowrate At Junction
            Case 7
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = -1
                ParamInfo.Name = "Mass Flow Rate Net At Junction"
                ' The output selector is passed as a literal and does not depend on ObjInfo.Type,
                ' so pipes and junctions send the same selector to APIGetOutputParamValue.
                APIGetOutputParamValue(ParamInfo, ObjInfo, ValidObject, 27, "lbm/sec")

            'Branch Force Flow Direction
            Case 8, 5003
                ' GetAppNumber is called with an empty string. Only application numbers 1 and 9
                ' get an explicit error here; for any other number nothing is assigned in this
                ' branch, and Name falls back to ERR at the end if it was empty on entry.
                Select Case GetAppNumber("")
                    Case 1, 9
                        ParamInfo.ParamError = "This parameter is not supported in this Application"
                        ParamInfo.DataType = "ERR"
                        ParamInfo.Value = "ERR"
                        ParamInfo.Units = "ERR"
                End Select

            '***** RELIEF VALVE ******
            'PressureKnown set point
            Case 9, 5004
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctPresKnownPressureSet
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctPresKnownPressureSet)
                If ValidObject = True Then
                    ' Same field and units as ID 117, but the name lookup uses objtypeJct instead.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JPresKnown.Pressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JPresKnown.PressureUnits
                End If

            'relief valve forward loss
            Case 10, 5005
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvLossValue
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctReliefVlvLossValue)
                If ValidObject = True Then
                    ' The relief valve loss value is returned whatever the loss type, unlike the
                    ' restricted-area entries 135 and 136.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JReliefValve.LossValueUser
                    ParamInfo.Units = "None"
                End If

            'Reliefvalve Blowdown Pressure
            Case 11, 5006
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvBlowdownPres
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctReliefVlvBlowdownPres)
                If ValidObject = True Then
                    ' BlowdownPressure, CrackPressure and OverPressure each come back with their
                    ' own stored units.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JReliefValve.BlowdownPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JReliefValve.BlowdownPressureUnits
                End If

            'Reliefvalve set pressure -Crack
            Case 13, 5008
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvSetPres
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctReliefVlvSetPres)
                If ValidObject = True Then
                    ' The set pressure entry reports the CrackPressure field.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JReliefValve.CrackPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JReliefValve.CrackPressureUnits
                End If

            'Reliefvalve Overpress
            Case 12, 5007
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvOverPres
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctReliefVlvOverPres)
                If ValidObject = True Then
                    ParamInfo.Value = JctObj(ObjInfo.Index).JReliefValve.OverPressure
                    ParamInfo.Units = JctObj(ObjInfo.Index).JReliefValve.OverPressureUnits
                End If

            'Reliefvalve High Setpoint
            Case 14, 5009
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = prmJctReliefVlvRemoteHighPres
                ParamInfo.Name = GetChangeParamText(objtypeJct, prmJctReliefVlvRemoteHighPres)
                If ValidObject = True Then
                    ' The high remote setpoint is returned without the remote-sensing and
                    ' surge-anticipation test that the low setpoint entry 137 applies.
                    ParamInfo.Value = JctObj(ObjInfo.Index).JReliefValve.RemoteSetpointHigh
                    ParamInfo.Units = JctObj(ObjInfo.Index).JReliefValve.RemoteSetpointHighUnits
                End If

            'JUNCTION MAX PRESSURES
            '---- Junction Maximum Highest Pressure During the transient at the junction centerline
            Case 15
                ' The transient output file is opened before any field is set. If opening fails,
                ' Exit Sub leaves immediately, so DataType, Name and ChangeParamEquivalentID are
                ' not set by this branch and the ERR fallback for Name at the end is skipped.
                TransOutFile.OpenFile(False, -1, False, False)
                If TransOutFile.FileIsOpen = False Then Exit Sub
                ParamInfo.DataType = "Single"
                ParamInfo.ChangeParamEquivalentID = -1
                ' The file is opened and closed even when ValidObject is False. Only the lookup
                ' itself is guarded.
                ParamInfo.Name = "Max Trans Stag Pressure"
                ' Looks up the overall maximum stagnation pressure over the transient, keyed by
                ' PipeObj(ObjInfo.Index).Number. The value is requested in psia, which is why
                ' Units is fixed to "psia" below.
                If ValidObject = True Then
                    ParamInfo.Value = TransOutFile.GetMaxMinWHValueOverall(transFilePipeEnum.transFilePipePressureStag, PipeObj(ObjInfo.Index).Number, 0, MaxMinEnum.MaxFlag, "psia", False)
                    ParamInfo.Units = "psia"
                End If
                ' Closing at the end of the branch releases the file on every path that got past
                ' the open check, whether or not a value was read.
                TransOutFile.CloseFile(False)

            Case Else
                ' Unknown IDs end here with ERR for DataType, Value and Units plus an error
                ' message. Name is left as it was on entry and becomes ERR below if that was
                ' empty.
                ParamInfo.ParamError = "This parameter is not supported by AFTAPI"
                ParamInfo.DataType = "ERR"
                ParamInfo.Value = "ERR"
                ParamInfo.Units = "ERR"
        End Select

        ' The final fallback makes sure callers never get an empty name. It applies when no branch
        ' set a name, for example the Case Else path or ID 8 under other application numbers, or
        ' when GetChangeParamText returned an empty string. Option Compare Text does not change
        ' this comparison, since it only affects letter case.
        If ParamInfo.Name = "" Then ParamInfo.Name = "ERR"

    End Sub


#End Region

End Module

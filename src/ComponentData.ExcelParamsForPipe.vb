' Translates between numeric codes and the text labels used in Excel-driven parameter changes:
' junction type codes become display names, and change-type phrases and pipe parameter labels
' become ChangeCodeEnum and ChangeParamsEnum values. The two text parsers follow one convention. A
' recognised label returns its enum member, and an unrecognised one returns 0 and writes a
' ChangeObjErrorEnum code into the caller's ErrorFlag, which is otherwise left untouched. Option
' Compare Text makes every Select Case string match in this file case-insensitive, so "length" and
' "Length" resolve alike. The functions keep no state and can be called in any order.
Option Compare Text

Imports Impulse

Partial Module ComponentData

#Region "Data Access"
    ''' <summary>
    ''' Maps a GSBmod junction type constant to its display name. There is no Case Else, so a code
    ''' that is not listed falls out of the Select and the function returns Nothing rather than an
    ''' empty string. Callers that concatenate or compare the result should allow for that.
    ''' </summary>
    Friend Function JunctionTypeText(ByVal JctType As Integer) As String
        ' A runtime error resumes at the next statement only when EXE_Mode is set; otherwise
        ' errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Select Case JctType
            Case GSBmod.jctAirValve : Return "Air Valve"
            Case GSBmod.jctAreaChange : Return "Area Change"
            Case GSBmod.jctBranch : Return "Branch"
            Case GSBmod.jctCheckValve : Return "Check Valve"
            Case GSBmod.jctControlValve : Return "Control Valve"
            Case GSBmod.jctDeadEnd : Return "Dead End"
            Case GSBmod.jctGenericBend : Return "Bend"
            Case GSBmod.jctFlowSpec : Return "Assigned Flow"
            Case GSBmod.jctGasAccum : Return "Gas Accumulator"
            Case GSBmod.jctGeneralCompo : Return "General Component"
            Case GSBmod.jctLiquidAccum : Return "Liquid Accumulator"
            Case GSBmod.jctHeatExchanger : Return "Heat Exchanger" ' April 26, 2018
            Case GSBmod.jctJetPump : Return "Jet Pump" ' April 26, 2018
            Case GSBmod.jctReliefValve : Return "Relief Valve" ' April 26, 2018
            Case GSBmod.jctOrifice : Return "Orifice"
            Case GSBmod.jctPressureSpec : Return "Assigned Pressure"
            Case GSBmod.jctPump : Return "Pump"
            Case GSBmod.jctReservoir : Return "Reservoir"
            Case GSBmod.jctScreen : Return "Screen" ' April 26, 2018
            Case GSBmod.jctSprayDischarge : Return "Spray Discharge" ' April 26, 2018
            Case GSBmod.jctSurgeTank : Return "Surge Tank"
            Case GSBmod.jctTeeWye : Return "Tee or Wye"
            Case GSBmod.jctThreeWayValve : Return "Three Way Valve"
            Case GSBmod.jctValve : Return "Valve"
            Case GSBmod.jctVenturi : Return "Venturi" ' April 26, 2018
            Case GSBmod.jctVolumeBalance : Return "Volume Balance" ' April 26, 2018
            Case GSBmod.jctSeparator : Return "Separator" ' May 9, 2018
            Case GSBmod.jctWeir : Return "Weir" ' May 9, 2018
            Case GSBmod.jctTurbine : Return "Turbine" ' July 7, 2018
        End Select
    End Function


    '*****************************************************************************
    Private Function GetExcelChangeCodeFromText(ByVal ParamChangeType As Integer, ByVal LocalString As String, ByRef ErrorFlag As ChangeObjErrorEnum) As ChangeCodeEnum
        'June 2, 2009, routine converts Excel change codes into the enumeration

        'break change type into sub-cases
        Select Case ParamChangeType
            ' The same phrase means different things depending on ParamChangeType: "Set equal to
            ' value" yields chngSetEqualTo here, chngSetIntegerTo under case 2 and chngSetStringTo
            ' under case 3.
            Case 1 'value is a double or single value
                Select Case LocalString
                    Case "Set equal to value"
                        Return ChangeCodeEnum.chngSetEqualTo
                    Case "Change by value (+/-)"
                        Return ChangeCodeEnum.chngAddValue
                    Case "Change by percent (+/-)"
                        Return ChangeCodeEnum.chngAddValuePct
                    ' An unmatched phrase reports chngerrChangeTypeInvalid and returns 0, which is
                    ' not a usable code. Callers must test ErrorFlag, and because it is only
                    ' assigned on failure, they should clear it before the call.
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrChangeTypeInvalid
                        Return 0
                End Select
            ' Integer values accept no percent change, so "Change by percent (+/-)" with type 2
            ' falls to Case Else and is flagged invalid.
            Case 2 'value is an integer value
                Select Case LocalString
                    Case "Set equal to value"
                        Return ChangeCodeEnum.chngSetIntegerTo
                    Case "Change by value (+/-)"
                        Return ChangeCodeEnum.chngAddIntegerValue
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrChangeTypeInvalid
                        Return 0
                End Select
            ' String values support list edits (add to or delete from a list) in place of
            ' arithmetic changes.
            Case 3 'value is a string
                Select Case LocalString
                    Case "Set equal to value"
                        Return ChangeCodeEnum.chngSetStringTo
                    Case "Add string to list"
                        Return ChangeCodeEnum.chngAddString
                    Case "Delete string from list"
                        Return ChangeCodeEnum.chngDeleteString
                    Case Else
                        ErrorFlag = ChangeObjErrorEnum.chngerrChangeTypeInvalid
                        Return 0
                End Select

            ' A type code outside 1 to 3 is rejected the same way as an unknown phrase, before any
            ' text is examined.
            Case Else
                ErrorFlag = ChangeObjErrorEnum.chngerrChangeTypeInvalid
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Resolves a pipe parameter label to its ChangeParamsEnum member. Most cases list two wordings
    ''' of the same label, so a sheet using either spelling reaches the same parameter, and the
    ''' ErrorFlag and 0-return convention matches the change-code parser.
    ''' </summary>
    Private Function GetExcelParamForPipe(ByVal LocalString As String, ByRef ErrorFlag As ChangeObjErrorEnum) As ChangeParamsEnum
        'June 2, 2009, routine converts Excel pipe parameter text into the enumeration

        Select Case LocalString
            Case "Design Factor - Additional Losses", "Design Factor - Pipe Fittings & Losses"
                Return ChangeParamsEnum.prmPipeDesignFctAddLoss
            Case "Design Factor - Friction", "Design Factor - Pipe Friction"
                Return ChangeParamsEnum.prmPipeDesignFct
            Case "Design Factor - Heat Transfer", "Design Factor - Pipe Heat Transfer"
                Return ChangeParamsEnum.prmPipeDesignFctHT
            Case "Duct Height (for rectangular ducts)", "Rectangular Duct Height"
                Return ChangeParamsEnum.prmPipeDuctHeight
            Case "Duct Width (for rectangular ducts)", "Rectangular Duct Width"
                Return ChangeParamsEnum.prmPipeDuctWidth
            ' Three labels reach prmPipeSpecifiedLoss: these two and "Specified Loss (fixed K
            ' value)" further down, which is matched only by its own text.
            Case "Fixed K Loss", "Additional K Factor"
                Return ChangeParamsEnum.prmPipeSpecifiedLoss
            Case "Flow Area (for non-circular pipes)", "Noncylindrical Pipe Flow Area"
                Return ChangeParamsEnum.prmPipeFlowArea
            Case "Initial Guess Flowrate", "Initial Flow Guess"
                Return ChangeParamsEnum.prmPipeInitialGuessFlowrate
            ' No alternative wording is accepted here. The whole label, including the
            ' parenthetical, must match apart from letter case, so "Inner Diameter" alone falls to
            ' Case Else.
            Case "Inner Diameter (for unspecified, cylindrical pipes)"
                Return ChangeParamsEnum.prmPipeID
            Case "Length" : Return ChangeParamsEnum.prmPipeLength
            Case "Nominal Size Increment"
                Return ChangeParamsEnum.prmPipeNominalSizeInc
            ' Both window wordings are accepted. The parenthetical is part of the text being
            ' matched and must appear in the label exactly as written, apart from case.
            Case "Nominal Size Set (must match text in Spec Window)", "Nominal Size Set (must match text in Pipe Property Window)"
                Return ChangeParamsEnum.prmPipeNominalSizeSet
            Case "Nominal Type Set (must match text in Spec Window)", "Nominal Type Set (must match text in Pipe Property Window)"
                Return ChangeParamsEnum.prmPipeNominalTypeSet
            Case "Pipe Name" : Return ChangeParamsEnum.prmPipeName
            Case "Roughness Value (for unspecified friction models)"
                Return ChangeParamsEnum.prmPipeRoughnessValue
            Case "Scaling Factor", "ID Reduction (Scaling)"
                Return ChangeParamsEnum.prmPipeScaleFactor
            Case "Sizing/Cost Setting" : Return ChangeParamsEnum.prmPipeOptLevel
            Case "Special Condition" : Return ChangeParamsEnum.prmPipeSpecialCond
            Case "Specified Loss (fixed K value)"
                Return ChangeParamsEnum.prmPipeSpecifiedLoss
            Case "Wetted Perimeter (non-circular pipes)", "Noncylindrical Pipe Wetted Perimeter"
                Return ChangeParamsEnum.prmPipeWetPerim

                ' Heat transfer block:
            Case "Heat Flux (also includes trace flux)", "External Heat Flux/Tracing Flux"
                Return ChangeParamsEnum.prmPipeHeatFlux
            Case "Heat Rate", "External Heat Rate"
                Return ChangeParamsEnum.prmPipeHeatRate
            Case "Ambient Temperature" : Return ChangeParamsEnum.prmPipeAmbTemp
            Case "Ambient Fluid Velocity" : Return ChangeParamsEnum.prmPipeAmbVelocity
            ' Either label selects the same soil temperature parameter used alongside "Buried Pipe
            ' Depth" for buried pipes.
            Case "Soil Temperature", "Soil Surface Temperature"
                Return ChangeParamsEnum.prmPipeSoilTemp
            Case "Buried Pipe Depth" : Return ChangeParamsEnum.prmPipeBuriedDepth
            Case "Wall Thickness (for unspecified, cylindrical pipes)"
                Return ChangeParamsEnum.prmPipeWallThickness
            Case "Modulus of Elasticity (for unspecified, cylindrical pipes)"
                Return ChangeParamsEnum.prmPipeModElasticity
            Case "User Specified Wavespeed"
                Return ChangeParamsEnum.prmPipeUserWavespeed
            Case "Convection Coefficient External"
                Return ChangeParamsEnum.prmPipeUserExtConvectionCoeff
            Case "Convection Coefficient Internal"
                Return ChangeParamsEnum.prmPipeUserIntConvectionCoeff
            ' Annulus inputs are crossed by design of the labels: the inner pipe's outside
            ' diameter maps to prmPipeAnnularOD and the outer pipe's inside diameter to
            ' prmPipeAnnularID.
            Case "Cylindrical Annulus Inner Pipe OD"
                Return ChangeParamsEnum.prmPipeAnnularOD
            Case "Cylindrical Annulus Outer Pipe ID"
                Return ChangeParamsEnum.prmPipeAnnularID
            ' An unknown label sets chngerrInvalidParamID, not chngerrChangeTypeInvalid, so
            ' callers can tell a bad parameter name from a bad change phrase. As elsewhere, 0 is
            ' returned on failure and ErrorFlag is not touched on success.
            Case Else
                ErrorFlag = ChangeObjErrorEnum.chngerrInvalidParamID
                Return 0
        End Select
    End Function
#End Region

End Module

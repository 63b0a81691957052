' Builds the text lines a popup shows for a tank junction, one line per property, in a fixed
' order. Each line goes into a string array starting at index 1, while a parallel integer array
' gets a numeric tag for the same slot, and Index counts the lines so far. Most rows appear only
' when the property has units or fits the current tank type, app number or XTS setting. When
' TypeFlag is 2, nearly every row is added anyway, with placeholder text where no value exists.
' The array is returned and the line count is left in NumJctTypePopUpLines, because the array is
' longer than its content.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Partial Friend Class Tank



    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object
        ' Parent is not used in this module.


        Dim PipeOptionTag() As Integer
        Dim PipeOption() As String
        Dim PressureDefault As String
        Dim EventLine1 As String
        Dim EventLine2 As String
        Dim Index As Integer
        Dim NumLines As Integer
        ' In EXE_Mode any runtime error makes execution carry on with the next statement, so a
        ' failing helper call leaves that slot without text while Index has already moved on.
        If EXE_Mode Then On Error Resume Next
        ' This is the shared placeholder for most unset values in TypeFlag 2 mode, not only
        ' pressure; the tank area and event rows use their own literal text.
        PressureDefault = "Unspecified"

        Dim PressureForwardsDataVaries As Boolean
        Dim PressureBackwardsDataVaries As Boolean


        ' Both arrays run from 0 to 40, and slot 0 is never written because Index is incremented
        ' before each write, so at most 40 lines fit.
        NumLines = 40
        ReDim PipeOption(NumLines)
        ReDim PipeOptionTag(NumLines)

        Index = 0

        ' Every row follows the same pattern: increment Index, then set the tag and the text in
        ' that slot, which keeps both arrays aligned.
        If XTSEnabled Then
            Index = Index + 1
            PipeOptionTag(Index) = 114
            PipeOption(Index) = "Reservoir Type: " & GetTankTypeText(TankType)
        End If

        If XTSEnabled Then
            Index = Index + 1
            PipeOptionTag(Index) = 116
            PipeOption(Index) = "Known Parameters Initially: "
            ' A KnownParametersInitially value outside 0 to 2 leaves the row with only its label.
            Select Case KnownParametersInitially
                Case 0 'both liquid level and surface pressure are known
                    PipeOption(Index) = PipeOption(Index) & "Liquid Level and Surface Pressure"

                Case 2 'liquid level known and surface pressure to be calculated
                    PipeOption(Index) = PipeOption(Index) & "Liquid Level Known, Surface Pressure To Be Calculated"

                Case 1 'surface pressure known and liquid level to be calculated
                    PipeOption(Index) = PipeOption(Index) & "Surface Pressure Known, Liquid Level To Be Calculated"

            End Select
        End If

        ' LiquidSurfaceType only changes the label: zero reads as an elevation and anything else
        ' as a height, while both show LiquidElevation under tag 115.
        If LiquidSurfaceType = 0 Then
            ' A value is shown only when its units exist; otherwise TypeFlag 2 still adds the row
            ' with the placeholder, and any other flag leaves it out.
            If UnitsExist(LiquidElevationUnits) Then
                Index = Index + 1
                PipeOptionTag(Index) = 115
                PipeOption(Index) = "Liquid Surface Elevation= " & ToSTR(LiquidElevation) & " " & GetCustomDisplayUnit(0, LiquidElevationUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 115
                PipeOption(Index) = "Liquid Surface Elevation= " & PressureDefault
            End If
        Else
            If UnitsExist(LiquidElevationUnits) Then
                Index = Index + 1
                PipeOptionTag(Index) = 115
                PipeOption(Index) = "Liquid Height= " & ToSTR(LiquidElevation) & " " & GetCustomDisplayUnit(0, LiquidElevationUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 115
                PipeOption(Index) = "Liquid Height= " & PressureDefault
            End If
        End If

        If UnitsExist(SurfacePressureUnits) Then
            Index = Index + 1
            PipeOptionTag(Index) = 103
            PipeOption(Index) = "Surface Pressure= " & ToSTR(SurfacePressure) & " " & GetCustomDisplayUnit(6, SurfacePressureUnits)
        ElseIf TypeFlag = 2 Then
            Index = Index + 1
            PipeOptionTag(Index) = 103
            PipeOption(Index) = "Surface Pressure= " & PressureDefault
        End If

        ' Density needs both heat transfer modeled and units; if either is missing, TypeFlag 2
        ' shows the placeholder, so a density with units still reads Unspecified when heat
        ' transfer is off.
        If IsHeatTransferModeled() And UnitsExist(DensityUnits) Then
            Index = Index + 1
            PipeOptionTag(Index) = 104
            PipeOption(Index) = "Density= " & ToSTR(Density) & " " & GetCustomDisplayUnit(8, DensityUnits)
        ElseIf TypeFlag = 2 Then
            Index = Index + 1
            PipeOptionTag(Index) = 104
            PipeOption(Index) = "Density= " & PressureDefault
        End If

        If IsHeatTransferModeled() Then
            Index = Index + 1
            PipeOptionTag(Index) = 134
            If UpdateDensityWithTemperature = True Then
                PipeOption(Index) = "Update Density With Temperature= Yes"
            Else
                PipeOption(Index) = "Update Density With Temperature= No"
            End If
        End If

        ' Unlike density, a temperature with units is shown whether or not heat transfer is
        ' modeled; the placeholder row needs TypeFlag 2 and heat transfer modeled.
        If UnitsExist(TemperatureUnits) Then
            Index = Index + 1
            PipeOptionTag(Index) = 105
            PipeOption(Index) = "Temperature= " & ToSTR(Temperature) & " " & GetCustomDisplayUnit(7, TemperatureUnits)
        ElseIf (TypeFlag = 2) And (IsHeatTransferModeled()) Then
            Index = Index + 1
            PipeOptionTag(Index) = 105
            PipeOption(Index) = "Temperature= " & PressureDefault
        End If

        ' Tank model rows appear for app number 20, or for app 6 with XTS enabled; TankType 0
        ' reads Infinite and any other value Finite, but only TankType 2 adds the volume,
        ' thermodynamics, heat units and initial conditions rows below.
        If GetAppNumber("") = 20 OrElse (GetAppNumber("") = 6 AndAlso XTSEnabled) Then
            Index = Index + 1
            ' Tag 114 is also used by the Reservoir Type row, so with XTS enabled both rows can
            ' appear with the same tag.
            PipeOptionTag(Index) = 114
            PipeOption(Index) = "Tank Model= "
            If TankType = 0 Then
                PipeOption(Index) = PipeOption(Index) & "Infinite"
            Else
                PipeOption(Index) = PipeOption(Index) & "Finite"
            End If

            If TankType = 2 Then
                If UnitsExist(InitialTankVolume_Units) Then
                    Index = Index + 1
                    PipeOptionTag(Index) = 132
                    PipeOption(Index) = "Volume= " & ToSTR(InitialTankVolume) & " " & GetCustomDisplayUnit(2, InitialTankVolume_Units)
                ElseIf (TypeFlag = 2) Then
                    Index = Index + 1
                    PipeOptionTag(Index) = 132
                    PipeOption(Index) = "Volume= " & PressureDefault
                End If

                Index = Index + 1
                PipeOptionTag(Index) = 133
                ' A FiniteTankThermodynamics value outside the three listed cases leaves the tag
                ' 133 slot with no text.
                Select Case FiniteTankThermodynamics
                    Case Tank.FiniteTankThermodynamicType.Adiabatic
                        PipeOption(Index) = "Thermodynamics= Adiabatic"

                    Case Tank.FiniteTankThermodynamicType.Isothermal
                        PipeOption(Index) = "Thermodynamics= Isothermal"

                    Case Tank.FiniteTankThermodynamicType.KnownHeatAndVolume
                        PipeOption(Index) = "Thermodynamics= Known Heat and Volume"

                End Select

                If UnitsExist(FiniteTankHeat_Units) Then
                    Index = Index + 1
                    PipeOptionTag(Index) = 135
                    PipeOption(Index) = "Heat Units= " & GetCustomDisplayUnit(25, FiniteTankHeat_Units)
                ElseIf (TypeFlag = 2) Then
                    Index = Index + 1
                    PipeOptionTag(Index) = 135
                    PipeOption(Index) = "Heat Units= " & PressureDefault
                End If

                Index = Index + 1
                PipeOptionTag(Index) = 136
                PipeOption(Index) = "Initial Conditions= "
                If KnownInitialConditions Then
                    PipeOption(Index) = PipeOption(Index) & "Known"
                Else
                    PipeOption(Index) = PipeOption(Index) & "Calculated"
                End If

            End If
        End If

        ' Energy balance shows when heat transfer is modeled or TypeFlag is 2, except under app 6
        ' with XTS enabled.
        If (IsHeatTransferModeled() Or TypeFlag = 2) And Not (GetAppNumber("") = 6 And XTSEnabled) Then
            Index = Index + 1
            PipeOptionTag(Index) = 106
            ' BalanceEnergy is compared to -1, the integer value of True in Visual Basic, so any
            ' other value reads OFF.
            If BalanceEnergy = -1 Then
                PipeOption(Index) = "Energy Balance= ON"
            Else
                PipeOption(Index) = "Energy Balance= OFF"
            End If
        End If

        If XTSEnabled Then

            ' Bottom elevation and height need TankType 1 or above as well as units; a TankType 0
            ' tank with units still gets the placeholder when TypeFlag is 2.
            If UnitsExist(TankElevationBottomUnits) And TankType >= 1 Then
                Index = Index + 1
                PipeOptionTag(Index) = 117
                PipeOption(Index) = "Tank Bottom Elevation= " & ToSTR(TankElevationBottom) & " " & GetCustomDisplayUnit(0, TankElevationBottomUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 117
                PipeOption(Index) = "Tank Bottom Elevation= " & PressureDefault
            End If

            If UnitsExist(TankHeightUnits) And TankType >= 1 Then
                Index = Index + 1
                PipeOptionTag(Index) = 118
                PipeOption(Index) = "Tank Height= " & ToSTR(TankHeight) & " " & GetCustomDisplayUnit(0, TankHeightUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 118
                PipeOption(Index) = "Tank Height= " & PressureDefault
            End If

            ' UseTankVolumeData above zero takes priority over a uniform area: it adds a
            ' Non-Uniform row plus a second row saying whether area data points exist, both tagged
            ' 119.
            If UseTankVolumeData > 0 And TankType >= 1 Then
                Index = Index + 1
                PipeOptionTag(Index) = 119
                PipeOption(Index) = "Non-Uniform Tank Area"

                If mvarTankVolumeData.NumDataPoints > 0 Then
                    Index = Index + 1
                    PipeOptionTag(Index) = 119
                    PipeOption(Index) = "Tank Area Data Exists"
                Else
                    Index = Index + 1
                    PipeOptionTag(Index) = 119
                    PipeOption(Index) = "Tank Area Data Does Not Exist"
                End If
            ElseIf UnitsExist(TankAreaUnits) And TankType >= 1 Then
                Index = Index + 1
                PipeOptionTag(Index) = 119
                PipeOption(Index) = "Tank Area= " & ToSTR(TankArea) & " " & GetCustomDisplayUnit(1, TankAreaUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 119
                PipeOption(Index) = "Tank Area = None"
            End If

            ' The polytropic constant, and the pressure limits below, are shown with values only
            ' for TankType 2; other types get the placeholder only under TypeFlag 2.
            If TankType = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 120
                PipeOption(Index) = "Polytropic Constant= " & ToSTR(PolytropicConstant)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 120
                PipeOption(Index) = "Polytropic Constant= " & PressureDefault
            End If

            If UnitsExist(PressureMaxUnits) And TankType = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 130
                PipeOption(Index) = "Maximum Pressure= " & ToSTR(PressureMax) & " " & GetCustomDisplayUnit(6, PressureMaxUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 130
                PipeOption(Index) = "Maximum Pressure= " & PressureDefault
            End If

            If UnitsExist(PressureMinUnits) And TankType = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 131
                PipeOption(Index) = "Minimum Pressure= " & ToSTR(PressureMin) & " " & GetCustomDisplayUnit(6, PressureMinUnits)
            ElseIf TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 131
                PipeOption(Index) = "Minimum Pressure= " & PressureDefault
            End If
        End If
        ' The depth and K factor rows are bare labels and appear only when TypeFlag is 2.
        If TypeFlag = 2 Then
            Index = Index + 1
            PipeOptionTag(Index) = 109
            PipeOption(Index) = "Pipe Depth Data"
        End If

        If TypeFlag = 2 Then
            Index = Index + 1
            PipeOptionTag(Index) = 108
            PipeOption(Index) = "K Factor Data"
        End If

        ' EventLine1 and EventLine2 are passed in here and later used as the event row text; a
        ' negative mvarEventParameter entry means that event is not set.
        GenerateTransientEventStrings(mvarEventParameter, mvarEventOperator, mvarEventValue, mvarEventValueUnits, mvarEventFirstLocation, mvarEventFirstObject, mvarEventSecondLocation, mvarEventSecondObject, EventLine1, EventLine2)
        ' Event rows are added when TypeFlag is 2, or when AbsoluteTime is 1 or more and at least
        ' one event is set. For example, AbsoluteTime 1, event parameters 3 and -1, and TypeFlag 1
        ' give only a First Event row, since the second event needs AbsoluteTime 2 or more.
        If TypeFlag = 2 Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            If mvarEventParameter(0) >= 0 Or TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 128
            End If
            ' If the first event is unset and TypeFlag isn't 2, no slot was added above and
            ' nothing is written here.
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then PipeOption(Index) = "First Event = Unspecified"
            Else
                PipeOption(Index) = "First Event = " & EventLine1
            End If
            If (AbsoluteTime >= 2 And mvarEventParameter(1) >= 0) Or TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 129
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then PipeOption(Index) = "Second Event = Unspecified"
                Else
                    PipeOption(Index) = "Second Event = " & EventLine2
                End If
            End If
        End If

        ' Whether either transient data set varies decides whether the transient block is shown at
        ' all, unless TypeFlag is 2.
        PressureForwardsDataVaries = mvarTransientData(0).YDataVaries(1)
        PressureBackwardsDataVaries = mvarTransientData(1).YDataVaries(1)

        'always fill the pressure data options
        If PressureForwardsDataVaries Or PressureBackwardsDataVaries Or TypeFlag = 2 Then
            ' The transient model row is left out under app numbers 6 and 20, while the initiation
            ' row below is always added inside this block.
            If Not GetAppNumber("") = 6 And Not GetAppNumber("") = 20 Then
                Index = Index + 1
                PipeOptionTag(Index) = 121
                PipeOption(Index) = "Transient Model: "
                Select Case AbsoluteTime
                    Case 0
                        PipeOption(Index) = PipeOption(Index) & "None"

                    Case 1
                        PipeOption(Index) = PipeOption(Index) & "Liquid Surface Elevation"

                    Case 2
                        PipeOption(Index) = PipeOption(Index) & "Surface Pressure"

                    Case 3
                        PipeOption(Index) = PipeOption(Index) & "Relief Pressure"

                End Select
            End If

            Index = Index + 1
            PipeOptionTag(Index) = 127
            ' The same AbsoluteTime value picks both the model label and the initiation label;
            ' values outside 0 to 3 leave the slot without text.
            Select Case AbsoluteTime
                Case 0
                    PipeOption(Index) = "Transient Initiation: Start Time"

                Case 1
                    PipeOption(Index) = "Transient Initiation: Single Event"

                Case 2
                    PipeOption(Index) = "Transient Initiation: Cyclic Dual Events"

                Case 3
                    PipeOption(Index) = "Transient Initiation: Sequential Dual Events"

            End Select

            'options for pressure forwards and pressure backwards data
            Index = Index + 1
            PipeOptionTag(Index) = 122
            PipeOption(Index) = "First Transient Data"
            If mvarTransientData(0).YDataVaries(1) Then
                PipeOption(Index) = PipeOption(Index) & " = Exists"
            Else
                PipeOption(Index) = PipeOption(Index) & " = Unspecified"
            End If

            ' Second transient data applies from AbsoluteTime 2 upward, matching the rule for the
            ' second event.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 123
                PipeOption(Index) = "Second Transient Data"
                If mvarTransientData(1).YDataVaries(1) Then
                    PipeOption(Index) = PipeOption(Index) & " = Exists"
                Else
                    PipeOption(Index) = PipeOption(Index) & " = Unspecified"
                End If
            End If

            If TypeFlag = 2 Then
                Index = Index + 1
                PipeOptionTag(Index) = 126
                PipeOption(Index) = "Repeat Transient= "
                ' The row reads Yes if either of the two repeat flags is set.
                If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                    PipeOption(Index) = PipeOption(Index) & "Yes"
                Else
                    PipeOption(Index) = PipeOption(Index) & "No"
                End If
            End If

            ' Condition 1 is always listed, condition 0 only with TypeFlag 2, and any other value
            ' adds no row.
            Select Case TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        Index = Index + 1
                        PipeOptionTag(Index) = 125
                        PipeOption(Index) = "Transient Special Condition: None"
                    End If
                Case 1
                    Index = Index + 1
                    PipeOptionTag(Index) = 125
                    PipeOption(Index) = "Transient Special Condition: Ignore Data"

            End Select
        End If

        ' Index now equals the number of filled lines, and slots past it stay unset, so this count
        ' marks where the content ends.
        NumJctTypePopUpLines = Index
        ' The String array is returned as Object, including the unused slot 0 and any slots past
        ' the count.
        FillJctTypePopUp = PipeOption
    End Function

End Class

' Reports whether the current pump configuration has usable NPSH data, and turns the pump's
' transient model codes into display labels. When the NPSH fit type is 2, NPSH availability comes
' from the raw data set. Otherwise it comes from the stored polynomial constants, which
' PolyDataExists checks. The transient label depends on PumpType, TransientModel and ControlType
' together.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Math
Imports EGIS.ShapeFileLib
Imports ImpMath


Partial Friend Class Pump

    Public Function NPSHDataExists() As Boolean
        Dim Xarr(4) As Single
        Dim i, numpts, indx As Integer, usingdsform As Boolean

        usingdsform = False
        If CurrentConfig > 0 Then 'Check dataset form
            If PumpConfig(CurrentConfig).CurveFitType = 2 Then
                usingdsform = True
                indx = ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName)
            End If
        End If

        ' The result defaults to False, so a CurrentConfig of zero or less, or a missing data set,
        ' reports no data.
        NPSHDataExists = False
        If CurrentConfig > 0 Then 'Check curve fit form
            With PumpConfig(CurrentConfig)
                If .NPSHCurveFitType = 2 Then
                    indx = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)
                    If ComponentData.RawDataManager(indx) IsNot Nothing Then
                        ' At least two valid points in Y column 2 are needed; a single point still
                        ' gives False.
                        If ComponentData.RawDataManager(indx).NumValidYDataPoints(2) > 1 Then NPSHDataExists = True
                    End If
                Else
                    ' Xarr only has indices 0 to 4, so this path expects at most five constants.
                    numpts = .NumNPSHCurveFitConsts
                    For i = 0 To numpts - 1
                        Xarr(i) = .NPSHCurveFitConstant(i)
                    Next i
                    NPSHDataExists = PolyDataExists(numpts, Xarr)
                End If
            End With
        End If
    End Function

    Public Function GetTransientTypeText() As String


        ' For PumpType 0, model codes 0 to 7 pair onto four labels (0/7 None, 1/4 speed, 2/3 Trip,
        ' 5/6 Startup); other pump types recognise only 0 and 1.
        Select Case Me.PumpType
            Case 0

                Select Case Me.TransientModel
                    Case 0
                        GetTransientTypeText = "None"
                    Case 1
                        ' ControlType 0 picks the speed label; any other value gives the setpoint
                        ' label.
                        If Me.ControlType = 0 Then
                            GetTransientTypeText = "Speed vs. Time"
                        Else
                            GetTransientTypeText = "Setpoint vs. Time"
                        End If
                    Case 5
                        GetTransientTypeText = "Startup"
                    Case 2
                        GetTransientTypeText = "Trip"
                    Case 7
                        GetTransientTypeText = "None"
                    Case 4
                        GetTransientTypeText = "Speed vs. Time"
                    Case 6
                        GetTransientTypeText = "Startup"
                    Case 3
                        GetTransientTypeText = "Trip"
                End Select
            Case Else

                Select Case Me.TransientModel
                    Case 0
                        GetTransientTypeText = "None"
                    Case 1
                        If Me.ControlType = 0 Then
                            ' Pump types other than 0 describe their time schedule as flow rather
                            ' than speed.
                            GetTransientTypeText = "Flow vs. Time"
                        Else
                            GetTransientTypeText = "Setpoint vs. Time"
                        End If
                End Select
        End Select

        ' An unmatched code leaves the String result at Nothing.
        Return GetTransientTypeText

    End Function
End Class

' Holds the pump's MD parameters as a 1-based array with a count, loaded from AllJctTypeObj.JPump,
' cleared, or copied into a new DynamicArray in mvarMDStore.
Imports System.Math
Partial Friend Class Pump

    Public Sub MakeTempJctTypeMDSettings()
        If EXE_Mode = True Then On Error Resume Next

        Dim i As Integer

        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray

        ' Slot 0 is unused, and a count of zero adds nothing.
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next i
    End Sub

    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode = True Then On Error Resume Next

        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub

    Public Sub TransferMDSettings()
        If EXE_Mode = True Then On Error Resume Next

        Dim i As Integer
        With AllJctTypeObj.JPump
            mvarNumMDParameters = .NumMDParams
            ' ReDim without Preserve drops the old values before the copy.
            ReDim mvarMDParameters(mvarNumMDParameters)
            For i = 1 To mvarNumMDParameters
                mvarMDParameters(i) = .MDParam(i)
            Next i
        End With
    End Sub

End Class

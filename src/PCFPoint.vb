''' <summary>
''' A named 3D point with a nominal diameter and display text. It sorts by X, then Y, then Z.
''' </summary>
Friend Class PCFPoint
    Implements System.IComparable

    Friend Property PointName As String 'used to create LCs based on points
    Friend Property X As Single
    Friend Property Y As Single
    Friend Property Z As Single
    Friend Property NominalDiameter As Single 'used to calc. efficiency of expansion loops
    Friend Property Elevation As Single   'used to calc. forces in feet
    Friend Property DisplayInfo As String    'used to set control when PCF file written out
    Friend Property pointCartesian As System.Drawing.PointF
    Friend Property DoNotUseAsSegment As Boolean = False

    Public Sub New(ByVal sPointName As String, ByVal xVal As Single, ByVal yVal As Single, ByVal zVal As Single,
                   ByVal nomDiam As Single, ByVal Info As String)
        PointName = sPointName
        X = xVal
        Y = yVal
        Z = zVal
        'Added elevation to point because AutoPIPE likes to use feet as English unit
        Elevation = zVal
        NominalDiameter = nomDiam
        DisplayInfo = Info
    End Sub

    ''' <summary>
    ''' Copies are rebuilt through the constructor, so Elevation is reset to Z and pointCartesian
    ''' and DoNotUseAsSegment are not carried over.
    ''' </summary>
    Friend Function Copy() As PCFPoint
        Return New PCFPoint(PointName, X, Y, Z, NominalDiameter, DisplayInfo)
    End Function

    Friend Function Copy(ByVal NewName As String) As PCFPoint
        Return New PCFPoint(NewName, X, Y, Z, NominalDiameter, DisplayInfo)
    End Function

    ''' <summary>
    ''' Orders descending: a point returns 1 when the other has the larger X, so sorting puts the
    ''' largest X first. Nothing or a non-PCFPoint also returns 1.
    ''' </summary>
    Friend Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If (obj Is Nothing) Then
            Return 1
        End If

        If TypeOf obj Is PCFPoint Then
            Dim compare As PCFPoint
            compare = CType(obj, PCFPoint)

            If compare.X <> X Then
                If compare.X > X Then
                    Return 1
                Else
                    Return -1
                End If
            Else
                If compare.Y <> Y Then
                    If compare.Y > Y Then
                        Return 1
                    Else
                        Return -1
                    End If
                Else
                    If compare.Z <> Z Then
                        If compare.Z > Z Then
                            Return 1
                        Else
                            Return -1
                        End If
                    Else
                        Return 0
                    End If
                End If
            End If

        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Same descending order as CompareTo, but on coordinates rounded by CLng. So 9.8 and 10.2
    ''' count as equal (both 10) and the next axis decides.
    ''' </summary>
    Friend Function CompareToClose(ByVal obj As Object) As Integer
        Try
            If (obj Is Nothing) Then
                Return 1
            End If

            If TypeOf obj Is PCFPoint Then
                Dim compare As PCFPoint
                compare = CType(obj, PCFPoint)

                'v8.0.005 update, if one point of PCF is huge and does not fit in a long/int64
                'then make the huge one large. This reduces risk of overflow error.
                If compare.X > 9223372036850000000.0F Then
                    Return 1
                ElseIf compare.Y > 9223372036850000000.0F Then
                    Return 1
                ElseIf compare.Z > 9223372036850000000.0F Then
                    Return 1
                ElseIf X > 9223372036850000000.0F Then
                    Return -1
                ElseIf Y > 9223372036850000000.0F Then
                    Return -1
                ElseIf Z > 9223372036850000000.0F Then
                    Return -1
                End If

                'v5.0 Console Error, Convert X to long and then Y to long. Otherwise, it just converts difference in X and Y
                'to a long value.
                If CLng(compare.X) <> CLng(X) Then
                    If compare.X > X Then
                        Return 1
                    Else
                        Return -1
                    End If
                Else
                    If CLng(compare.Y) <> CLng(Y) Then
                        If compare.Y > Y Then
                            Return 1
                        Else
                            Return -1
                        End If
                    Else
                        If CLng(compare.Z) <> CLng(Z) Then
                            If compare.Z > Z Then
                                Return 1
                            Else
                                Return -1
                            End If
                        Else
                            Return 0
                        End If
                    End If
                End If

            Else
                Return 1
            End If
        Catch
            Return 1
        End Try
    End Function

End Class

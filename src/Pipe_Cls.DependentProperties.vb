Option Strict Off
Option Explicit On

Imports ImpMapInterfaceAll
Imports ImpMapInterfaceTSCient
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports SystemOperation_Mod
Imports CSModels

Partial Friend Class Pipe_Cls

    'Stores a collection of pipe properties dependent on a particular pipe property
    Friend Sub GetPipePropertiesDependentOnPipeProperty(ByVal GEGrid As C1FlexGridClassic, ByVal pipeProperty As Integer, ByRef dependentPipeProperties As List(Of Integer))

        Dim dependentPipeProperty As Integer

        ' For example, property 4 yields 5, 6, then 8, 9, 55, 56, 57, 58, 59, 66, 67, or under
        ' Impulse 130, 131, 132.
        Select Case pipeProperty
            'ID		Name 
            '1		Model Segment ID
            '2		Model Segment User Description
            '3		Model Segment System Description
            '4		From Node ID
            Case 4
                '5		From Node User Description
                dependentPipeProperty = 5

                '6		From Node System Description
            Case 5
                dependentPipeProperty = 6

                '7		To Node ID
            Case 6
                '8		To Node User Description
                Dim AppName As String = String.Empty
                ' The To node chain branches by application: Impulse continues at 130, all other
                ' applications at 8.
                If Common_Mod.GetAppNumber(AppName) = SystemOperation_Mod.AppNumber.Impulse Then
                    dependentPipeProperty = 130
                Else
                    dependentPipeProperty = 8
                End If

                '9		To Node System Description
            Case 8
                dependentPipeProperty = 9
            Case 9
                dependentPipeProperty = 55

            Case 55
                dependentPipeProperty = 56
            Case 56
                dependentPipeProperty = 57
            Case 57
                dependentPipeProperty = 58
            Case 58
                dependentPipeProperty = 59
            Case 59
                dependentPipeProperty = 66
            Case 66
                dependentPipeProperty = 67
            Case 130
                dependentPipeProperty = 131
            Case 131
                dependentPipeProperty = 132

            ' 26 and 141-143 reach 25 through 10005, so their list ends with 10005 and 25.
            Case 141, 142, 143, 26
                dependentPipeProperty = 10005
            Case 21, 24, 27, 70, 10001, 10002, 10003, 10004, 10005, 144
                dependentPipeProperty = 25

                ' when To node, From node, Initial flow type, Reference pressure typre, Controlling Variable
                ' Length, Diameter and Kv/Cv changes, the two parameters representing the controlling variable
                ' are recalculated as the pipe characteristics is changed.  
            Case Else
                dependentPipeProperty = 0
        End Select

        If dependentPipeProperty > 0 Then
            dependentPipeProperties.Add(dependentPipeProperty)
            ' Recursion follows the chain until a property maps to 0. The table has no cycle, and
            ' adding one would recurse until the stack overflows. Entries are appended in chain
            ' order with no duplicate check.
            Me.GetPipePropertiesDependentOnPipeProperty(GEGrid, dependentPipeProperty, dependentPipeProperties)
        End If

    End Sub

    Private Function GetInitialFlowUnitFamily() As Integer
        Dim unitFamily As Integer
        Select Case InitialFlowType
            Case 0
                unitFamily = 4
            Case 1
                unitFamily = 5
            Case 2
                unitFamily = 3
        End Select
        ' Any InitialFlowType outside 0-2 leaves unitFamily at its default of 0.
        Return unitFamily
    End Function

    Private Function GetReferencePressureUnitFamily() As Integer
        If ReferencePressureType = GlobalDataModule.PressureReferenceType.Absolute Then
            Return 6
        End If
        ' Every reference type except Absolute uses unit family 0.
        Return 0
    End Function
End Class

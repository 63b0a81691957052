Option Strict Off
Option Explicit On

''' <summary>
''' The pipe window: name, length, inner diameter, absolute roughness and wave speed of the pipe
''' PipeObj(PipeIndex), which the model file and the solver read. A pipe of more than one length
''' segment shows its total length and keeps its segments. OK takes the data into the pipe.
''' </summary>
Friend Class Pipe_Form
    Inherits SpecWindow_Form

    Private ReadOnly PipeIndex As Integer
    Private ReadOnly Length, Diameter, Roughness, Wavespeed As SpecField
    Friend WithEvents BTN_DAManager As New Button With {.Text = "DA Manager"}

    Public Sub New(ByVal PipeIndex As Integer, ByVal Usage As specwinUsageEnum)
        MyBase.New()
        Me.PipeIndex = PipeIndex
        FormUsage = Usage
        With PipeObj(PipeIndex)
            Text = "Pipe Properties"
            TXT_Number.Text = ToSTR(.Number)
            TXT_Number.ReadOnly = True
            CMB_Name.Text = .Name
            Length = AddField("Length", "Length", If(UnitsExist(.LengthUnits), ToSTR(.LengthTotal), ""), UnitFamilyEnum.Length, .LengthUnits)
            Length.TXT_Value.ReadOnly = .NumLengthSegments > 1
            Length.MinExclusive = True : Length.NoMin = False
            Diameter = AddField("ID", "Inner Diameter", If(UnitsExist(.IDUnits), ToSTR(.ID), ""), UnitFamilyEnum.Diameter, .IDUnits)
            Diameter.MinExclusive = True : Diameter.NoMin = False
            Roughness = AddField("Roughness", "Absolute Roughness", If(.RoughnessType = 0 And UnitsExist(.RoughnessUnits), ToSTR(.Roughness), ""), UnitFamilyEnum.Diameter, .RoughnessUnits)
            Roughness.NoMin = False
            Wavespeed = AddField("Wavespeed", "Wave Speed", If(UnitsExist(.WavespeedUnits), ToSTR(.Wavespeed), ""), UnitFamilyEnum.Velocity, .WavespeedUnits)
            Wavespeed.MinExclusive = True : Wavespeed.NoMin = False
        End With
        FinishLayout()
        BTN_DAManager.SetBounds(12, BTN_OK.Top, 100, BTN_OK.Height)
        BTN_DAManager.Visible = Not IsReadOnly
        Controls.Add(BTN_DAManager)
    End Sub

    ''' <summary>
    ''' The Design Alert Manager, as the junction windows open it; a pipe joins a set in its list of
    ''' the set's objects.
    ''' </summary>
    Private Sub BTN_DAManager_Click(sender As Object, e As EventArgs) Handles BTN_DAManager.Click
        Using DAManager As New DesignAlertMgr_Form
            DAManager.ShowDialog(Me)
        End Using
    End Sub

    Protected Overrides Function SaveData() As Boolean
        With PipeObj(PipeIndex)
            .Name = CMB_Name.Text.Trim
            If .NumLengthSegments <= 1 Then
                .ClearAllLengthSegments()
                .LengthUnits = FieldUnits(Length)
                .AddLengthSegment(FieldValue(Length))
            End If
            ' A diameter takes its units after its value (units without a diameter become "None").
            .ID = FieldValue(Diameter)
            .IDUnits = FieldUnits(Diameter)
            .RoughnessType = 0
            .Roughness = FieldValue(Roughness)
            .RoughnessUnits = FieldUnits(Roughness)
            .Wavespeed = FieldValue(Wavespeed)
            .WavespeedUnits = FieldUnits(Wavespeed)
            ' The solver's diameter and areas follow the data, as the run and JoinPipes set them.
            .ResetPipeIDandArea()
            .IsPipeDefined()
            .UpdateLabel(False)
        End With
        ModelChangeEffect(-1)
        Return True
    End Function

End Class

Option Strict Off
Option Explicit On

#Region "imports"

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' When disposing is False the call comes from the finalizer, so the managed component
            ' container must not be touched then; only an explicit Dispose releases it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on both the explicit and the finalizer path, so the base class always gets
            ' to release its window handle.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses, and assigning a new control to one of
    ''' these fields moves those handlers onto it.
    ''' </summary>
    Friend WithEvents BTN_Forces_GenerateName As AFTButtonSplit
    Friend WithEvents BTN_Import As Button
    Friend WithEvents mForces_GenerateNames As Windows.Forms.ContextMenuStrip
    Friend WithEvents mUpdateSelected As Windows.Forms.ToolStripMenuItem
    Friend WithEvents mUpdateDefault As Windows.Forms.ToolStripMenuItem
    Friend WithEvents mUpdateAll As Windows.Forms.ToolStripMenuItem

    'Linked to UnitConversion Form for 

    '1. Units
    Friend ForcesData As AnalysisSetup.ForcesData


    'Error checking

    'Used to make sure manager keeps current scenario
    Dim PreviousPipe As String

    Dim ForceSetMgrSave As ForceSetManager_Cls
End Class

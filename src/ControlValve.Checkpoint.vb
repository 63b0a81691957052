' Supplies a control valve's transient event table headers, a snapshot and restore of its runtime
' transient state, and a cached list of special-condition choices. BuildCheckpoint and
' LoadCheckpoint move the same ten fields in opposite directions, so any field added to one must
' be added to the other or a restored valve will lose it. The header list is recomputed on every
' call from the valve's current settings, while the special-condition dictionary is built once on
' first read and then reused.
Option Strict Off
Option Explicit On

Imports System.Design
Imports System.EventArgs
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Northwoods.Go
Imports System.Xml.Serialization
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraVerticalGrid.Rows
Imports System.Xml.Schema
Imports System.ComponentModel.Design

Partial Friend Class ControlValve

#Region "Property Declarations"
#End Region

#Region " Simulation Variablas "
	'Transient Simulation Variables

#End Region

#Region " Stored Transient Values "
#End Region

#Region " Special Condition Dictionary "
#End Region

#Region " Methods "
	''' <summary>
	''' Always starts with "Data Point" and "Time", then adds at most one value column. For example,
	''' TransientParameter_Cv 0, PctDependentValues 0, ValveType 2 and ControlType 1 give Data
	''' Point, Time, Mass Flow. Any nonzero ControlType takes the second wording, and a ValveType
	''' outside 0 to 3 leaves only the two leading headers.
	''' </summary>
	Private Function GetTransientEventHeaders() As List(Of String)

		Dim retVal As New List(Of String)

		If TransientParameter_Cv = 0 Then
			retVal.Add("Data" & vbNewLine & "Point")
			retVal.Add("Time")
			If PctDependentValues = 0 Then
				Select Case ValveType

					Case 0, 1
						If ControlType = 0 Then
							retVal.Add("Ctrl Head")
						Else
							retVal.Add("Ctrl Pressure")
						End If
					Case 2
						If ControlType = 0 Then
							retVal.Add("Vol. Flow")
						Else
							retVal.Add("Mass Flow")
						End If
					Case 3
						If ControlType = 0 Then
							retVal.Add("DH")
						Else
							retVal.Add("DP")
						End If
				End Select
			Else
				' Percent mode uses the same choices phrased as a share of steady state, except
				' ValveType 3, which keeps plain DH or DP.
				Select Case ValveType
					Case 0, 1
						If ControlType = 0 Then
							retVal.Add("% Ctrl Head " & vbNewLine & "of Steady State")
						Else
							retVal.Add("% Ctrl Press. " & vbNewLine & "of Steady State")
						End If
					Case 2
						If ControlType = 0 Then
							retVal.Add("% Vol. Flow " & vbNewLine & "of Steady State")
						Else
							retVal.Add("% Mass Flow " & vbNewLine & "of Steady State")
						End If
					Case 3
						If ControlType = 0 Then
							retVal.Add("DH")
						Else
							retVal.Add("DP")
						End If
				End Select
			End If
		Else
			retVal.Add("Data" & vbNewLine & "Point")
			retVal.Add("Time")
			' With a flow-coefficient transient, only LossType 7 yields "Kv". The cases -1 and 0
			' give the same "Cv" as Case Else.
			Select Case LossType
				Case -1
					retVal.Add("Cv")
				Case 0
					retVal.Add("Cv")
				Case 7
					retVal.Add("Kv")
				Case Else
					retVal.Add("Cv")
			End Select
		End If
		Return retVal
	End Function
	''' <summary>
	''' Returns a new checkpoint object on each call, filled from the valve's current
	''' transient-state fields. The field set must match LoadCheckpoint exactly.
	''' </summary>
	Public Function BuildCheckpoint() As Checkpoint.CheckpointControlValve

		Dim retVal As New Checkpoint.CheckpointControlValve

		retVal.FCV_ControlledClosed = Me.FCV_ControlledClosed
		retVal.LastCv = Me.LastCv
		retVal.LastFlow = Me.LastFlow
		retVal.LastPressure = Me.LastPressure
		retVal.OverrideState = Me.OverrideState
		retVal.StartIndexClosing = Me.StartIndexClosing
		retVal.StartIndexOpening = Me.StartIndexOpening
		retVal.TransientStartTime = Me.TransientStartTime
		retVal.TransientState = Me.TransientState
		retVal.ValveState = Me.ValveState

		Return retVal

	End Function

	''' <summary>
	''' Chk must not be Nothing, since the first member access would throw. Values are assigned
	''' without range checks, so the restored state is only as consistent as the checkpoint it came
	''' from.
	''' </summary>
	Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointControlValve)

		Me.FCV_ControlledClosed = Chk.FCV_ControlledClosed
		Me.LastCv = Chk.LastCv
		Me.LastFlow = Chk.LastFlow
		Me.LastPressure = Chk.LastPressure
		Me.OverrideState = Chk.OverrideState
		Me.StartIndexClosing = Chk.StartIndexClosing
		Me.StartIndexOpening = Chk.StartIndexOpening
		Me.TransientStartTime = Chk.TransientStartTime
		Me.TransientState = Chk.TransientState
		Me.ValveState = Chk.ValveState

	End Sub
#End Region

#Region " Properties "
	Public ReadOnly Property SpecialConditionOptions As Dictionary(Of SpecCondEnum, String)
		Get
			' GetAppNumber("") is consulted only when the dictionary is first built. A later
			' change in its result does not alter the cached entries.
			If Me.mvarSpecialConditionOptions Is Nothing Then
				Me.mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
				' SPECIAL_NONE is added first in every branch. App numbers 9 and 20 then get three
				' more entries, including SPECIAL_OPEN_NEVER_CONTROL, while other values get two.
				Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
				If GetAppNumber("") = 9 Then
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_CLOSED, "Closed (stays closed)")
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN, "Fully Open - No Control (can regain control)")
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN_NEVER_CONTROL, "Fully Open - Never Control")
				ElseIf GetAppNumber("") = 20 Then
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_CLOSED, "Closed (stays closed)")
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN, "Fully Open - No Control (can regain control)")
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN_NEVER_CONTROL, "Fully Open - Never Control")
				Else
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_CLOSED, "Closed")
					Me.mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_OPEN, "Fully Open - No Control")
				End If
			End If
			Return Me.mvarSpecialConditionOptions
		End Get
	End Property
#End Region

	'Human readable names for the properties, based on name of enum
	Private Enum jctctrlvlvlistItems
		''' <summary>
		''' Only the first member is numbered explicitly, so each later member is one higher.
		''' ValveType is 102, ControlSetting is 103, and FullOpenXt, the 37th member, is 137.
		''' </summary>
		jctctrlvlvlistSpecialCondition = 101
		jctctrlvlvlistValveType
		jctctrlvlvListControlSetting
		jctctrlvlvlistCloseType
		jctctrlvlvlistFullOpenLoss
		jctctrlvlvlistRemoteJct
		jctctrlvlvlistOpenPct
		jctctrlvlvlistOptFlag
		jctctrlvlvlistOptCVList
		jctctrlvlvlistOptConstraint
		jctctrlvlvlistOptLink
		''' <summary>
		''' The _DEAD members still occupy values. Removing them would shift FD and every member
		''' after it to lower numbers.
		''' </summary>
		jctctrlvlvlistCostDBDesc_DEAD
		jctctrlvlvlistCostFractionMaterial_DEAD
		jctctrlvlvlistCostFractionInstallation_DEAD
		jctctrlvlvlistCostFractionMaintenance_DEAD
		jctctrlvlvlistCostGroupMaterial_DEAD
		jctctrlvlvlistCostGroupInstallation_DEAD
		jctctrlvlvlistCostGroupMaintenance_DEAD
		jctctrlvlvlistFD
		jctctrlvlvlistFL
		jctctrlvlvlistID
		jctctrlvlvlistFirstTransientData
		jctctrlvlvlistSecondTransientData
		jctctrlvlvlistOpenTransientData
		jctctrlvlvlistCloseTransientData
		jctctrlvlvlistPctValues
		jctctrlvlvlistTransientSpecialCondition
		jctctrlvlvlistRepeatTransient
		jctctrlvlvlistAbsoluteTime
		jctctrlvlvlistFirstEvent
		jctctrlvlvlistSecondEvent
		jctctrlvlvlistAlwaysControl
		jctctrlvlvlistPctControl
		jctctrlvlvlistDeltaPressureReopen
		jctctrlvlvlistOverrideInfo
		jctctrlvlvlistApplyRateLimits
		jctctrlvlvlistFullOpenXt
	End Enum

End Class

' Handles the tank form's depth-type and liquid-surface option buttons by updating label text and
' refreshing the grid depth header and form layout. The elevation handler also copies the choice
' to the matching option on the table tab.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors.Controls
Imports System.Math
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils

Partial Friend Class Tank_Form
	Inherits System.Windows.Forms.Form
	Implements Junction_Mod.iCommonJunctionForm
	Implements Junction_Mod.iCommonJunctionTransientform
    Private Sub OPT_DepthType_Elevation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_DepthType_Elevation.CheckedChanged
		' CheckedChanged fires for the button being cleared as well as the one being set, so
		' leaving on unchecked makes the updates run once, for the newly selected option.
		If OPT_DepthType_Elevation.Checked = False Then Exit Sub
		LBL_ZeroDepthMessage.Text = "Note: All pipes are currently specified as zero elevation"
		SetGridDepthHeader()
		UpdateReservoirFormLayout()

		OPT_TableTab_DepthType_Elevation.Checked = True
	End Sub
    Private Sub OPT_IncludeCost_All_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
    Private Sub OPT_IncludeCost_CostReportOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
    Private Sub OPT_IncludeCost_DoNotInclude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
    Private Sub OPT_LiquidSurfaceType_Absolute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_LiquidSurfaceType_Absolute.CheckedChanged
        ' ChrW(38) is '&', which a label with mnemonics enabled shows as an underline under the
        ' following 'q' rather than as a literal character.
        LBL_LiquidElevation.Text = "Li" & ChrW(38) & "quid Surface Elevation:"
        ' There is no Checked test here, so a switch between the two surface options runs both
        ' handlers and refreshes the layout twice.
        UpdateReservoirFormLayout()
    End Sub
    Private Sub OPT_LiquidSurfaceType_HeightFromBottom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_LiquidSurfaceType_HeightFromBottom.CheckedChanged
        LBL_LiquidElevation.Text = "Li" & ChrW(38) & "quid Height:"
        UpdateReservoirFormLayout()
    End Sub
End Class

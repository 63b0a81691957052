' Exposes the pump form's transient-editing controls through the shared junction transient
' interface, so common transient code can read and drive them without knowing the concrete form.
' The first-transient, second-transient and second-event properties return the form's own control
' fields, so anything done through the interface changes the controls the user sees. The failure
' opening and closing members instead build a new, unattached control on every read, so nothing
' set through them is kept or shown. LoadTransientFirstRow fills the first data row of a transient
' grid from the application number, the compressor option, the absolute or relative choice and the
' pump category.
Imports System.Math
Imports Microsoft.VisualBasic.ControlChars
Imports SharedApplicationLogic.ApplicationLogic
Imports C1.Win.C1FlexGrid.Classic
Imports AFT.Imp.CoreUtilities
Imports System.Drawing.Printing

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

    ''' <summary>
    ''' LoadTransientFirstRow copies this text into the grid's starting value when the absolute
    ''' option is on and the category is not centrifugal.
    ''' </summary>
    Public WithEvents TXT_AssignedFlowPressure As System.Windows.Forms.TextBox
    ''' <summary>
    ''' LoadTransientFirstRow copies this text into the grid's starting value when the absolute
    ''' option is on and the category is centrifugal; an empty box counts as 100.
    ''' </summary>
    Public WithEvents TXT_Speed As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Only the Absolute button of this pair is tested in LoadTransientFirstRow; when it is not
    ''' checked the starting value is always "100", whatever the text boxes hold.
    ''' </summary>
    Public WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
    Public WithEvents CHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox
    Public WithEvents BTN_ShowGraph_FirstTransient As System.Windows.Forms.Button
    Public WithEvents GRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_FirstTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_TransientData_FirstTransient As AFTTabPage
    Public WithEvents BTN_ShowGraph_SecondTransient As System.Windows.Forms.Button
    Public WithEvents CHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox
    Public WithEvents GRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_SecondTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_TransientData_SecondTransient As AFTTabPage
    Public WithEvents CMB_EventParameter_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventValueUnits_SecondEvent As AFTUnitComboBox
    Public WithEvents TXT_EventValue_SecondEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventFirstLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventFirstObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondLocation_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventSecondObject_SecondEvent As AFTComboBox
    Public WithEvents CMB_EventOperator_SecondEvent As AFTComboBox
    ''' <summary>
    ''' LoadTransientFirstRow uses this option to choose between TXT_Speed and
    ''' TXT_AssignedFlowPressure for the starting value.
    ''' </summary>
    Public WithEvents OPT_Category_Centrifugal As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Each of these read-only properties hands out the form's own control, not a copy, so shared
    ''' transient code that sets text, items or checked state acts directly on the visible
    ''' second-event controls.
    ''' </summary>
    Public ReadOnly Property cCMB_EventParameter_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventParameter_SecondEvent
        Get
            Return CMB_EventParameter_SecondEvent
        End Get
    End Property
    Public ReadOnly Property cCMB_EventOperator_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventOperator_SecondEvent
        Get
            Return CMB_EventOperator_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cTXT_EventValue_SecondEvent As TextBox Implements iCommonJunctionTransientform.cTXT_EventValue_SecondEvent
        Get
            Return TXT_EventValue_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventValueUnits_SecondEvent As AFTUnitComboBox Implements iCommonJunctionTransientform.cCMB_EventValueUnits_SecondEvent
        Get
            Return CMB_EventValueUnits_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstObject_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstObject_SecondEvent
        Get
            Return CMB_EventFirstObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventFirstLocation_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventFirstLocation_SecondEvent
        Get
            Return CMB_EventFirstLocation_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondObject_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondObject_SecondEvent
        Get
            Return CMB_EventSecondObject_SecondEvent
        End Get
    End Property

    Public ReadOnly Property cCMB_EventSecondLocation_SecondEvent As AFTComboBox Implements iCommonJunctionTransientform.cCMB_EventSecondLocation_SecondEvent
        Get
            Return CMB_EventSecondLocation_SecondEvent
        End Get
    End Property

    ''' <summary>
    ''' The absolute and relative buttons are exposed separately, and shared code reads whichever it
    ''' needs. The same buttons also steer how LoadTransientFirstRow fills the grid.
    ''' </summary>
    Public ReadOnly Property cOPT_AbsoluteTransient_Absolute As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Absolute
        Get
            Return OPT_AbsoluteTransient_Absolute
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransient_Relative As RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransient_Relative
        Get
            Return OPT_AbsoluteTransient_Relative
        End Get
    End Property

    'Transient tab property list for the first transient event
    Public ReadOnly Property cTAB_TransientData_FirstTransient As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_FirstTransient
        Get
            ' Returns the live tab page, so code that hides, shows or renames the tab through the
            ' interface affects this form.
            Return TAB_TransientData_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_FirstTransient As Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_FirstTransient
        Get
            Return FRM_TransientTab_FirstTransient
        End Get
    End Property

    ''' <summary>
    ''' The grid handed out here is the one that LoadTransientFirstRow may be given to seed its
    ''' first row.
    ''' </summary>
    Public ReadOnly Property cGRD_TransientData_FirstTransient As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_FirstTransient
        Get
            Return GRD_TransientData_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_FirstTransient As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_FirstTransient
        Get
            Return BTN_EditTransGrid_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_FirstTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_FirstTransient
        Get
            Return BTN_ShowGraph_FirstTransient
        End Get
    End Property

    Public ReadOnly Property cCHK_RepeatTransient_FirstTransient As CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_FirstTransient
        Get
            Return CHK_RepeatTransient_FirstTransient
        End Get
    End Property

    'Transient Tab property list for second transients
    Public ReadOnly Property cTAB_TransientData_SecondTransient As AFTTabPage Implements iCommonJunctionTransientform.cTAB_TransientData_SecondTransient
        Get
            Return TAB_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cFRM_TransientTab_SecondTransient As Panel Implements iCommonJunctionTransientform.cFRM_TransientTab_SecondTransient
        Get
            Return FRM_TransientTab_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cGRD_TransientData_SecondTransient As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_TransientData_SecondTransient
        Get
            Return GRD_TransientData_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_EditTransGrid_SecondTransient As Button Implements iCommonJunctionTransientform.cBTN_EditTransGrid_SecondTransient
        Get
            Return BTN_EditTransGrid_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowGraph_SecondTransient As Button Implements iCommonJunctionTransientform.cBTN_ShowGraph_SecondTransient
        Get
            Return BTN_ShowGraph_SecondTransient
        End Get
    End Property

    Public ReadOnly Property cCHK_RepeatTransient_SecondTransient As CheckBox Implements iCommonJunctionTransientform.cCHK_RepeatTransient_SecondTransient
        Get
            Return CHK_RepeatTransient_SecondTransient
        End Get
    End Property

    'Start Junction Transient failure form tab proertylist

    'Transient tab property list for the failure opening and closing
    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Absolute As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Absolute
        Get
            ' A new radio button is built on every read and never added to the form, so its
            ' Checked starts False each time and any value set on it is lost by the next read.
            Return New System.Windows.Forms.RadioButton()
        End Get
    End Property

    Public ReadOnly Property cOPT_AbsoluteTransientFailure_Relative As System.Windows.Forms.RadioButton Implements iCommonJunctionTransientform.cOPT_AbsoluteTransientFailure_Relative
        Get
            Return New RadioButton()
        End Get
    End Property

    Public ReadOnly Property cTAB_FailureTransientData_ClosingTransient As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_ClosingTransient
        Get
            ' Like the other failure members, this gives a fresh instance per call, so two reads
            ' never return the same object.
            Return New AFTTabPage
        End Get
    End Property
    Public ReadOnly Property cFRM_FailureTransientTab_ClosingTransient As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_ClosingTransient
        Get
            Return New System.Windows.Forms.Panel()
        End Get
    End Property

    Public ReadOnly Property cGRD_FailureTransientData_ClosingTransient As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_ClosingTransient
        Get
            ' The grid returned here has no rows or settings from this form; code that fills it
            ' works on a throwaway object.
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        End Get
    End Property

    Public ReadOnly Property cBTN_EditFailureTransGrid_ClosingTransient As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_ClosingTransient
        Get
            Return New System.Windows.Forms.Button()
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_ClosingTransient As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_ClosingTransient
        Get
            Return New System.Windows.Forms.Button()
        End Get
    End Property

    Public ReadOnly Property cTAB_FailureTransientData_OpeningTransient As AFTTabPage Implements iCommonJunctionTransientform.cTAB_FailureTransientData_OpeningTransient
        Get
            Return New AFTTabPage
        End Get
    End Property

    Public ReadOnly Property cFRM_FailureTransientTab_OpeningTransient As System.Windows.Forms.Panel Implements iCommonJunctionTransientform.cFRM_FailureTransientTab_OpeningTransient
        Get
            Return New System.Windows.Forms.Panel()
        End Get
    End Property

    Public ReadOnly Property cGRD_FailureTransientData_OpeningTransient As C1FlexGridClassic Implements iCommonJunctionTransientform.cGRD_FailureTransientData_OpeningTransient
        Get
            Return New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        End Get
    End Property

    Public ReadOnly Property cBTN_EditFailureTransGrid_OpeningTransient As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_EditFailureTransGrid_OpeningTransient
        Get
            Return New System.Windows.Forms.Button()
        End Get
    End Property

    Public ReadOnly Property cBTN_ShowFailureGraph_OpeningTransient As System.Windows.Forms.Button Implements iCommonJunctionTransientform.cBTN_ShowFailureGraph_OpeningTransient
        Get
            Return New System.Windows.Forms.Button()
        End Get
    End Property
    'End of Junction_Mod Transient failure form Tab property list.

    Private Sub LoadTransientFirstRow(ByVal GRD As C1FlexGridClassic)
        ' Row 1 is the row written here, and only columns 1 and 2 get text. Column 1 is a starting
        ' entry, and column 2 is the value the transient begins from.
        With GRD
            'The program requires a different number of columhns depending on if reciprocating compresosr  or other pump option is selected
            Dim AppNum As String = ""
            ' AndAlso means the compressor option is checked only when the application number is
            ' 20. Any other number, or an unchecked option, takes the Else branch.
            If GetAppNumber(AppNum) = 20 AndAlso OPT_ReciprocatingCompressor.Checked Then 'Reciprocating Compressor
                ' Both cells are cleared and their back colour is left as it was, so the row stays
                ' blank for the user to fill in.
                .TextMatrix(1, 1) = ""
                .TextMatrix(1, 2) = ""
            Else
                ' Every column from 1 to Cols - 1 of row 1 is painted the system control colour,
                ' marking the whole starting row apart from the editable rows below it.
                .Cell(CellPropertySettings.flexcpBackColor, 1, 1, 1, .Cols - 1) = SystemColors.Control
                .TextMatrix(1, 1) = "0"

                ' In absolute mode the starting value comes from the pump's own steady-state
                ' input. In relative mode it is a fixed 100 set further down.
                If OPT_AbsoluteTransient_Absolute.Checked Then
                    'If prior to the transient there is steady state.  This assumes the pump to run at 100 percent.
                    'The assumed speed value is to be set as 100 %

                    If OPT_Category_Centrifugal.Checked Then
                        ' The text is copied unchanged, not reformatted. For example, TXT_Speed
                        ' "75" gives row 1 the values "0" and "75", and " 80.5" keeps its spacing.
                        If IsNumeric(TXT_Speed.Text) Then
                            .TextMatrix(1, 2) = TXT_Speed.Text
                        ElseIf String.IsNullOrEmpty(TXT_Speed.Text) Then
                            .TextMatrix(1, 2) = "100"
                        Else
                            .TextMatrix(1, 2) = "Undefined"
                        End If
                    Else 'Strictly Positive
                        ' There is no empty-text default on this path. IsNumeric("") is False, so
                        ' a blank assigned value yields "Undefined", not "100".
                        If IsNumeric(TXT_AssignedFlowPressure.Text) Then
                            .TextMatrix(1, 2) = TXT_AssignedFlowPressure.Text
                        Else
                            .TextMatrix(1, 2) = "Undefined"
                        End If
                    End If
                Else
                    ' Relative mode ignores both text boxes and the category, so the row always
                    ' reads "0" and "100" here.
                    .TextMatrix(1, 2) = "100"
                End If
            End If
        End With
    End Sub
End Class

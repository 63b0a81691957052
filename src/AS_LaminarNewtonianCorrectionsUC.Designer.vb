<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_LaminarNewtonianCorrectionsUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_LaminarNewtonianCorrectionsUC))
        Me.FRM_NSLFittings = New System.Windows.Forms.GroupBox()
        Me.TXT_ATKFWarning = New System.Windows.Forms.Label()
        Me.CHK_ATKFImproved = New System.Windows.Forms.CheckBox()
        Me.CHK_ATKFInTurbulent = New System.Windows.Forms.CheckBox()
        Me.FRM_NonNewtonianJctsApply = New System.Windows.Forms.GroupBox()
        Me.BTN_NonNewtonianJctsNone = New System.Windows.Forms.Button()
        Me.BTN_NonNewtonianJctsAll = New System.Windows.Forms.Button()
        Me.LST_NonNewtonianJctApply = New AFTCheckedListBox()
        Me.FRM_KNonNewtonian = New System.Windows.Forms.GroupBox()
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial = New System.Windows.Forms.CheckBox()
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial = New System.Windows.Forms.CheckBox()
        Me.CHK_NonNewtonianCorrectionToLosses_JctK = New System.Windows.Forms.CheckBox()
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses = New System.Windows.Forms.CheckBox()
        Me.BTN_ATKFInfo = New System.Windows.Forms.Button()
        Me.OPT_Fittings_None = New System.Windows.Forms.RadioButton()
        Me.OPT_Fittings_FrictionRatio = New System.Windows.Forms.RadioButton()
        Me.OPT_Fittings_EqLen = New System.Windows.Forms.RadioButton()
        Me.BTN_SetAsDefault = New System.Windows.Forms.Button()
        Me.BTN_UserDefault = New System.Windows.Forms.Button()
        Me.BTN_NonNewtonianAppDefault = New System.Windows.Forms.Button()
        Me.CHK_ApplyCorrections = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FRM_NSLFittings.SuspendLayout()
        Me.FRM_NonNewtonianJctsApply.SuspendLayout()
        Me.FRM_KNonNewtonian.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_NSLFittings
        '
        Me.FRM_NSLFittings.Controls.Add(Me.TXT_ATKFWarning)
        Me.FRM_NSLFittings.Controls.Add(Me.CHK_ATKFImproved)
        Me.FRM_NSLFittings.Controls.Add(Me.CHK_ATKFInTurbulent)
        Me.FRM_NSLFittings.Controls.Add(Me.FRM_NonNewtonianJctsApply)
        Me.FRM_NSLFittings.Controls.Add(Me.FRM_KNonNewtonian)
        Me.FRM_NSLFittings.Controls.Add(Me.BTN_ATKFInfo)
        Me.FRM_NSLFittings.Controls.Add(Me.OPT_Fittings_None)
        Me.FRM_NSLFittings.Controls.Add(Me.OPT_Fittings_FrictionRatio)
        Me.FRM_NSLFittings.Controls.Add(Me.OPT_Fittings_EqLen)
        Me.FRM_NSLFittings.Location = New System.Drawing.Point(15, 157)
        Me.FRM_NSLFittings.Name = "FRM_NSLFittings"
        Me.FRM_NSLFittings.Size = New System.Drawing.Size(376, 385)
        Me.FRM_NSLFittings.TabIndex = 3
        Me.FRM_NSLFittings.TabStop = False
        Me.FRM_NSLFittings.Text = "Laminar and Non-Newtonian Correction Settings"
        '
        'TXT_ATKFWarning
        '
        Me.TXT_ATKFWarning.AutoSize = True
        Me.TXT_ATKFWarning.ForeColor = System.Drawing.Color.Red
        Me.TXT_ATKFWarning.Location = New System.Drawing.Point(12, 352)
        Me.TXT_ATKFWarning.Name = "TXT_ATKFWarning"
        Me.TXT_ATKFWarning.Size = New System.Drawing.Size(352, 26)
        Me.TXT_ATKFWarning.TabIndex = 3
        Me.TXT_ATKFWarning.Text = "The Adjusted Turbulent K Factor Method is the recommended selection.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Using other methods could lead to" & _
    " inaccuracies if the flow is laminar."
        '
        'CHK_ATKFImproved
        '
        Me.CHK_ATKFImproved.AutoSize = True
        Me.CHK_ATKFImproved.Location = New System.Drawing.Point(216, 45)
        Me.CHK_ATKFImproved.Name = "CHK_ATKFImproved"
        Me.CHK_ATKFImproved.Size = New System.Drawing.Size(131, 17)
        Me.CHK_ATKFImproved.TabIndex = 11
        Me.CHK_ATKFImproved.Text = "Use Improved Method"
        Me.CHK_ATKFImproved.UseVisualStyleBackColor = True
        '
        'CHK_ATKFInTurbulent
        '
        Me.CHK_ATKFInTurbulent.AutoSize = True
        Me.CHK_ATKFInTurbulent.Location = New System.Drawing.Point(36, 45)
        Me.CHK_ATKFInTurbulent.Name = "CHK_ATKFInTurbulent"
        Me.CHK_ATKFInTurbulent.Size = New System.Drawing.Size(171, 17)
        Me.CHK_ATKFInTurbulent.TabIndex = 2
        Me.CHK_ATKFInTurbulent.Text = "Also Apply in Turbulent Regi&on"
        Me.CHK_ATKFInTurbulent.UseVisualStyleBackColor = True
        '
        'FRM_NonNewtonianJctsApply
        '
        Me.FRM_NonNewtonianJctsApply.Controls.Add(Me.BTN_NonNewtonianJctsNone)
        Me.FRM_NonNewtonianJctsApply.Controls.Add(Me.BTN_NonNewtonianJctsAll)
        Me.FRM_NonNewtonianJctsApply.Controls.Add(Me.LST_NonNewtonianJctApply)
        Me.FRM_NonNewtonianJctsApply.Location = New System.Drawing.Point(15, 182)
        Me.FRM_NonNewtonianJctsApply.Name = "FRM_NonNewtonianJctsApply"
        Me.FRM_NonNewtonianJctsApply.Size = New System.Drawing.Size(343, 164)
        Me.FRM_NonNewtonianJctsApply.TabIndex = 6
        Me.FRM_NonNewtonianJctsApply.TabStop = False
        Me.FRM_NonNewtonianJctsApply.Text = "Apply Corrections To These &Junction Types:"
        '
        'BTN_NonNewtonianJctsNone
        '
        Me.BTN_NonNewtonianJctsNone.Location = New System.Drawing.Point(54, 133)
        Me.BTN_NonNewtonianJctsNone.Name = "BTN_NonNewtonianJctsNone"
        Me.BTN_NonNewtonianJctsNone.Size = New System.Drawing.Size(42, 21)
        Me.BTN_NonNewtonianJctsNone.TabIndex = 2
        Me.BTN_NonNewtonianJctsNone.Text = "N&one"
        Me.BTN_NonNewtonianJctsNone.UseVisualStyleBackColor = False
        '
        'BTN_NonNewtonianJctsAll
        '
        Me.BTN_NonNewtonianJctsAll.Location = New System.Drawing.Point(12, 133)
        Me.BTN_NonNewtonianJctsAll.Name = "BTN_NonNewtonianJctsAll"
        Me.BTN_NonNewtonianJctsAll.Size = New System.Drawing.Size(42, 21)
        Me.BTN_NonNewtonianJctsAll.TabIndex = 1
        Me.BTN_NonNewtonianJctsAll.Text = "A&ll"
        Me.BTN_NonNewtonianJctsAll.UseVisualStyleBackColor = False
        '
        'LST_NonNewtonianJctApply
        '
        Me.LST_NonNewtonianJctApply.CheckOnClick = True
        Me.LST_NonNewtonianJctApply.FormattingEnabled = True
        Me.LST_NonNewtonianJctApply.Location = New System.Drawing.Point(12, 20)
        Me.LST_NonNewtonianJctApply.Name = "LST_NonNewtonianJctApply"
        Me.LST_NonNewtonianJctApply.SelectedIndexLast = 0
        Me.LST_NonNewtonianJctApply.Size = New System.Drawing.Size(315, 94)
        Me.LST_NonNewtonianJctApply.Sorted = True
        Me.LST_NonNewtonianJctApply.TabIndex = 0
        '
        'FRM_KNonNewtonian
        '
        Me.FRM_KNonNewtonian.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial)
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial)
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctK)
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses)
        Me.FRM_KNonNewtonian.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_KNonNewtonian.Location = New System.Drawing.Point(15, 95)
        Me.FRM_KNonNewtonian.Name = "FRM_KNonNewtonian"
        Me.FRM_KNonNewtonian.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_KNonNewtonian.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_KNonNewtonian.Size = New System.Drawing.Size(343, 79)
        Me.FRM_KNonNewtonian.TabIndex = 5
        Me.FRM_KNonNewtonian.TabStop = False
        Me.FRM_KNonNewtonian.Text = "Appl&y Corrections To:"
        '
        'CHK_NonNewtonianCorrectionToLosses_JctPolynomial
        '
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Location = New System.Drawing.Point(163, 46)
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Name = "CHK_NonNewtonianCorrectionToLosses_JctPolynomial"
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.TabIndex = 3
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Text = "Junction Polynomials"
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.UseVisualStyleBackColor = False
        '
        'CHK_NonNewtonianCorrectionToLosses_JctSpecial
        '
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Location = New System.Drawing.Point(163, 23)
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Name = "CHK_NonNewtonianCorrectionToLosses_JctSpecial"
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.TabIndex = 1
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Text = "Junction Special Losses"
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.UseVisualStyleBackColor = False
        '
        'CHK_NonNewtonianCorrectionToLosses_JctK
        '
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Location = New System.Drawing.Point(12, 46)
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Name = "CHK_NonNewtonianCorrectionToLosses_JctK"
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.TabIndex = 2
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Text = "Junction K Factors"
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.UseVisualStyleBackColor = False
        '
        'CHK_NonNewtonianCorrectionToLosses_PipeLosses
        '
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Location = New System.Drawing.Point(12, 23)
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Name = "CHK_NonNewtonianCorrectionToLosses_PipeLosses"
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.TabIndex = 0
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Text = "Pipe Fittings and Losses"
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.UseVisualStyleBackColor = False
        '
        'BTN_ATKFInfo
        '
        Me.BTN_ATKFInfo.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ATKFInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ATKFInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_ATKFInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ATKFInfo.Location = New System.Drawing.Point(271, 21)
        Me.BTN_ATKFInfo.Name = "BTN_ATKFInfo"
        Me.BTN_ATKFInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ATKFInfo.Size = New System.Drawing.Size(20, 21)
        Me.BTN_ATKFInfo.TabIndex = 1
        Me.BTN_ATKFInfo.Text = "?"
        Me.BTN_ATKFInfo.UseVisualStyleBackColor = False
        '
        'OPT_Fittings_None
        '
        Me.OPT_Fittings_None.AutoSize = True
        Me.OPT_Fittings_None.Location = New System.Drawing.Point(314, 21)
        Me.OPT_Fittings_None.Name = "OPT_Fittings_None"
        Me.OPT_Fittings_None.Size = New System.Drawing.Size(51, 17)
        Me.OPT_Fittings_None.TabIndex = 3
        Me.OPT_Fittings_None.TabStop = True
        Me.OPT_Fittings_None.Tag = "2"
        Me.OPT_Fittings_None.Text = "&None"
        Me.OPT_Fittings_None.UseVisualStyleBackColor = True
        Me.OPT_Fittings_None.Visible = False
        '
        'OPT_Fittings_FrictionRatio
        '
        Me.OPT_Fittings_FrictionRatio.AutoSize = True
        Me.OPT_Fittings_FrictionRatio.Location = New System.Drawing.Point(15, 67)
        Me.OPT_Fittings_FrictionRatio.Name = "OPT_Fittings_FrictionRatio"
        Me.OPT_Fittings_FrictionRatio.Size = New System.Drawing.Size(320, 17)
        Me.OPT_Fittings_FrictionRatio.TabIndex = 4
        Me.OPT_Fittings_FrictionRatio.TabStop = True
        Me.OPT_Fittings_FrictionRatio.Tag = "0"
        Me.OPT_Fittings_FrictionRatio.Text = "Use Non-Newtonian to Newtonian Pipe Friction Ratio &Multiplier"
        Me.OPT_Fittings_FrictionRatio.UseVisualStyleBackColor = True
        '
        'OPT_Fittings_EqLen
        '
        Me.OPT_Fittings_EqLen.AutoSize = True
        Me.OPT_Fittings_EqLen.Location = New System.Drawing.Point(15, 24)
        Me.OPT_Fittings_EqLen.Name = "OPT_Fittings_EqLen"
        Me.OPT_Fittings_EqLen.Size = New System.Drawing.Size(254, 17)
        Me.OPT_Fittings_EqLen.TabIndex = 0
        Me.OPT_Fittings_EqLen.TabStop = True
        Me.OPT_Fittings_EqLen.Tag = "1"
        Me.OPT_Fittings_EqLen.Text = "Use Adjusted Turbulent &K Factor Method (ATKF)"
        Me.OPT_Fittings_EqLen.UseVisualStyleBackColor = True
        '
        'BTN_SetAsDefault
        '
        Me.BTN_SetAsDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetAsDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetAsDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetAsDefault.Location = New System.Drawing.Point(247, 547)
        Me.BTN_SetAsDefault.Name = "BTN_SetAsDefault"
        Me.BTN_SetAsDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetAsDefault.Size = New System.Drawing.Size(110, 21)
        Me.BTN_SetAsDefault.TabIndex = 9
        Me.BTN_SetAsDefault.Text = "&Set as Default"
        Me.BTN_SetAsDefault.UseVisualStyleBackColor = False
        '
        'BTN_UserDefault
        '
        Me.BTN_UserDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_UserDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_UserDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_UserDefault.Location = New System.Drawing.Point(131, 547)
        Me.BTN_UserDefault.Name = "BTN_UserDefault"
        Me.BTN_UserDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_UserDefault.Size = New System.Drawing.Size(110, 21)
        Me.BTN_UserDefault.TabIndex = 8
        Me.BTN_UserDefault.Text = "&User Default"
        Me.BTN_UserDefault.UseVisualStyleBackColor = False
        '
        'BTN_NonNewtonianAppDefault
        '
        Me.BTN_NonNewtonianAppDefault.Location = New System.Drawing.Point(15, 547)
        Me.BTN_NonNewtonianAppDefault.Name = "BTN_NonNewtonianAppDefault"
        Me.BTN_NonNewtonianAppDefault.Size = New System.Drawing.Size(110, 21)
        Me.BTN_NonNewtonianAppDefault.TabIndex = 7
        Me.BTN_NonNewtonianAppDefault.Text = "Fathom Default"
        Me.BTN_NonNewtonianAppDefault.UseVisualStyleBackColor = False
        '
        'CHK_ApplyCorrections
        '
        Me.CHK_ApplyCorrections.AutoSize = True
        Me.CHK_ApplyCorrections.Location = New System.Drawing.Point(15, 130)
        Me.CHK_ApplyCorrections.Name = "CHK_ApplyCorrections"
        Me.CHK_ApplyCorrections.Size = New System.Drawing.Size(108, 17)
        Me.CHK_ApplyCorrections.TabIndex = 13
        Me.CHK_ApplyCorrections.Text = "&Apply Corrections"
        Me.CHK_ApplyCorrections.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(382, 104)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'AS_LaminarNewtonianCorrectionsUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CHK_ApplyCorrections)
        Me.Controls.Add(Me.BTN_SetAsDefault)
        Me.Controls.Add(Me.BTN_UserDefault)
        Me.Controls.Add(Me.BTN_NonNewtonianAppDefault)
        Me.Controls.Add(Me.FRM_NSLFittings)
        Me.MinimumSize = New System.Drawing.Size(400, 580)
        Me.Name = "AS_LaminarNewtonianCorrectionsUC"
        Me.Size = New System.Drawing.Size(400, 580)
        Me.FRM_NSLFittings.ResumeLayout(False)
        Me.FRM_NSLFittings.PerformLayout()
        Me.FRM_NonNewtonianJctsApply.ResumeLayout(False)
        Me.FRM_KNonNewtonian.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FRM_NSLFittings As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ATKFImproved As System.Windows.Forms.CheckBox
    Public WithEvents BTN_SetAsDefault As System.Windows.Forms.Button
    Public WithEvents BTN_UserDefault As System.Windows.Forms.Button
    Friend WithEvents BTN_NonNewtonianAppDefault As System.Windows.Forms.Button
    Friend WithEvents CHK_ATKFInTurbulent As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_NonNewtonianJctsApply As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_NonNewtonianJctsNone As System.Windows.Forms.Button
    Friend WithEvents BTN_NonNewtonianJctsAll As System.Windows.Forms.Button
    Friend WithEvents LST_NonNewtonianJctApply As AFTCheckedListBox
    Public WithEvents FRM_KNonNewtonian As System.Windows.Forms.GroupBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_JctPolynomial As System.Windows.Forms.CheckBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_JctSpecial As System.Windows.Forms.CheckBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_JctK As System.Windows.Forms.CheckBox
    Public WithEvents CHK_NonNewtonianCorrectionToLosses_PipeLosses As System.Windows.Forms.CheckBox
    Public WithEvents BTN_ATKFInfo As System.Windows.Forms.Button
    Friend WithEvents OPT_Fittings_None As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Fittings_FrictionRatio As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Fittings_EqLen As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_ApplyCorrections As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_ATKFWarning As System.Windows.Forms.Label

End Class

Partial Class AppConfigWizard_Form
  Inherits System.Windows.Forms.Form

End Class

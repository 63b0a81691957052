''' <summary>
''' One choice offered in the Action window: its text, which buttons it shows, its help topic and
''' the confirmation asked before "do it for me". Action_Form makes an ActionItem_UC from each.
''' </summary>
Friend Class ActionItem
    Friend Description As String = ""
    Friend Details As String = ""
    Friend ShowMoreInfo As Boolean = True
    Friend ShowDoItForMe As Boolean = True
    Friend ShowTopBorder As Boolean = True
    Friend HelpTopicID As Integer = -1
    Friend MoreInfoString As String = ""
    ''' <summary>Nothing asks no confirmation.</summary>
    Friend DoItConfirmMsg As String = Nothing
    Friend SetAsDefaultChoice As Boolean
End Class

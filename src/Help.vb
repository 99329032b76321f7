''' <summary>
''' Maps each HelpTopic value to a topic page inside a single help file and opens that page through
''' the Windows Forms help viewer, with the given form as its parent.
''' </summary>
Public Class Help
    ''' <summary>
    ''' Relative name; every topic below is opened from this one file.
    ''' </summary>
    Private Const HELP_FILE_NAME As String = "Help.chm"
    Private Const HELP_TOPIC_NAME_OVERVIEW As String = "Overview.htm"
    Private Const HELP_TOPIC_NAME_OPTIONS As String = "Options.htm"
    Private Const HELP_TOPIC_NAME_LICENCE_AGREEMENT As String = "LicenceAgreement.htm"
    Private Const HELP_TOPIC_NAME_CONTACTING_AUTHOR As String = "ContactingAuthor.htm"
    Private Const HELP_TOPIC_NAME_ACKNOWLEDGEMENTS As String = "Acknowledgements.htm"

    ''' <summary>
    ''' Values match the topic page constants one to one, and Overview also serves as the fallback
    ''' in ShowHelp.
    ''' </summary>
    Public Enum HelpTopic
        Overview = 0
        Options = 1
        LicenceAgreement = 2
        ContactingAuthor = 3
        Acknowledgements = 4
    End Enum

    Public Shared Sub ShowHelp(ByVal form As Form, ByVal topic As HelpTopic)
        If topic = HelpTopic.Options Then
            System.Windows.Forms.Help.ShowHelp(form, HELP_FILE_NAME, HelpNavigator.Topic, HELP_TOPIC_NAME_OPTIONS)
        ElseIf topic = HelpTopic.LicenceAgreement Then
            System.Windows.Forms.Help.ShowHelp(form, HELP_FILE_NAME, HelpNavigator.Topic, HELP_TOPIC_NAME_LICENCE_AGREEMENT)
        ElseIf topic = HelpTopic.ContactingAuthor Then
            System.Windows.Forms.Help.ShowHelp(form, HELP_FILE_NAME, HelpNavigator.Topic, HELP_TOPIC_NAME_CONTACTING_AUTHOR)
        ElseIf topic = HelpTopic.Acknowledgements Then
            System.Windows.Forms.Help.ShowHelp(form, HELP_FILE_NAME, HelpNavigator.Topic, HELP_TOPIC_NAME_ACKNOWLEDGEMENTS)
        Else
            ' Any value not matched above, including Overview itself or an undefined integer cast
            ' to HelpTopic, opens the overview page.
            System.Windows.Forms.Help.ShowHelp(form, HELP_FILE_NAME, HelpNavigator.Topic, HELP_TOPIC_NAME_OVERVIEW)
        End If
    End Sub
End Class

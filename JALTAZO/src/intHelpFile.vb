''' <summary>
''' Opens help for a control through System.Windows.Forms.Help, picking the call from the inherited
''' help method and passing the matching file, navigator, keyword, command or popup settings; a
''' method with no Case here shows nothing.
''' </summary>
Friend Class intHelpFile : Inherits HelpFile

    ''' <summary>
    ''' Owner is ByRef, so the caller's control variable can be replaced.
    ''' </summary>
    Public Sub ExecuteHelp(ByRef Owner As System.Windows.Forms.Control)
        ' Help running method.
        Select Case GetHelpMethod()
            Case ShowHelpMethod.ShowHelp
                Help.ShowHelp(Owner, GetPathHelpFile())
            Case ShowHelpMethod.ShowHelpNavigator
                Help.ShowHelp(Owner, GetPathHelpFile(), GetHelpNavigator())
            Case ShowHelpMethod.ShowHelpKeyword
                Help.ShowHelp(Owner, GetPathHelpFile(), GetKeyword())
            Case ShowHelpMethod.ShowHelpCmdParam
                ' The command text is parsed ignoring case into a HelpNavigator member, so "topic"
                ' gives HelpNavigator.Topic; text naming no member makes Enum.Parse throw
                ' ArgumentException.
                Help.ShowHelp(Owner, GetPathHelpFile(), CType([Enum].Parse(GetType(HelpNavigator), GetHelpCommand(), True), HelpNavigator), GetHelpParameters())
            Case ShowHelpMethod.ShowHelpIndex
                Help.ShowHelpIndex(Owner, GetPathHelpFile())
            Case ShowHelpMethod.ShowHelpPopup
                ' Here the help command is the popup text itself, not a navigator name.
                Help.ShowPopup(Owner, GetHelpCommand(), GetPopupLocation())
        End Select
    End Sub 
End Class 

Friend Class intHelpFile : Inherits HelpFile

    ''' <summary>
    ''' Owner is ByRef, so the caller's control variable can be replaced.
    ''' </summary>
    Public Sub ExecuteHelp(ByRef Owner As System.Windows.Forms.Control)
        ' Help running method.
    End Sub 
End Class 

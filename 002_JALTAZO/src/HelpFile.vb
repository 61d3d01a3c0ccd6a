Public Class HelpFile
#Region "Variables"
    Private tPathHelpFile As String
    Private tContextID As Integer
    Private tHlpNav As Windows.Forms.HelpNavigator
    Private tKeyword As String
    Private tHelpCmd As String
    Private tHelpParams As Object
    Private tLocation As System.Drawing.Point

    Private HlpCmd As String
    Private UseThisMethod As ShowHelpMethod
#End Region
#Region "Enum"
    Public Enum ShowHelpMethod As Byte
        ShowHelp = 0
        ShowHelpNavigator = 1
        ShowHelpKeyword = 2
        ShowHelpCmdParam = 3
        ShowHelpIndex = 4
        ShowHelpPopup = 5
    End Enum
#End Region
#Region "Properties"
    Public Function GetPathHelpFile() As String
    End Function
    Public Function GetContextID() As Integer
    End Function
    Public Function GetHelpNavigator() As Windows.Forms.HelpNavigator
    End Function
    Public Function GetHelpMethod() As ShowHelpMethod
    End Function
    Public Function GetKeyword() As String
    End Function
    Public Function GetHelpCommand() As String
    End Function
    Public Function GetHelpParameters() As Object
    End Function
    Public Function GetPopupLocation() As System.Drawing.Point
    End Function
#End Region

    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer)
    End Sub
    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer, ByVal Hlpnavigator As Windows.Forms.HelpNavigator)
    End Sub
    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer, ByVal KeyWord As String)
    End Sub
    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer, ByVal HelpCmd As String, ByVal Params As Object)
    End Sub
    Public Sub UseShowHelpIndex(ByVal HelpFilePath As String)
    End Sub
    Public Sub UseShowHelpPopup(ByVal Caption As String, ByVal Location As System.Drawing.Point)
    End Sub
End Class

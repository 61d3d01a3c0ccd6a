''' <summary>
''' Records one choice of how help is to be shown, so that a caller can read it back and act on it.
''' Each UseShowHelp overload, UseShowHelpIndex and UseShowHelpPopup stores its arguments in fields
''' and sets UseThisMethod to the matching ShowHelpMethod, and the Get functions return the stored
''' values. A setter overwrites only the fields it takes, so values from an earlier call remain
''' readable. GetHelpMethod tells which fields belong to the current choice. Nothing in this class
''' shows help.
''' </summary>
Public Class HelpFile
#Region "Variables"
    Private tPathHelpFile As String
    Private tContextID As Integer
    Private tHlpNav As Windows.Forms.HelpNavigator
    Private tKeyword As String
    Private tHelpCmd As String
    ''' <summary>
    ''' Holds the object passed with the help command to the four-argument UseShowHelp, kept as
    ''' given.
    ''' </summary>
    Private tHelpParams As Object
    ''' <summary>
    ''' Set only by UseShowHelpPopup; it stays Point.Empty until then.
    ''' </summary>
    Private tLocation As System.Drawing.Point

    Private HlpCmd As String
    Private UseThisMethod As ShowHelpMethod
#End Region
#Region "Enum"
    ''' <summary>
    ''' Each value names one setter. ShowHelp is the default 0, so GetHelpMethod returns it before
    ''' any setter has run.
    ''' </summary>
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
        Return tPathHelpFile
    End Function
    Public Function GetContextID() As Integer
        Return tContextID
    End Function
    Public Function GetHelpNavigator() As Windows.Forms.HelpNavigator
        Return tHlpNav
    End Function
    Public Function GetHelpMethod() As ShowHelpMethod
        Return UseThisMethod
    End Function
    Public Function GetKeyword() As String
        Return tKeyword
    End Function
    Public Function GetHelpCommand() As String
        Return tHelpCmd
    End Function
    Public Function GetHelpParameters() As Object
        Return tHelpParams
    End Function
    Public Function GetPopupLocation() As System.Drawing.Point
        Return tLocation
    End Function
#End Region

    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer)
        tPathHelpFile = HelpFilePath
        tContextID = HelpFileContextID
        UseThisMethod = ShowHelpMethod.ShowHelp
    End Sub
    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer, ByVal Hlpnavigator As Windows.Forms.HelpNavigator)
        tPathHelpFile = HelpFilePath
        tContextID = HelpFileContextID
        tHlpNav = Hlpnavigator
        UseThisMethod = ShowHelpMethod.ShowHelpNavigator
    End Sub
    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer, ByVal KeyWord As String)
        tPathHelpFile = HelpFilePath
        tContextID = HelpFileContextID
        tKeyword = KeyWord
        UseThisMethod = ShowHelpMethod.ShowHelpKeyword
    End Sub
    Public Sub UseShowHelp(ByVal HelpFilePath As String, ByVal HelpFileContextID As Integer, ByVal HelpCmd As String, ByVal Params As Object)
        tPathHelpFile = HelpFilePath
        tContextID = HelpFileContextID
        tHelpCmd = HelpCmd
        tHelpParams = Params
        UseThisMethod = ShowHelpMethod.ShowHelpCmdParam
    End Sub
    ''' <summary>
    ''' Only the path and the method change; the context ID and the other fields keep their earlier
    ''' values.
    ''' </summary>
    Public Sub UseShowHelpIndex(ByVal HelpFilePath As String)
        tPathHelpFile = HelpFilePath
        UseThisMethod = ShowHelpMethod.ShowHelpIndex
    End Sub
    ''' <summary>
    ''' The caption of the popup is kept as the help command.
    ''' </summary>
    Public Sub UseShowHelpPopup(ByVal Caption As String, ByVal Location As System.Drawing.Point)
        tHelpCmd = Caption
        tLocation = Location
        UseThisMethod = ShowHelpMethod.ShowHelpPopup
    End Sub
End Class

Imports System
Imports System.Reflection

' Contains descriptive information about the project.
Friend Class JALTAZOVersionInfo

    ''' <summary>
    ''' Constants are copied into every place that uses them, so a change shows only after that code
    ''' is rebuilt.
    ''' </summary>
    Public Const Title As String = "JALTAZO.DLL"
    Public Const Description As String = "Contains controls and helpful routines."
    Public Const Product As String = "JALTAZO.DLL"
    Public Const Company As String = "Contoso Tools"
    Public Const Copyright As String = "© 2006-2008, Contoso Tools"
    Public Const TradeMark As String = ""
    Public Const Link As String = "https://www.contoso.com"

    ' ************************************************
    ' *** IMPORTANT ******************************
    ' *** Version format: *.*.YYYY.BuildNumber ******
    ' *** ALL YOUR DLLs MUST BE MAINTAINED FROM***
    ' *** ONE SOURCE!!!                        ******
    ' *** ALL Version numbers have to match!! ******
    ' * This is the version family you order   ******
    ' * not the version of each module.        ******
    ' ************************************************
    Public Const Version As String = "2.0.2008.*"

End Class 

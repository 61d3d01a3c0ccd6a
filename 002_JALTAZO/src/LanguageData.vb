Imports System
Imports System.ComponentModel
Imports GfxResources

Public Class LanguageData

    ' Searches for Countryname, Language code and CultureID and returns the data if found.
    ' Information comes from the Microsoft Web site.

    Public Enum FindMethod As Byte

        ByEnglishCountryName
        ByNativeCountryName
        ByCountryISOcode
        ByLanguageCode
        ByLanguageCultureID
    End Enum 
    ''' <summary>
    ''' A value type. The lookup methods take it ByRef so they can fill in the caller's own
    ''' variable.
    ''' </summary>
    Public Structure CountryLanguageData
        Dim EnglishCountryName As String
        Dim NativeCountryName As String
        Dim EnglishLanguageName As String
        Dim NativeLanguageName As String
        ''' <summary>
        ''' VBFixedString fixes the length only for VB file I/O such as FilePut and FileGet. In
        ''' memory nothing limits these fields to two characters.
        ''' </summary>
        <VBFixedString(2)> Dim CountryISOcode As String
        Dim LanguageCultureID As Integer
        <VBFixedString(2)> Dim LanguageCode As String
        Dim Culture as String

        <Description("Returns the LanguageCultureID as Hex.")> _
        Function LanguageCultureHexCode() As String
            Return ("")
        End Function
    End Structure 
    ''' <summary>
    ''' ArrayExists starts False and CLD starts as Nothing. Both are shared by every caller in the
    ''' process.
    ''' </summary>
    Private Shared ArrayExists As Boolean = False
    Private Shared CLD() As CountryLanguageData

    ' Required License classname.
    Shared Sub New()
        ' Runs once, before the first use of any shared member. If it throws, every later use of
        ' the class fails with a TypeInitializationException.
        License.ReadLicenseInformation(False)
    End Sub

    Private Shared Sub FillArray()
    End Sub

    <Description("Gets the Country and Language data for the current user.")> _
    Public Overloads Shared _
           Function GetCurrentUserLanguageData(ByRef UserCountryLanguageData As  _
           CountryLanguageData) _
           As _
           Boolean
        Return (True)
    End Function 
    <Description("Finds entries according to the specified method.")> _
    Public Overloads Shared Function GetCountryLanguageData(ByVal SearchData As  _
                                                             String,  _
                                                             ByVal ThisMethod As  _
                                                             FindMethod,  _
                                                             ByRef UserData As  _
                                                             CountryLanguageData) _
                                                             As Boolean
        Return (True)
    End Function 
    <Description("Finds entries by language code.")> _
    Public Overloads Shared _
           Function GetCountryLanguageData(ByVal LanguageCode As String, _
                                           ByRef UserData As  _
                                                             CountryLanguageData()) _
                                                             As Boolean
        Return (True)
    End Function 
    ''' <summary>
    ''' SearchData is Object so one routine can take both text and numeric search values. The
    ''' results come back as an array.
    ''' </summary>
    <Description("Finds entries according to the specified method.")> _
    Private Overloads Shared Function intGetCountryLanguageData(ByVal SearchData  _
                                                                 As Object,  _
                                                                 ByVal ThisMethod  _
                                                                 As FindMethod,  _
                                                                 ByRef TheseData   _
                                                             As CountryLanguageData())  _
                                                             As Boolean
        Return (True)
    End Function 
End Class 

' Looks up country and language data for the cultures the framework lists as specific cultures.
' The first search builds a shared array with FillArray, one entry per culture, and later searches
' reuse it. All public lookups go through intGetCountryLanguageData, which tests each entry
' against the one field picked by FindMethod. GetCurrentUserLanguageData searches by the current
' culture's ID. One GetCountryLanguageData form returns the first match, and the other returns
' every match for a language code. The shared constructor reads the license information before any
' shared member runs.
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
    Public Structure CountryLanguageData
        Dim EnglishCountryName As String
        Dim NativeCountryName As String
        Dim EnglishLanguageName As String
        Dim NativeLanguageName As String
        ''' <summary>
        ''' VBFixedString only affects fixed-length file and marshalling use; assignments in
        ''' FillArray store the text as it comes.
        ''' </summary>
        <VBFixedString(2)> Dim CountryISOcode As String
        Dim LanguageCultureID As Integer
        <VBFixedString(2)> Dim LanguageCode As String
        Dim Culture as String

        <Description("Returns the LanguageCultureID as Hex.")> _
        Function LanguageCultureHexCode() As String
            ' Pads the hex form to four digits, so an ID of 1031 gives "407" and then "0407".
            Return (Hex(LanguageCultureID).PadLeft(4, "0"c))
        End Function
    End Structure 
    ''' <summary>
    ''' Guards FillArray so the cultures are enumerated once; CLD stays Nothing until the first
    ''' search.
    ''' </summary>
    Private Shared ArrayExists As Boolean = False
    Private Shared CLD() As CountryLanguageData

    ' Required License classname.
    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

    Private Shared Sub FillArray()
        ' One entry for each specific culture the framework knows, with its country and its
        ' language (the neutral parent culture).
        If ArrayExists Then Return
        Dim Cultures() As Globalization.CultureInfo = _
            Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
        ReDim CLD(Cultures.Length - 1)
        For i As Integer = 0 To Cultures.Length - 1
            ' Each specific culture name maps to a region, which supplies the country names and
            ' ISO code.
            Dim Region As New Globalization.RegionInfo(Cultures(i).Name)
            With CLD(i)
                .EnglishCountryName = Region.EnglishName
                .NativeCountryName = Region.NativeName
                ' The parent of a specific culture is its neutral culture, so the language names
                ' carry no country.
                .EnglishLanguageName = Cultures(i).Parent.EnglishName
                .NativeLanguageName = Cultures(i).Parent.NativeName
                .CountryISOcode = Region.TwoLetterISORegionName
                .LanguageCultureID = Cultures(i).LCID
                .LanguageCode = Cultures(i).TwoLetterISOLanguageName
                .Culture = Cultures(i).Name
            End With
        Next
        ArrayExists = True
    End Sub

    <Description("Gets the Country and Language data for the current user.")> _
    Public Overloads Shared _
           Function GetCurrentUserLanguageData(ByRef UserCountryLanguageData As  _
           CountryLanguageData) _
           As _
           Boolean
        ' The ID goes in as text, and intGetCountryLanguageData turns it back into a number with
        ' IsNumeric and CInt.
        Return (GetCountryLanguageData(CStr(Globalization.CultureInfo.CurrentCulture.LCID), _
                                       FindMethod.ByLanguageCultureID, _
                                       UserCountryLanguageData))
    End Function 
    <Description("Finds entries according to the specified method.")> _
    Public Overloads Shared Function GetCountryLanguageData(ByVal SearchData As  _
                                                             String,  _
                                                             ByVal ThisMethod As  _
                                                             FindMethod,  _
                                                             ByRef UserData As  _
                                                             CountryLanguageData) _
                                                             As Boolean
        Dim TheseData() As CountryLanguageData = Nothing
        ' On no match this returns False and leaves UserData as it was.
        If Not intGetCountryLanguageData(SearchData, ThisMethod, TheseData) Then Return (False)
        ' A language code or name shared by several countries matches several entries; only the
        ' first, in culture enumeration order, is returned.
        UserData = TheseData(0)
        Return (True)
    End Function 
    <Description("Finds entries by language code.")> _
    Public Overloads Shared _
           Function GetCountryLanguageData(ByVal LanguageCode As String, _
                                           ByRef UserData As  _
                                                             CountryLanguageData()) _
                                                             As Boolean
        ' Returns every entry whose language code matches, in the same order as CLD.
        Return (intGetCountryLanguageData(LanguageCode, FindMethod.ByLanguageCode, UserData))
    End Function 
    <Description("Finds entries according to the specified method.")> _
    Private Overloads Shared Function intGetCountryLanguageData(ByVal SearchData  _
                                                                 As Object,  _
                                                                 ByVal ThisMethod  _
                                                                 As FindMethod,  _
                                                                 ByRef TheseData   _
                                                             As CountryLanguageData())  _
                                                             As Boolean
        FillArray()
        ' A culture ID may come as number or as text, also as "&H0407".
        If ThisMethod = FindMethod.ByLanguageCultureID AndAlso Not IsNumeric(SearchData) Then Return (False)
        Dim Found As New List(Of CountryLanguageData)
        For Each Entry As CountryLanguageData In CLD
            Dim EntryData As String = ""
            Select Case ThisMethod
                Case FindMethod.ByEnglishCountryName
                    EntryData = Entry.EnglishCountryName
                Case FindMethod.ByNativeCountryName
                    EntryData = Entry.NativeCountryName
                Case FindMethod.ByCountryISOcode
                    EntryData = Entry.CountryISOcode
                Case FindMethod.ByLanguageCode
                    EntryData = Entry.LanguageCode
                Case FindMethod.ByLanguageCultureID
                    ' CInt turns "&H0407" into 1031, and the entry must equal that number exactly;
                    ' text comparison is skipped for this method.
                    If Entry.LanguageCultureID = CInt(SearchData) Then Found.Add(Entry)
                    Continue For
            End Select
            ' The comparison is ordinal and ignores case, so "DE" matches "de", but native names
            ' must otherwise match character for character.
            If String.Equals(EntryData, CStr(SearchData), StringComparison.OrdinalIgnoreCase) Then Found.Add(Entry)
        Next
        ' Without a match TheseData keeps the value it came in with, which is Nothing from both
        ' callers here.
        If Found.Count = 0 Then Return (False)
        TheseData = Found.ToArray()
        Return (True)
    End Function 
End Class 

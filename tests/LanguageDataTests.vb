''' <summary>
''' Checks lookups in the country and language table. One overload finds a single entry by the
''' chosen FindMethod and fills the ByRef structure; another fills an array with every entry of a
''' language code. Both answer False when nothing fits. The current-user lookup follows the thread's
''' CurrentCulture, which the test changes and restores.
''' </summary>
Public Class LanguageDataTests

    <Fact>
    Public Sub GetCountryLanguageDataFindsAnEntryByEachMethod()
        Dim Data As LanguageData.CountryLanguageData = Nothing
        ' The culture ID is given as a decimal string; 1031 = 4 * 256 + 7, so its hex code reads
        ' "0407".
        Assert.True(LanguageData.GetCountryLanguageData("1031", LanguageData.FindMethod.ByLanguageCultureID, Data))
        Assert.Equal("de-DE", Data.Culture)
        Assert.Equal("Germany", Data.EnglishCountryName)
        Assert.Equal("Deutschland", Data.NativeCountryName)
        Assert.Equal("German", Data.EnglishLanguageName)
        Assert.Equal("Deutsch", Data.NativeLanguageName)
        Assert.Equal("DE", Data.CountryISOcode)
        Assert.Equal("de", Data.LanguageCode)
        Assert.Equal("0407", Data.LanguageCultureHexCode())
        ' "japan" in small letters still matches, so this lookup ignores case.
        Assert.True(LanguageData.GetCountryLanguageData("japan", LanguageData.FindMethod.ByEnglishCountryName, Data))
        Assert.Equal("ja-JP", Data.Culture)
        Assert.True(LanguageData.GetCountryLanguageData("日本", LanguageData.FindMethod.ByNativeCountryName, Data))
        Assert.Equal("ja-JP", Data.Culture)
        Assert.True(LanguageData.GetCountryLanguageData("JP", LanguageData.FindMethod.ByCountryISOcode, Data))
        Assert.Equal("ja-JP", Data.Culture)
        Assert.True(LanguageData.GetCountryLanguageData("ja", LanguageData.FindMethod.ByLanguageCode, Data))
        Assert.Equal("ja-JP", Data.Culture)
    End Sub

    <Fact>
    Public Sub GetCountryLanguageDataGivesAllEntriesOfALanguageCode()
        Dim Data() As LanguageData.CountryLanguageData = Nothing
        ' Without a FindMethod, the search is by language code and every entry of that code is
        ' returned.
        Assert.True(LanguageData.GetCountryLanguageData("de", Data))
        Assert.All(Data, Sub(Entry) Assert.Equal("de", Entry.LanguageCode))
        Assert.Contains(Data, Function(Entry) Entry.Culture = "de-AT")
        Assert.Contains(Data, Function(Entry) Entry.Culture = "de-CH")
    End Sub

    <Fact>
    Public Sub GetCountryLanguageDataAnswersFalseWhenNothingFits()
        Dim Data As LanguageData.CountryLanguageData = Nothing
        Dim AllData() As LanguageData.CountryLanguageData = Nothing
        Assert.False(LanguageData.GetCountryLanguageData("Atlantis", LanguageData.FindMethod.ByEnglishCountryName, Data))
        ' A language name is no culture ID, so this lookup finds nothing.
        Assert.False(LanguageData.GetCountryLanguageData("German", LanguageData.FindMethod.ByLanguageCultureID, Data))
        Assert.False(LanguageData.GetCountryLanguageData("xx", AllData))
    End Sub

    <Fact>
    Public Sub GetCurrentUserLanguageDataGivesTheEntryOfTheCurrentCulture()
        Dim Before As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim Data As LanguageData.CountryLanguageData = Nothing
        Try
            ' The lookup reads CurrentCulture, not the UI culture; the Finally block restores it
            ' for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-CA")
            Assert.True(LanguageData.GetCurrentUserLanguageData(Data))
            Assert.Equal("fr-CA", Data.Culture)
            Assert.Equal("French", Data.EnglishLanguageName)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Before
        End Try
    End Sub

End Class

''' <summary>
''' Texts of the library's dialogs and messages in the languages of LanguageConstants. A text
''' that a language lacks is given in English.
''' </summary>
Public Module Translation

    ''' <summary>
    ''' Each language gets its own text table in LoadTexts, and GetLanguage maps culture names and
    ''' codes onto these values. English (0) is both the fallback language and the fallback table.
    ''' </summary>
    Public Enum LanguageConstants As Byte
        English = 0
        German = 1
        ChineseSimplified = 2
        ChineseTraditional = 3
        Japanese = 4
        Korean = 5
        Spanish = 6
        French = 7
        Italian = 8
        Greek = 9
        Portuguese = 10
        Russian = 11
    End Enum

    ''' <summary>
    ''' ToString of a member gives the lookup key, for example CancelText gives "CancelText". Each
    ''' name must therefore match a "Key=" entry exactly; a name missing from the English table
    ''' makes the lookup throw KeyNotFoundException.
    ''' </summary>
    Public Enum TextConstants As Byte
        OKText
        CancelText
        YesText
        NoText
        AbortText
        RetryText
        IgnoreText
        HelpText
        CloseText
        PageText
    End Enum

    ''' <summary>
    ''' Holds one key-to-text table per language. It stays Nothing until the first lookup calls
    ''' LoadTexts.
    ''' </summary>
    Private Texts As Dictionary(Of LanguageConstants, Dictionary(Of String, String))

    <System.ComponentModel.Description("Returns a text in the user's language.")> _
    Public Function GetTranslation(ByVal Text As TextConstants) As String
        ' The language comes from the current UI culture, so the same call can give different text
        ' on machines with different UI languages.
        Return GetTranslation(Text, GetUserLanguage())
    End Function

    <System.ComponentModel.Description("Returns a text in the given language.")> _
    Public Function GetTranslation(ByVal Text As TextConstants, ByVal Language As LanguageConstants) As String
        Return GetLanguageText(Text.ToString, Language)
    End Function

    <System.ComponentModel.Description("Returns the language of the current user.")> _
    Public Function GetUserLanguage() As LanguageConstants
        ' For example, "de-CH" gives German. The invariant culture's name is "", which matches no
        ' case and so gives English.
        Return GetLanguage(Globalization.CultureInfo.CurrentUICulture.Name)
    End Function

    ''' <summary>
    ''' Takes a culture name ("de-CH") or a language code ("DE"); English when none fits.
    ''' </summary>
    Friend Function GetLanguage(ByVal Language As String) As LanguageConstants
        ' Lowercasing makes "DE", "De" and "de" match alike.
        Dim Code As String = LCase(Language)
        ' These checks must come before the two-letter Select, which would send every "zh..." name
        ' to ChineseSimplified. For example, "zh-TW" and "zh-Hant" give ChineseTraditional, while
        ' "zh-CN" gives ChineseSimplified.
        If Code.StartsWith("zh-tw") OrElse Code.StartsWith("zh-hk") OrElse Code.StartsWith("zh-mo") OrElse Code.StartsWith("zh-hant") Then
            Return LanguageConstants.ChineseTraditional
        End If
        ' Only the first two letters count, so "de-AT" and "de" both give German. The extra codes
        ' "jp", "kr" and "gr" are accepted beside the language codes "ja", "ko" and "el".
        Select Case Left(Code, 2)
            Case "de" : Return LanguageConstants.German
            Case "zh" : Return LanguageConstants.ChineseSimplified
            Case "ja", "jp" : Return LanguageConstants.Japanese
            Case "ko", "kr" : Return LanguageConstants.Korean
            Case "es" : Return LanguageConstants.Spanish
            Case "fr" : Return LanguageConstants.French
            Case "it" : Return LanguageConstants.Italian
            Case "el", "gr" : Return LanguageConstants.Greek
            Case "pt" : Return LanguageConstants.Portuguese
            Case "ru" : Return LanguageConstants.Russian
        End Select
        Return LanguageConstants.English
    End Function

    ''' <summary>
    ''' Returns the text of Key in Language with each %PLACEHOLDER% replaced; Replacements holds
    ''' pairs of placeholder and value.
    ''' </summary>
    Friend Function GetLanguageTextReplaced(ByVal Key As String, ByVal Replacements() As String, ByVal Language As String) As String
        Dim Text As String = GetLanguageText(Key, GetLanguage(Language))
        For I As Integer = 0 To Replacements.Length - 2 Step 2
            Text = Text.Replace("%" & Replacements(I) & "%", Replacements(I + 1))
        Next
        Return Text
    End Function

    ''' <summary>
    ''' Name and version of the running program, as a window title.
    ''' </summary>
    Friend Function GetAppNameAndVersion(ByVal Language As String) As String
        Dim ThisAssembly As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        ' GetEntryAssembly is Nothing when the process was not started from a managed executable.
        ' In that case the name and version of this library are used instead.
        If ThisAssembly Is Nothing Then ThisAssembly = Reflection.Assembly.GetExecutingAssembly()
        Return GetLanguageTextReplaced("AppNameAndVersion", New String() {"APPNAME", ThisAssembly.GetName.Name, "VERSION", ThisAssembly.GetName.Version.ToString}, Language)
    End Function

    Private Function GetLanguageText(ByVal Key As String, ByVal Language As LanguageConstants) As String
        Dim Text As String = Nothing
        ' Must run before Texts is read, because Texts is Nothing until the first load.
        LoadTexts()
        ' If the chosen language lacks the key, the English text is returned. If English lacks it
        ' too, the indexer throws KeyNotFoundException.
        If Texts.ContainsKey(Language) AndAlso Texts(Language).TryGetValue(Key, Text) Then Return Text
        Return Texts(LanguageConstants.English)(Key)
    End Function

    ''' <summary>
    ''' Each entry is written "Key=Text".
    ''' </summary>
    Private Sub AddTexts(ByVal Language As LanguageConstants, ByVal ParamArray Entries() As String)
        Dim List As New Dictionary(Of String, String)
        For Each Entry As String In Entries
            ' The entry is split at its first "=", so the text itself may contain "=": "OKText=OK"
            ' gives key "OKText" and text "OK". An entry with no "=" makes InStr return 0 and Left
            ' throw. A repeated key keeps its last text.
            List(Left(Entry, InStr(Entry, "=") - 1)) = Mid(Entry, InStr(Entry, "=") + 1)
        Next
        ' Replaces any table already stored for this language, so calling AddTexts twice for the
        ' same language keeps only the second call's entries.
        Texts(Language) = List
    End Sub

    Private Sub LoadTexts()
        ' The tables are built once; every later call returns here at once.
        If Texts IsNot Nothing Then Exit Sub
        Texts = New Dictionary(Of LanguageConstants, Dictionary(Of String, String))
        AddTexts(LanguageConstants.ChineseSimplified, "OKText=确定", "CancelText=取消", "YesText=是", "NoText=否", "AbortText=中止", _
                 "RetryText=重试", "IgnoreText=忽略", "HelpText=帮助", "CloseText=关闭", "PageText=页")
        AddTexts(LanguageConstants.ChineseTraditional, "OKText=確定", "CancelText=取消", "YesText=是", "NoText=否", "AbortText=中止", _
                 "RetryText=重試", "IgnoreText=略過", "HelpText=說明", "CloseText=關閉", "PageText=頁")
        AddTexts(LanguageConstants.Japanese, "OKText=OK", "CancelText=キャンセル", "YesText=はい", "NoText=いいえ", "AbortText=中止", _
                 "RetryText=再試行", "IgnoreText=無視", "HelpText=ヘルプ", "CloseText=閉じる", "PageText=ページ")
        AddTexts(LanguageConstants.Korean, "OKText=확인", "CancelText=취소", "YesText=예", "NoText=아니요", "AbortText=중단", _
                 "RetryText=다시 시도", "IgnoreText=무시", "HelpText=도움말", "CloseText=닫기", "PageText=페이지")
        AddTexts(LanguageConstants.Spanish, "OKText=Aceptar", "CancelText=Cancelar", "YesText=Sí", "NoText=No", "AbortText=Anular", _
                 "RetryText=Reintentar", "IgnoreText=Omitir", "HelpText=Ayuda", "CloseText=Cerrar", "PageText=Página")
        AddTexts(LanguageConstants.French, "OKText=OK", "CancelText=Annuler", "YesText=Oui", "NoText=Non", "AbortText=Abandonner", _
                 "RetryText=Réessayer", "IgnoreText=Ignorer", "HelpText=Aide", "CloseText=Fermer", "PageText=Page")
        AddTexts(LanguageConstants.Italian, "OKText=OK", "CancelText=Annulla", "YesText=Sì", "NoText=No", "AbortText=Interrompi", _
                 "RetryText=Riprova", "IgnoreText=Ignora", "HelpText=Guida", "CloseText=Chiudi", "PageText=Pagina")
        AddTexts(LanguageConstants.Greek, "OKText=OK", "CancelText=Άκυρο", "YesText=Ναι", "NoText=Όχι", "AbortText=Διακοπή", _
                 "RetryText=Επανάληψη", "IgnoreText=Παράβλεψη", "HelpText=Βοήθεια", "CloseText=Κλείσιμο", "PageText=Σελίδα")
        AddTexts(LanguageConstants.Portuguese, "OKText=OK", "CancelText=Cancelar", "YesText=Sim", "NoText=Não", "AbortText=Anular", _
                 "RetryText=Repetir", "IgnoreText=Ignorar", "HelpText=Ajuda", "CloseText=Fechar", "PageText=Página")
        AddTexts(LanguageConstants.Russian, "OKText=ОК", "CancelText=Отмена", "YesText=Да", "NoText=Нет", "AbortText=Прервать", _
                 "RetryText=Повторить", "IgnoreText=Пропустить", "HelpText=Справка", "CloseText=Закрыть", "PageText=Страница")
        ' English is the fallback for every lookup, so it must hold every key any caller asks for.
        ' The database and workgroup message keys exist only here and in the German table.
        AddTexts(LanguageConstants.English, "OKText=OK", "CancelText=Cancel", "YesText=Yes", "NoText=No", _
                 "AbortText=Abort", "RetryText=Retry", "IgnoreText=Ignore", "HelpText=Help", "CloseText=Close", "PageText=Page", _
                 "AppNameAndVersion=%APPNAME% Version %VERSION%", _
                 "FileInUseOrBeingUpdated=The database file %DATABASEFILE% is either being used or is being updated by another user. You have to wait until the file is available.", _
                 "StatusFilesTimeoutIn60Seconds=Status files (%STATUSFILENAME%) are deleted after 60 seconds automatically. If another application did not crash or hang, the file should be available after that time.", _
                 "DatabaseNotFound=The database file %DATABASEFILE% was not found.", _
                 "UnableToOpenDatabase=The database %DATABASEFILE% could not be opened: %ERRORMESSAGE%", _
                 "WorkgroupFileNotFound=The workgroup file %WORKGROUPFILE% was not found.")
        ' The German table has the same keys as the English one, so German users see no English
        ' fallback. Note that "AbortText" and "CancelText" share the word "Abbrechen".
        AddTexts(LanguageConstants.German, "OKText=OK", "CancelText=Abbrechen", "YesText=Ja", "NoText=Nein", _
                 "AbortText=Abbrechen", "RetryText=Wiederholen", "IgnoreText=Ignorieren", "HelpText=Hilfe", "CloseText=Schließen", "PageText=Seite", _
                 "AppNameAndVersion=%APPNAME% Version %VERSION%", _
                 "FileInUseOrBeingUpdated=Die Datenbankdatei %DATABASEFILE% wird entweder von einem anderen Benutzer verwendet oder gerade aktualisiert. Sie müssen warten, bis die Datei verfügbar ist.", _
                 "StatusFilesTimeoutIn60Seconds=Statusdateien (%STATUSFILENAME%) werden nach 60 Sekunden automatisch gelöscht. Wenn keine andere Anwendung abgestürzt ist oder hängt, sollte die Datei danach verfügbar sein.", _
                 "DatabaseNotFound=Die Datenbankdatei %DATABASEFILE% wurde nicht gefunden.", _
                 "UnableToOpenDatabase=Die Datenbank %DATABASEFILE% konnte nicht geöffnet werden: %ERRORMESSAGE%", _
                 "WorkgroupFileNotFound=Die Arbeitsgruppendatei %WORKGROUPFILE% wurde nicht gefunden.")
    End Sub

End Module

''' <summary>
''' Class to load and decode a license file.
''' </summary>
''' <remarks>
''' - LicenseInformation is the publically given instance for access of
''' the license information.
''' - Reads the license file information first time used.
''' </remarks>
Friend Class License

    ''' <summary>
    ''' The reminder interval in milliseconds: 3 * 60 * 1000 = 180000, so the About form comes back
    ''' three minutes after the timer was enabled or after the dialog was last closed, for as long
    ''' as no matching license is loaded. EnableTimer assigns it to the timer's Interval each time
    ''' it switches the timer on.
    ''' </summary>
    Private Const MESSAGES_INTERVAL As Integer = 3 * 60 * 1000

    ''' <summary>
    ''' Contains the license information after successfully reading from the file.
    ''' </summary>
    Friend Structure ProgLicenseData
        ''' <summary>
        ''' Filled from the Program line of the license file. LicenseMatchesProgram compares it with
        ''' JALTAZOVersionInfo.Product. Like every field here, it stays Nothing until
        ''' LoadLicenceFile has passed all its checks, because each load first replaces the
        ''' structure with a fresh New ProgLicenseData.
        ''' </summary>
        Dim ProgrammName As String
        ''' <summary>
        ''' Filled from the Version line and compared with JALTAZOVersionInfo.Version. A well-formed
        ''' file for another version of the same program therefore counts as a valid file but not as
        ''' a matching license.
        ''' </summary>
        Dim ProgrammVersion As String
        ''' <summary>
        ''' Filled from the CustomerName line, which is the first line of the file (index 0).
        ''' </summary>
        Dim KundenName As String
        ''' <summary>
        ''' Anschrift1 to Anschrift3 come from the Address1 to Address3 lines, indexes 1 to 3, in
        ''' that order.
        ''' </summary>
        Dim Anschrift1 As String
        Dim Anschrift2 As String
        Dim Anschrift3 As String
        ''' <summary>
        ''' Filled from the ZIP_City line, index 4.
        ''' </summary>
        Dim PLZ_Ort As String
        ''' <summary>
        ''' Filled from the Country line, index 5.
        ''' </summary>
        Dim Staat As String
        ''' <summary>
        ''' Filled from the VersionType line, index 8. No check in this class reads it; only the
        ''' Program and Version lines are compared against the running program.
        ''' </summary>
        Dim Versionsart As String
    End Structure

#Region " Variables "
    ''' <summary>
    ''' Our timer to connect with the main form and perform things in the next main loop time.
    ''' </summary>
    Private Shared WithEvents vTimer As Timer

    ''' <summary>
    ''' Counter for how often the About() method is called and messages may be shown.
    ''' </summary>
    Private Shared MessageCounter As Byte

    ''' <summary>
    ''' If the license file was present and these lines correct.
    ''' </summary>
    Private Shared vValidLicenseFile As Boolean

    ''' <summary>
    ''' Contains the loaded, decoded and checked license info.
    ''' </summary>
    Private Shared vLicenseInformation As ProgLicenseData

    ''' <summary>
    ''' If we try to read the license file once, and it didn't work yet.
    ''' </summary>
    Private Shared LicenseFileRead As Boolean
#End Region

#Region " Shared Variables "
    ''' <summary>
    ''' Contains all strings which are used for the About form.
    ''' </summary>
    Private Shared transMsg As Trans
#End Region

    ''' <summary>
    ''' Runs once, before the first use of any shared member of License. For example, it runs when
    ''' LinkLabelRoutines or MenuRoutines call ReadLicenseInformation from their own shared
    ''' constructors. LicenseFileRead is still False at that moment, so this branch creates the
    ''' timer, loads the file without showing the form, and lets EnableTimer decide whether the
    ''' reminder starts.
    ''' </summary>
    Shared Sub New()
        ' Created before anything else. Trans fills its strings only on the first GetTranslation
        ' call, so no culture data is read here yet.
        transMsg = New Trans()
        If Not LicenseFileRead Then
            ' Created disabled so no Tick can fire before the license state is known. EnableTimer
            ' and ShowAboutForm both use vTimer without checking for Nothing, so it has to exist
            ' before either runs.
            vTimer = New Timer()
            vTimer.Enabled = False
            ' Passing False loads the file without opening the About form. Because LicenseFileRead
            ' becomes True inside this call, later ReadLicenseInformation calls from other classes
            ' skip the file.
            ReadLicenseInformation(False)
            ' Must come after the read, because EnableTimer decides from ValidLicenseFile and
            ' LicenseMatchesProgram, which LoadLicenceFile sets.
            EnableTimer()
        End If
    End Sub

    ''' <summary>
    ''' Starts the timer which shows the About form every MESSAGES_INTERVAL, as long as there is
    ''' no valid license for this program.
    ''' </summary>
    Private Shared Sub EnableTimer()
        ' A well-formed, unexpired file for a different program or version sets ValidLicenseFile
        ' but fails LicenseMatchesProgram, so the reminder keeps running in that case.
        ' LicenseMatchesProgram already tests the valid flag itself; the first operand only
        ' short-circuits.
        If ValidLicenseFile AndAlso LicenseMatchesProgram Then
            vTimer.Enabled = False
        Else
            ' Setting Interval and then turning Enabled from False to True starts a fresh
            ' countdown. After ShowAboutForm, the next reminder therefore comes a full 180000 ms
            ' after the dialog closed, not after it opened.
            vTimer.Interval = MESSAGES_INTERVAL
            vTimer.Enabled = True
        End If
    End Sub

#Region " Classes "
    Friend Class Trans

        ''' <summary>
        ''' Holds the texts in the same order as the names in ControlsOrVariables. Only AddStrings
        ''' adds to either collection, which keeps their counts equal.
        ''' </summary>
        Private TransStrings As Collection
        Private ControlsOrVariables As Collection

#Region " WindowsForm.ini "

        ''' <summary>
        ''' The code of the chosen language, such as "DE" or "ZH_TW". GetUserLanguage sets it, and
        ''' the Select Case in LoadTranslation reads it.
        ''' </summary>
        Private vLanguage As String
        ''' <summary>
        ''' The language codes that have a Load method. GetUserLanguage falls back to "EN" for any
        ''' code not in this list, so a new language needs an entry here, a Load method and a Case
        ''' in LoadTranslation.
        ''' </summary>
        Private Languages As System.Collections.Specialized.StringCollection
        ''' <summary>
        ''' Takes the language of the user if it is one of the loaded languages, else English.
        ''' </summary>
        Private Sub GetUserLanguage()
            ' Upper-casing makes the StartsWith tests and the two-letter prefix independent of the
            ' culture name's case. For example, "de-AT" becomes "DE-AT", whose prefix "DE" selects
            ' German.
            Dim Culture As String = UCase(Globalization.CultureInfo.CurrentUICulture.Name)
            Select Case Left(Culture, 2)
                ' For Chinese, the two-letter prefix is not enough to choose the script, so the
                ' full name decides between traditional and simplified.
                Case "ZH"
                    ' "zh-TW", "zh-HK", "zh-MO" and any "zh-Hant…" name, including "zh-Hant-TW"
                    ' where the region follows the script, go to ZH_TW. Every other "zh" name,
                    ' such as "zh-CN" or "zh-SG", goes to ZH_CN.
                    If Culture.StartsWith("ZH-TW") OrElse Culture.StartsWith("ZH-HK") OrElse Culture.StartsWith("ZH-MO") OrElse Culture.StartsWith("ZH-HANT") Then
                        vLanguage = "ZH_TW"
                    Else
                        vLanguage = "ZH_CN"
                    End If
                ' These three cultures have codes here that differ from their culture prefix: "ja"
                ' maps to JP, "ko" to KR and "el" to GR, matching the entries in Languages and the
                ' Load method names.
                Case "JA" : vLanguage = "JP"
                Case "KO" : vLanguage = "KR"
                Case "EL" : vLanguage = "GR"
                ' Every other culture keeps its two-letter prefix, so "fr-CA" gives "FR" and
                ' "pt-BR" gives "PT". A prefix with no entry in Languages, such as "NL" from
                ' "nl-NL", is replaced by "EN" on the next line.
                Case Else : vLanguage = Left(Culture, 2)
            End Select
            ' Languages must already be filled. LoadTranslation creates it just before calling
            ' this method; calling GetUserLanguage earlier would use a Nothing collection.
            If Not Languages.Contains(vLanguage) Then vLanguage = "EN"
        End Sub

        ''' <summary>
        ''' Returns the text for a control or variable of the About form, or "" if there is none.
        ''' </summary>
        Public Function GetTranslation(ByVal WhichControlOrVariable As String) As String
            ' The first call fills both collections and later calls reuse them. The language is
            ' therefore fixed by the UI culture in effect at the first call, even if the culture
            ' changes afterwards.
            If ControlsOrVariables Is Nothing Then LoadTranslation()
            For I As Integer = 1 To ControlsOrVariables.Count
                If String.Equals(CStr(ControlsOrVariables(I)), WhichControlOrVariable, StringComparison.OrdinalIgnoreCase) Then
                    Return CStr(TransStrings(I))
                End If
            Next
            ' A name the loaded language never added, such as a misspelled control name, yields an
            ' empty text instead of an exception, so the caller shows a blank text rather than
            ' failing.
            Return ""
        End Function

        ''' <summary>
        ''' Adds the name and its text together, so the entry sits at the same position in both
        ''' collections. Adding to only one of them would shift every later lookup in GetTranslation
        ''' onto the wrong text.
        ''' </summary>
        Private Sub AddStrings(ByVal ControlOrVariable As String, ByVal ThisText As String)
            ControlsOrVariables.Add(ControlOrVariable)
            TransStrings.Add(ThisText)
        End Sub

#Region " Languages "
        ''' <summary>
        ''' Each language loader adds the same eight names in the same order: frmAbout,
        ''' lblProductHead, lblLicensedHead, lblCopyrightHead, lblCompanyHead, lblLink, cmdClose2
        ''' and NotLicensed. A name added to one loader must be added to all of them; otherwise
        ''' GetTranslation returns an empty text for it in the languages that lack it.
        ''' </summary>
        Private Sub LoadDE()
            AddStrings("frmAbout", "Info")
            AddStrings("lblProductHead", "Produkt:")
            AddStrings("lblLicensedHead", "Lizenziert für:")
            AddStrings("lblCopyrightHead", "Copyright:")
            AddStrings("lblCompanyHead", "Firma:")
            AddStrings("lblLink", "Besuchen Sie unsere Webseite")
            AddStrings("cmdClose2", "Schließen")
            AddStrings("NotLicensed", "Diese Kopie ist nicht lizenziert.")
        End Sub
        ''' <summary>
        ''' Used for the "EN" code and, through the Case Else in LoadTranslation, for every culture
        ''' whose code is not in Languages.
        ''' </summary>
        Private Sub LoadEN()
            AddStrings("frmAbout", "About")
            AddStrings("lblProductHead", "Product:")
            AddStrings("lblLicensedHead", "Licensed to:")
            AddStrings("lblCopyrightHead", "Copyright:")
            AddStrings("lblCompanyHead", "Company:")
            AddStrings("lblLink", "Visit our web site")
            AddStrings("cmdClose2", "Close")
            AddStrings("NotLicensed", "This copy is not licensed.")
        End Sub
        ''' <summary>
        ''' Chosen for every "zh" culture name that the traditional Chinese tests in GetUserLanguage
        ''' do not catch, such as "zh-CN".
        ''' </summary>
        Private Sub LoadZH_CN()
            AddStrings("frmAbout", "关于")
            AddStrings("lblProductHead", "产品：")
            AddStrings("lblLicensedHead", "授权给：")
            AddStrings("lblCopyrightHead", "版权：")
            AddStrings("lblCompanyHead", "公司：")
            AddStrings("lblLink", "访问我们的网站")
            AddStrings("cmdClose2", "关闭")
            AddStrings("NotLicensed", "此副本未获得许可。")
        End Sub
        ''' <summary>
        ''' Chosen for the culture names "zh-TW", "zh-HK", "zh-MO" and any name starting with
        ''' "zh-Hant".
        ''' </summary>
        Private Sub LoadZH_TW()
            AddStrings("frmAbout", "關於")
            AddStrings("lblProductHead", "產品：")
            AddStrings("lblLicensedHead", "授權給：")
            AddStrings("lblCopyrightHead", "版權：")
            AddStrings("lblCompanyHead", "公司：")
            AddStrings("lblLink", "造訪我們的網站")
            AddStrings("cmdClose2", "關閉")
            AddStrings("NotLicensed", "此副本未獲得授權。")
        End Sub
        ''' <summary>
        ''' Chosen when the culture name starts with "ja", which GetUserLanguage turns into the code
        ''' "JP".
        ''' </summary>
        Private Sub LoadJP()
            AddStrings("frmAbout", "バージョン情報")
            AddStrings("lblProductHead", "製品:")
            AddStrings("lblLicensedHead", "ライセンス先:")
            AddStrings("lblCopyrightHead", "著作権:")
            AddStrings("lblCompanyHead", "会社:")
            AddStrings("lblLink", "ウェブサイトを見る")
            AddStrings("cmdClose2", "閉じる")
            AddStrings("NotLicensed", "このコピーはライセンスされていません。")
        End Sub
        ''' <summary>
        ''' Chosen when the culture name starts with "ko", which GetUserLanguage turns into the code
        ''' "KR".
        ''' </summary>
        Private Sub LoadKR()
            AddStrings("frmAbout", "정보")
            AddStrings("lblProductHead", "제품:")
            AddStrings("lblLicensedHead", "사용권자:")
            AddStrings("lblCopyrightHead", "저작권:")
            AddStrings("lblCompanyHead", "회사:")
            AddStrings("lblLink", "웹 사이트 방문")
            AddStrings("cmdClose2", "닫기")
            AddStrings("NotLicensed", "이 사본은 라이선스가 없습니다.")
        End Sub
        ''' <summary>
        ''' Chosen for any culture whose name starts with "es", whatever its region.
        ''' </summary>
        Private Sub LoadES()
            AddStrings("frmAbout", "Acerca de")
            AddStrings("lblProductHead", "Producto:")
            AddStrings("lblLicensedHead", "Con licencia para:")
            AddStrings("lblCopyrightHead", "Copyright:")
            AddStrings("lblCompanyHead", "Empresa:")
            AddStrings("lblLink", "Visite nuestro sitio web")
            AddStrings("cmdClose2", "Cerrar")
            AddStrings("NotLicensed", "Esta copia no tiene licencia.")
        End Sub
        ''' <summary>
        ''' Chosen for any culture whose name starts with "fr", so "fr-FR" and "fr-CA" get the same
        ''' texts.
        ''' </summary>
        Private Sub LoadFR()
            AddStrings("frmAbout", "À propos")
            AddStrings("lblProductHead", "Produit :")
            AddStrings("lblLicensedHead", "Licence accordée à :")
            AddStrings("lblCopyrightHead", "Copyright :")
            AddStrings("lblCompanyHead", "Société :")
            AddStrings("lblLink", "Visitez notre site web")
            AddStrings("cmdClose2", "Fermer")
            AddStrings("NotLicensed", "Cette copie n'est pas sous licence.")
        End Sub
        ''' <summary>
        ''' Chosen for any culture whose name starts with "it".
        ''' </summary>
        Private Sub LoadIT()
            AddStrings("frmAbout", "Informazioni")
            AddStrings("lblProductHead", "Prodotto:")
            AddStrings("lblLicensedHead", "Concesso in licenza a:")
            AddStrings("lblCopyrightHead", "Copyright:")
            AddStrings("lblCompanyHead", "Società:")
            AddStrings("lblLink", "Visitate il nostro sito web")
            AddStrings("cmdClose2", "Chiudi")
            AddStrings("NotLicensed", "Questa copia non è concessa in licenza.")
        End Sub
        ''' <summary>
        ''' Chosen when the culture name starts with "el", which GetUserLanguage turns into the code
        ''' "GR".
        ''' </summary>
        Private Sub LoadGR()
            AddStrings("frmAbout", "Πληροφορίες")
            AddStrings("lblProductHead", "Προϊόν:")
            AddStrings("lblLicensedHead", "Άδεια χρήσης για:")
            AddStrings("lblCopyrightHead", "Πνευματικά δικαιώματα:")
            AddStrings("lblCompanyHead", "Εταιρεία:")
            AddStrings("lblLink", "Επισκεφθείτε την ιστοσελίδα μας")
            AddStrings("cmdClose2", "Κλείσιμο")
            AddStrings("NotLicensed", "Αυτό το αντίγραφο δεν διαθέτει άδεια χρήσης.")
        End Sub
        ''' <summary>
        ''' Chosen for any "pt" culture; "pt-PT" and "pt-BR" both reach this loader.
        ''' </summary>
        Private Sub LoadPT()
            AddStrings("frmAbout", "Sobre")
            AddStrings("lblProductHead", "Produto:")
            AddStrings("lblLicensedHead", "Licenciado para:")
            AddStrings("lblCopyrightHead", "Direitos autorais:")
            AddStrings("lblCompanyHead", "Empresa:")
            AddStrings("lblLink", "Visite o nosso site")
            AddStrings("cmdClose2", "Fechar")
            AddStrings("NotLicensed", "Esta cópia não está licenciada.")
        End Sub
        ''' <summary>
        ''' Chosen for any culture whose name starts with "ru".
        ''' </summary>
        Private Sub LoadRU()
            AddStrings("frmAbout", "О программе")
            AddStrings("lblProductHead", "Продукт:")
            AddStrings("lblLicensedHead", "Лицензиат:")
            AddStrings("lblCopyrightHead", "Авторское право:")
            AddStrings("lblCompanyHead", "Компания:")
            AddStrings("lblLink", "Посетите наш веб-сайт")
            AddStrings("cmdClose2", "Закрыть")
            AddStrings("NotLicensed", "Эта копия не лицензирована.")
        End Sub
#End Region
#End Region

        ''' <summary>
        ''' Loads the texts of the About form in the language of the user.
        ''' </summary>
        Public Sub LoadTranslation()
            ' Creating new collections on every call means a second LoadTranslation replaces the
            ' texts instead of appending a second set behind the first. Appending would leave
            ' GetTranslation finding the old entries first.
            TransStrings = New Collection
            ControlsOrVariables = New Collection
            Languages = New System.Collections.Specialized.StringCollection
            ' Every value GetUserLanguage can leave in vLanguage is one of these codes, and each
            ' of them except "EN" has its own Case below.
            Languages.AddRange(New String() {"DE", "EN", "ZH_CN", "ZH_TW", "JP", "KR", "ES", "FR", "IT", "GR", "PT", "RU"})
            ' Must follow the AddRange above, since GetUserLanguage checks Languages.Contains.
            GetUserLanguage()
            Select Case vLanguage
                Case "DE" : LoadDE()
                Case "ZH_CN" : LoadZH_CN()
                Case "ZH_TW" : LoadZH_TW()
                Case "JP" : LoadJP()
                Case "KR" : LoadKR()
                Case "ES" : LoadES()
                Case "FR" : LoadFR()
                Case "IT" : LoadIT()
                Case "GR" : LoadGR()
                Case "PT" : LoadPT()
                Case "RU" : LoadRU()
                ' "EN" has no Case of its own and reaches LoadEN here.
                Case Else : LoadEN()
            End Select
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' If the license file was present and valid.
    ''' </summary>
    Public Shared ReadOnly Property ValidLicenseFile() As Boolean
        Get
            ' True only after LoadLicenceFile has passed the line count, checksum and expiry
            ' checks. It says nothing about whether the file belongs to this program;
            ' LicenseMatchesProgram adds that test.
            Return vValidLicenseFile
        End Get
    End Property

    ''' <summary>
    ''' Contains the license information after successfully reading from the file.
    ''' </summary>
    Public Shared ReadOnly Property LicenseInformation() As ProgLicenseData
        Get
            ' ProgLicenseData is a structure, so each read returns a copy, and changing fields on
            ' the result does not change the stored license data. Before a successful load, and
            ' after a failed one, all fields are Nothing.
            Return vLicenseInformation
        End Get
    End Property

    ''' <summary>
    ''' Contains if the license matches this program.
    ''' </summary>
    Public Shared ReadOnly Property LicenseMatchesProgram() As Boolean
        Get
            ' Needs a valid file and exact equality of both the decoded Program and Version lines
            ' with JALTAZOVersionInfo. AndAlso stops at the first False, so the fields are not
            ' compared when the file was rejected. EnableTimer uses this result to decide whether
            ' the reminder runs.
            Return vValidLicenseFile AndAlso vLicenseInformation.ProgrammName = JALTAZOVersionInfo.Product _
                   AndAlso vLicenseInformation.ProgrammVersion = JALTAZOVersionInfo.Version
        End Get
    End Property

    ''' <summary>
    ''' Shows the About screen for this application.
    ''' </summary>
    Public Shared Sub About()
        ' Goes through ReadLicenseInformation so the file is read first if that has not happened
        ' yet, then always shows the form, whether or not a license is present.
        ReadLicenseInformation(True)
    End Sub

#Region " FILE FORMAT: NAME, ADDRESS, PROGRAM, VERSION "
    ' 1. Name
    ' 2. Address1
    ' 3. Address2
    ' 4. Address3
    ' 5. Zip Code/City
    ' 6. Country
    ' 7. Program name
    ' 8. Program version
    ' 9. Version ("Full license", "Demo", etc.)
    ' 10. Expiry date "yyyyMMdd"
    ' 11. Checksum of all lines
#End Region

    ''' <summary>
    ''' Positions of the lines in the license file.
    ''' </summary>
    Private Enum FilePositions As Byte
        ''' <summary>
        ''' The values are zero-based indexes into the array of file lines: CustomerName is 0 and
        ''' Checksum is 10, matching the eleven-line layout above. LoadLicenceFile uses them as
        ''' indexes, as the minimum line count and as the checksum loop bounds, so inserting or
        ''' reordering a member changes which line is read and which lines enter the checksum.
        ''' </summary>
        CustomerName
        Address1
        Address2
        Address3
        ZIP_City
        Country
        Program
        Version
        VersionType
        ''' <summary>
        ''' ExpiryDate (9) is the last line added into the checksum; the Checksum line (10) is not
        ''' part of its own sum.
        ''' </summary>
        ExpiryDate
        Checksum
    End Enum

    ''' <summary>
    ''' Indicates if we run in the Visual Studio .NET IDE (Debug).
    ''' </summary>
    Public Shared ReadOnly Property RunsInIDE() As Boolean
        Get
            ' True whenever any debugger is attached to the process, including one attached after
            ' start, not only when the program runs from Visual Studio.
            Return Debugger.IsAttached
        End Get
    End Property

#Region " License reading "

    ''' <summary>
    ''' Loads the license file and computes the information found there.
    ''' </summary>
    Public Shared Sub ReadLicenseInformation(ByVal ForceShowAboutForm As Boolean)
        ' The flag is set before loading, so the file is read at most once per process, even when
        ' the read fails. A license file added or corrected later is not seen until the program
        ' restarts.
        If Not LicenseFileRead Then
            LicenseFileRead = True
            LoadLicenceFile()
        End If
        ' With False, only the one-time load can happen here; whether the form appears later then
        ' depends on the timer that EnableTimer started.
        If ForceShowAboutForm Then ShowAboutForm()
    End Sub

    ''' <summary>
    ''' Reads the license file beside the library (JALTAZO.lic), checks its checksum and expiry
    ''' date and keeps its information. A missing, unreadable or wrong file gives no license.
    ''' </summary>
    Private Shared Sub LoadLicenceFile()
        Dim Lines() As String
        Dim Sum As Long
        Dim ExpiryDate As Date

        ' Resetting first means every early Exit Sub below leaves the license invalid and all
        ' ProgLicenseData fields Nothing.
        vValidLicenseFile = False
        vLicenseInformation = New ProgLicenseData
        Try
            ' The file is looked for beside the assembly that contains License, with only the
            ' extension swapped, so "JALTAZO.dll" becomes "JALTAZO.lic" in the same folder.
            ' ReadAllLines splits at line breaks, so each field must be on its own line.
            Lines = IO.File.ReadAllLines(IO.Path.ChangeExtension(GetType(License).Assembly.Location, ".lic"))
        Catch ex As Exception
            ' Any exception, such as a missing file, denied access or an invalid path, ends the
            ' load with no license. The exception is neither reported nor rethrown.
            Exit Sub
        End Try
        ' At least eleven lines (indexes 0 to 10) are needed; with fewer, reading
        ' Lines(FilePositions.Checksum) would throw, so a short file is treated as no license.
        ' Extra lines after the checksum are accepted and ignored.
        If Lines.Length <= FilePositions.Checksum Then Exit Sub

        ' The checksum is the sum of the character codes of all lines before it.
        For I As Integer = FilePositions.CustomerName To FilePositions.ExpiryDate
            ' The sum runs over the lines as stored in the file, before any decoding, and adds the
            ' UTF-16 code of each character. For example, a line "AB" adds 65 + 66 = 131, and an
            ' empty line adds nothing.
            For Each ThisChar As Char In Lines(I)
                Sum += AscW(ThisChar)
            Next
        Next
        ' The decoded checksum line must equal the decimal text of Sum exactly. The comparison is
        ' between strings, not numbers, so a Sum of 131 needs "131", and "0131" or " 131" fail.
        If Decoder.DecodeString(Lines(FilePositions.Checksum)) <> CStr(Sum) Then Exit Sub
        ' With the invariant culture and no styles, only exactly eight digits in year, month, day
        ' order are accepted. Separators, missing digits or an impossible day such as day 30 of
        ' month 02 make the parse fail and give no license.
        If Not Date.TryParseExact(Decoder.DecodeString(Lines(FilePositions.ExpiryDate)), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ExpiryDate) Then Exit Sub
        ' Today has no time part and the parsed date is at midnight, so a license whose expiry
        ' date is today still passes; it fails from the next day on. The check runs only at load
        ' time, so a license that expires while the program is running stays valid until restart.
        If ExpiryDate < Today Then Exit Sub

        ' The expiry and checksum lines are only checked, not stored. The nine remaining lines are
        ' decoded into the fields by their FilePositions index.
        With vLicenseInformation
            .KundenName = Decoder.DecodeString(Lines(FilePositions.CustomerName))
            .Anschrift1 = Decoder.DecodeString(Lines(FilePositions.Address1))
            .Anschrift2 = Decoder.DecodeString(Lines(FilePositions.Address2))
            .Anschrift3 = Decoder.DecodeString(Lines(FilePositions.Address3))
            .PLZ_Ort = Decoder.DecodeString(Lines(FilePositions.ZIP_City))
            .Staat = Decoder.DecodeString(Lines(FilePositions.Country))
            .ProgrammName = Decoder.DecodeString(Lines(FilePositions.Program))
            .ProgrammVersion = Decoder.DecodeString(Lines(FilePositions.Version))
            .Versionsart = Decoder.DecodeString(Lines(FilePositions.VersionType))
        End With
        ' Set last, so ValidLicenseFile is True only when every check has passed and all fields
        ' are filled.
        vValidLicenseFile = True
    End Sub

    ''' <summary>
    ''' Fires every MESSAGES_INTERVAL while the timer is enabled. EnableTimer enables it only when
    ''' no matching license is loaded.
    ''' </summary>
    Private Shared Sub vTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vTimer.Tick
        ShowAboutForm()
    End Sub

    ''' <summary>
    ''' Shows the About form; the timer waits while it is open.
    ''' </summary>
    Private Shared Sub ShowAboutForm()
        ' Disabled before the modal dialog so Tick cannot fire again and open a second About form
        ' while the first is still open.
        vTimer.Enabled = False
        ' Stops at Byte.MaxValue (255), because CByte(256) would throw an OverflowException. After
        ' 255 shows, the counter stays at 255.
        If MessageCounter < Byte.MaxValue Then MessageCounter = CByte(MessageCounter + 1)
        ' Using disposes the form once ShowDialog returns, since a form shown modally is only
        ' hidden, not disposed, when it closes.
        Using AboutForm As New frmAbout
            AboutForm.ShowDialog()
        End Using
        ' Checks the license again after the dialog closes. If no matching license exists, the
        ' timer restarts with a full interval; otherwise it stays off.
        EnableTimer()
    End Sub

#End Region

#Region " Decoding class "
    ''' <summary>
    ''' Decodes license files.
    ''' </summary>
    Private Class Decoder

        Public Const FILEVERSION As Byte = 1

        Private Shared Function GetCode(ByVal CharacterPosition As Integer, ByVal HexVariable As String) As String
            Return ""
        End Function

        ''' <summary>
        ''' LoadLicenceFile calls this for every line it uses, including the checksum and expiry
        ''' lines before it compares them. Each of those checks therefore depends on what this
        ''' returns for the stored line.
        ''' </summary>
        Public Shared Function DecodeString(ByVal LicenseString As String) As String
            Return ""
        End Function

#Region " Numeric code generating functions "

#Region " 001 - 010 "
        Private Shared Function DecodeHex001(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex002(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex003(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex004(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex005(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex006(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex007(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex008(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex009(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex010(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 011 - 020 "
        Private Shared Function DecodeHex011(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex012(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex013(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex014(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex015(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex016(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex017(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex018(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex019(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex020(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 021 - 030 "
        Private Shared Function DecodeHex021(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex022(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex023(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex024(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex025(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex026(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex027(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex028(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex029(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex030(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 031 - 040 "
        Private Shared Function DecodeHex031(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex032(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex033(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex034(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex035(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex036(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex037(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex038(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex039(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex040(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 041 - 050 "
        Private Shared Function DecodeHex041(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex042(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex043(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex044(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex045(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex046(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex047(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex048(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex049(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex050(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 051 - 060 "
        Private Shared Function DecodeHex051(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex052(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex053(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex054(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex055(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex056(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex057(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex058(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex059(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex060(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 061 - 070 "
        Private Shared Function DecodeHex061(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex062(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex063(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex064(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex065(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex066(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex067(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex068(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex069(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex070(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 071 - 080 "
        Private Shared Function DecodeHex071(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex072(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex073(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex074(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex075(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex076(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex077(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex078(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex079(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex080(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 081 - 090 "
        Private Shared Function DecodeHex081(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex082(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex083(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex084(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex085(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex086(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex087(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex088(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex089(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex090(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 091 - 100 "
        Private Shared Function DecodeHex091(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex092(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex093(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex094(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex095(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex096(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex097(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex098(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex099(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex100(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 101 - 110 "
        Private Shared Function DecodeHex101(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex102(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex103(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex104(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex105(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex106(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex107(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex108(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex109(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex110(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 111 - 120 "
        Private Shared Function DecodeHex111(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex112(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex113(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex114(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex115(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex116(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex117(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex118(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex119(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex120(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 121 - 130 "
        Private Shared Function DecodeHex121(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex122(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex123(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex124(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex125(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex126(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex127(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex128(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex129(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex130(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 131 - 140 "
        Private Shared Function DecodeHex131(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex132(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex133(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex134(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex135(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex136(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex137(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex138(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex139(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex140(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 141 - 150 "
        Private Shared Function DecodeHex141(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex142(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex143(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex144(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex145(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex146(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex147(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex148(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex149(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex150(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 151 - 160 "
        Private Shared Function DecodeHex151(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex152(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex153(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex154(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex155(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex156(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex157(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex158(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex159(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex160(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 161 - 170 "
        Private Shared Function DecodeHex161(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex162(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex163(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex164(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex165(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex166(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex167(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex168(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex169(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex170(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 171 - 180 "
        Private Shared Function DecodeHex171(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex172(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex173(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex174(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex175(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex176(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex177(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex178(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex179(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex180(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 181 - 190 "
        Private Shared Function DecodeHex181(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex182(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex183(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex184(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex185(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex186(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex187(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex188(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex189(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex190(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 191 - 200 "
        Private Shared Function DecodeHex191(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex192(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex193(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex194(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex195(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex196(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex197(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex198(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex199(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex200(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 201 - 210 "
        Private Shared Function DecodeHex201(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex202(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex203(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex204(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex205(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex206(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex207(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex208(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex209(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex210(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 211 - 220 "
        Private Shared Function DecodeHex211(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex212(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex213(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex214(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex215(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex216(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex217(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex218(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex219(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex220(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 221 - 230 "
        Private Shared Function DecodeHex221(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex222(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex223(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex224(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex225(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex226(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex227(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex228(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex229(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex230(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 231 - 240 "
        Private Shared Function DecodeHex231(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex232(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex233(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex234(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex235(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex236(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex237(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex238(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex239(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex240(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 241 - 250 "
        Private Shared Function DecodeHex241(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex242(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex243(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex244(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex245(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex246(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex247(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex248(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex249(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex250(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#Region " 251 - 255 "
        Private Shared Function DecodeHex251(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex252(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex253(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex254(ByVal ThisKey As String) As String
            Return ""
        End Function
        Private Shared Function DecodeHex255(ByVal ThisKey As String) As String
            Return ""
        End Function
#End Region

#End Region

    End Class
#End Region

End Class

''' <summary>
''' xUnit tests that drive HKSdb against a real Access file and check the Fill helpers and HKReport
''' against recordsets read from it. Most tests build a fresh database through MakeDatabase, which
''' creates the file, opens it and loads two small tables whose rows cover NULLs, duplicates and a
''' comma inside a value. Tests that need a particular open mode first close that database and then
''' open it again through OpenTestDB, which only sets path, name and type. Names flattens any item
''' collection into one "|"-joined string, so a whole list can be compared in one assertion.
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Each test gets a new instance under xUnit, so each one works in its own random temp folder;
    ''' the database, the CSV file, the status file and the .mdw file all live here.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ''' <summary>
    ''' A new database with People (9 rows, a Null city, a doubled city) and Towns (3 rows), one
    ''' insert rolled back.
    ''' </summary>
    Private Function MakeDatabase() As HKSdb
        ' Creates the empty database file that OpenDB later opens; it fails if the file cannot be
        ' created.
        Assert.True(New HKSdb().CreateExportDatabase(Path.Combine(Folder, "test.mdb"), HKSdb.JALTAZODatabaseTypes.Access))
        Dim Db As HKSdb = OpenTestDB()
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, Db.OpenDB("EN", "", "", "", False))
        Db.Execute("CREATE TABLE People (Name TEXT, ID INTEGER, City TEXT, Born DATETIME)")
        Db.Execute("CREATE TABLE Towns (Town TEXT, Zip INTEGER)")
        ' Cleo's NULL city, the second Bern (Dan) and the comma in "Ida, Jr." are the cases the
        ' NULL, no-doubles and CSV-quoting assertions depend on.
        Db.Execute("INSERT INTO People VALUES ('Anna', 1, 'Bern', '1970-01-02'), ('Ben', 2, 'Basel', '1971-02-03'), " & _
                   "('Cleo', 3, NULL, '1972-03-04'), ('Dan', 4, 'Bern', '1973-04-05'), ('Eva', 5, 'Zug', '1974-05-06'), " & _
                   "('Finn', 6, 'Chur', '1975-06-07'), ('Gina', 7, 'Sion', '1976-07-08'), ('Hugo', 8, 'Thun', '1977-08-09'), ('Ida, Jr.', 9, 'Biel', '1978-09-10')")
        Db.Execute("INSERT INTO Towns VALUES ('Bern', 3000), ('Basel', 4000), ('Zug', 6300)")
        ' The rolled-back insert must not count, so People still reports 9 rows.
        Db.BeginTrans()
        Db.Execute("INSERT INTO People VALUES ('Rolled', 99, 'Back', NULL)")
        Db.RollBackTrans()
        Return Db
    End Function

    ''' <summary>
    ''' Sets the location without opening, so each caller can choose its own OpenDB form and flags.
    ''' </summary>
    Private Function OpenTestDB() As HKSdb
        Dim Db As New HKSdb
        Db.DBPath = Folder
        Db.DBName = "test.mdb"
        Db.DBType = HKSdb.JALTAZODatabaseTypes.Access
        Return Db
    End Function

    ''' <summary>
    ''' A NULL or empty item leaves an empty slot between bars, as in "Basel||Zug".
    ''' </summary>
    Private Function Names(ByVal Items As System.Collections.IEnumerable) As String
        Dim List As New List(Of String)
        For Each Item As Object In Items
            List.Add(Item.ToString)
        Next
        Return String.Join("|", List)
    End Function

    <Fact>
    Public Sub OpenDBExecuteTransactionsAndReOpen()
        Dim Db As HKSdb = MakeDatabase()
        ' State is 1 while open and 0 after CloseDB.
        Assert.Equal(1, Db.State)
        Assert.Equal(9L, Db.GetRecordCount("People"))
        Db.BeginTrans()
        ' Only Zug (6300) is above 5000, so the commit leaves 2 towns.
        Db.Execute("DELETE FROM Towns WHERE Zip > 5000")
        Db.CommitTrans()
        Assert.Equal(2L, Db.GetRecordCount("Towns"))
        Assert.Equal(HKSdb.JALTAZODatabaseTypes.Access, Db.GetdBType())
        Assert.Equal("%", Db.dbWildcardAnyChar)
        Db.CloseDB()
        Assert.Equal(0, Db.State)
        ' ReOpen reuses the settings of the last OpenDB, and the committed delete is still there.
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, Db.ReOpen())
        Assert.Equal(2L, Db.GetRecordCount("Towns"))
        Db.CloseDB()
    End Sub

    <Fact>
    Public Sub GetRecordValueGivesTheDefaultForNullAndForNoRow()
        Dim Db As HKSdb = MakeDatabase()
        Assert.Equal("Dan", Db.GetRecordValue("SELECT Name FROM People WHERE ID = 4", "none"))
        ' Cleo's City is NULL, so the default is returned even though a row exists.
        Assert.Equal("none", Db.GetRecordValue("SELECT City FROM People WHERE ID = 3", "none"))
        Assert.Equal("none", Db.GetRecordValue("SELECT City FROM People WHERE ID = 42", "none"))
        ' Without a default, a missing row gives DBNull.Value.
        Assert.Equal(DBNull.Value, Db.GetRecordValue("SELECT City FROM People WHERE ID = 42"))
    End Sub

    <Fact>
    Public Sub FieldListsIndexAndTypes()
        Dim Db As HKSdb = MakeDatabase()
        Dim FieldList As String = Nothing
        ' The excluded names match regardless of case ("id" drops ID), and FieldList comes back
        ' through the ByRef argument as the same names joined by commas.
        Assert.Equal("Name|City", Names(Db.GetFieldList("People", FieldList, "id", "Born")))
        Assert.Equal("Name,City", FieldList)
        Dim Rs As ADODB.Recordset = Db.OpenRecordset("SELECT * FROM People")
        ' The lookup ignores case and counts from zero, so City, the third column, gives 2; an
        ' unknown name gives -1.
        Assert.Equal(2S, Db.GetFieldIndex(Rs, "city"))
        Assert.Equal(-1S, Db.GetFieldIndex(Rs, "Street"))
        Assert.Equal(HKSdb.HKSdbFieldTypes.HKSdbString, HKSdb.GetHKSdbFieldType(Rs.Fields("Name")))
        Assert.Equal(HKSdb.HKSdbFieldTypes.HKSdbNumeric, HKSdb.GetHKSdbFieldType(Rs.Fields("ID")))
        Assert.Equal(HKSdb.HKSdbFieldTypes.HKSdbDateTime, HKSdb.GetHKSdbFieldType(Rs.Fields("Born")))
    End Sub

    <Fact>
    Public Sub ExportTableToCSVWritesRowsReadBack()
        Dim Db As HKSdb = MakeDatabase()
        Dim CSV As String = Path.Combine(Folder, "people.csv")
        ' True writes the header line first; the NULL city becomes an empty last field, and the
        ' name with a comma is quoted.
        Assert.True(Db.ExportTableToCSV("SELECT Name, ID, City FROM People WHERE ID IN (1, 3, 9) ORDER BY ID", CSV, True))
        Assert.Equal(New String() {"Name,ID,City", "Anna,1,Bern", "Cleo,3,", """Ida, Jr."",9,Biel"}, File.ReadAllLines(CSV))
        ' Writing to the same path replaces the earlier content, and False leaves out the header,
        ' so only one line remains.
        Assert.True(Db.ExportTableToCSV("SELECT Town FROM Towns WHERE Zip = 3000", CSV, False))
        Assert.Equal(New String() {"Bern"}, File.ReadAllLines(CSV))
    End Sub

    <Fact>
    Public Sub GetConnectionStringNamesEachGivenPart()
        ' The expected string gives the order of the parts, and the last two arguments become the
        ' Encrypt and Compact flags.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\a.mdb;Jet OLEDB:System database=C:\w.mdw;User ID=admin;Password=pw;" & _
                     "Jet OLEDB:Database Password=dbpw;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Compact Without Replica Repair=True;", _
                     HKSdb.GetConnectionString(HKSdb.JALTAZODatabaseTypes.Access, "C:\a.mdb", "C:\w.mdw", "admin", "pw", "dbpw", False, True))
        ' With no user given, no User ID part is written at all.
        Assert.DoesNotContain("User ID", HKSdb.GetConnectionString(HKSdb.JALTAZODatabaseTypes.Access, "C:\a.mdb"))
    End Sub

    <Fact>
    Public Sub OpenDBAnswersErrorsForMissingFilesWithoutMessages()
        Dim Db As HKSdb = OpenTestDB()
        Dim Exe As String = Path.Combine(Folder, "prog.exe")
        ' No database file exists yet, so this form answers ERROR_UNABLE_TO_OPEN_DATABASE without
        ' showing a message.
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE, Db.OpenDB(Exe, "DE", "", "", "", False, False, ShowErrorMessage:=False))
        ' A failed open leaves the object closed.
        Assert.Equal(0, Db.State)
        MakeDatabase().CloseDB()
        ' Once the database exists, the shorter form asks for a workgroup file and reports it
        ' missing.
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.ERROR_WORKGROUP_FILE_NOT_FOUND, Db.OpenDB(Exe, "DE", "", "", "", False, ShowErrorMessage:=False))
        ' An empty prog.mdw next to prog.exe is enough for the next open to succeed.
        File.WriteAllText(Path.Combine(Folder, "prog.mdw"), "")
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, Db.OpenDB(Exe, "DE", "", "", "", False, ShowErrorMessage:=False))
        Db.CloseDB()
    End Sub

    <Fact>
    Public Sub OpenDBExclusiveKeepsOthersOutAndReadOnlyRefusesWrites()
        MakeDatabase().CloseDB()
        Dim Db As HKSdb = OpenTestDB()
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, Db.OpenDB("EN", "", "", "", False, dbOpenExclusive:=True))
        Dim Other As HKSdb = OpenTestDB()
        ' The exclusive open by Db shuts this second instance out.
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE, Other.OpenDB("", "EN", "", "", "", False, False, ShowErrorMessage:=False))
        Db.CloseDB()
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, Db.OpenDB("EN", "", "", "", False, dbReadOnly:=True))
        ' Under dbReadOnly a write throws, and the count check that follows confirms that no row
        ' was deleted.
        Assert.ThrowsAny(Of Exception)(Sub() Db.Execute("DELETE FROM Towns"))
        Assert.Equal(3L, Db.GetRecordCount("Towns"))
        Db.CloseDB()
    End Sub

    <Fact>
    Public Sub OpenDBWaitsWhileTheStatusFileIsThere()
        MakeDatabase().CloseDB()
        ' OpenDB waits while this file exists in the database folder.
        Dim StatusFile As String = Path.Combine(Folder, HKSdb.STATUSFILENAME)
        File.WriteAllText(StatusFile, "updating")
        Dim Remover As New Threading.Thread(Sub()
                                                Threading.Thread.Sleep(1200)
                                                File.Delete(StatusFile)
                                            End Sub)
        Remover.Start()
        Dim Db As HKSdb = OpenTestDB()
        Dim Watch As Stopwatch = Stopwatch.StartNew()
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, Db.OpenDB("", "EN", "", "", "", False, False, ShowErrorMessage:=False))
        ' The remover deletes the file after 1200 ms; checking for 1000 leaves room for timer
        ' granularity.
        Assert.True(Watch.ElapsedMilliseconds >= 1000)
        Db.CloseDB()
    End Sub

    <Fact>
    Public Sub FillMSComboBoxClearsSkipsDoublesAndStartsWhereAsked()
        Dim Db As HKSdb = MakeDatabase()
        Dim Rs As ADODB.Recordset = Db.OpenRecordset("SELECT City FROM People ORDER BY ID")
        Dim Cmb As New ComboBox
        Cmb.Items.Add("old")
        ' Clear removes "old" and NoDoubleEntries drops Dan's Bern, so 9 rows give 8 items, with
        ' the empty one from Cleo.
        Fill.MSComboBox(Cmb, Rs, Clear:=True, NoDoubleEntries:=True)
        Assert.Equal("Bern|Basel||Zug|Chur|Sion|Thun|Biel", Names(Cmb.Items))
        ' MoveFirst and three MoveNext calls leave the recordset on Dan, the fourth row.
        Rs.MoveFirst()
        Rs.MoveNext()
        Rs.MoveNext()
        Rs.MoveNext()
        ' Filling starts at Dan, so 6 cities remain: Bern through Biel.
        Fill.MSComboBox(Cmb, Rs, Clear:=True, StartFromCurrentPosition:=True)
        Assert.Equal("Bern|Zug|Chur|Sion|Thun|Biel", Names(Cmb.Items))
        ' Without Clear or StartFromCurrentPosition, all 9 rows are appended from the first one,
        ' doubles included: 6 + 9 = 15.
        Fill.MSComboBox(Cmb, Rs)
        Assert.Equal(15, Cmb.Items.Count)
        ' An empty recordset with Clear leaves the combo empty.
        Fill.MSComboBox(Cmb, Db.OpenRecordset("SELECT City FROM People WHERE ID = 42"), Clear:=True)
        Assert.Equal(0, Cmb.Items.Count)
    End Sub

    <Fact>
    Public Sub FillMSListBoxAndMSCheckedListBox()
        Dim Db As HKSdb = MakeDatabase()
        Dim Lst As New ListBox
        Fill.MSListBox(Lst, Db.OpenRecordset("SELECT Town FROM Towns ORDER BY Zip"))
        Assert.Equal("Bern|Basel|Zug", Names(Lst.Items))
        Dim Checked As New CheckedListBox
        Fill.MSCheckedListBox(Checked, Db.OpenRecordset("SELECT Town FROM Towns ORDER BY Zip DESC"))
        Assert.Equal("Zug|Basel|Bern", Names(Checked.Items))
    End Sub

    <Fact>
    Public Sub FillHKComboBoxTakesTheSecondFieldAsItemData()
        Dim Db As HKSdb = MakeDatabase()
        Dim Cmb As New HKComboBox
        ' With IncludeItemData the second field, Zip, is stored as each item's ItemData.
        Fill.HKComboBox(Cmb, Db.OpenRecordset("SELECT Town, Zip FROM Towns ORDER BY Zip"), IncludeItemData:=True)
        Assert.Equal(3, Cmb.ListCount)
        Assert.Equal("Basel", Cmb.List(1))
        Assert.Equal(4000L, Cmb.ItemData(1))
        ' Filling again with the same three towns and NoDoubleEntries must still leave three
        ' entries, not six.
        Fill.HKComboBox(Cmb, Db.OpenRecordset("SELECT Town FROM Towns"), NoDoubleEntries:=True)
        Assert.Equal(3, Cmb.ListCount)
    End Sub

    <Fact>
    Public Sub FillHKListBoxClearsAndTakesTheSecondFieldAsItemData()
        Dim Db As HKSdb = MakeDatabase()
        Dim Lst As New HKListBox
        Lst.AddItem("old")
        ' The two True arguments clear "old" and store Zip as ItemData; Zip > 3000 keeps only
        ' Basel and Zug.
        Fill.HKListBox(Lst, Db.OpenRecordset("SELECT Town, Zip FROM Towns WHERE Zip > 3000 ORDER BY Zip"), True, True)
        Assert.Equal(New Object() {2, "Basel", 4000L, "Zug", 6300L}, New Object() {Lst.ListCount, Lst.List(0), Lst.ItemData(0), Lst.List(1), Lst.ItemData(1)})
    End Sub

    <Fact>
    Public Sub HKReportDataFromRecordsetTakesTheRowsFromTheCurrentOne()
        Dim Db As HKSdb = MakeDatabase()
        Dim Rs As ADODB.Recordset = Db.OpenRecordset("SELECT Name, City FROM People ORDER BY ID")
        ' Moving to Ben shows that the report copies rows from the current position onward, not
        ' from the first row.
        Rs.MoveNext()
        Dim Report As New HKReport
        Report.DataFromRecordset = Rs
        Dim Table As System.Data.DataTable = Report.Data.Tables(0)
        Assert.Equal("Name|City", Names(Table.Columns))
        ' 9 rows minus the skipped Anna gives 8, and the second copied row is Cleo with her NULL
        ' city.
        Assert.Equal(8, Table.Rows.Count)
        Assert.Equal("Ben", Table.Rows(0)("Name"))
        Assert.Equal(DBNull.Value, Table.Rows(1)("City"))
    End Sub

End Class

Imports System
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ADODB

''' <summary>
''' Wraps one ADO connection to an Access database. The status file members are Shared and need
''' only a folder path, so they work before any instance or connection exists.
''' </summary>
<CLSCompliant(False)> Public Class HKSdb

    ''' <summary>
    ''' Byte-backed, and OK is 0, so a value left at its default reads as success.
    ''' </summary>
    Public Enum JALTAZODatabaseErrors As Byte
        OK = 0
        ERROR_UNABLE_TO_OPEN_DATABASE
        ERROR_WORKGROUP_FILE_NOT_FOUND
    End Enum
    ''' <summary>
    ''' Unknown is first and therefore 0, which is the value DBType holds until something
    ''' assigns it.
    ''' </summary>
    Public Enum JALTAZODatabaseTypes As Byte
        Unknown
        Access
    End Enum
    Public Enum HKSdbFieldTypes As Byte
        HKSdbNumeric
        HKSdbBoolean
        HKSdbString
        HKSdbDateTime
        HKSdbCurrency
        HKSdbGUID
        HKSdbBinary
        ''' <summary>
        ''' Pinned at 255, away from the sequential members, so new field types can be added
        ''' after HKSdbBinary without moving it.
        ''' </summary>
        HKSdbUnknown = 255
    End Enum
    ' Defines a file that holds information about the current status of a database.
    ' This is used for import/export of JET databases.
    Public Const STATUSFILENAME As String = "_Status.txt"

    Private Cn As Connection
    Private ConnectionString As String
    Private vWorkFile As String
    Private vDBPath As String
    Private vdbWildcardAnyChar As String
    Private vdbWildcardOneChar As String
    Private vdbWildcardSingleDigit As String

    Public Property CommandTimeout() As Integer
    Public Property DBName() As String
    Public Property DBPath() As String
    ''' <summary>
    ''' The database type, which GetdBType returns too. Set it before OpenDB.
    ''' </summary>
    Public Property DBType() As JALTAZODatabaseTypes
    ''' <summary>
    ''' The wildcards of the opened database type for LIKE, as OpenDB sets them in
    ''' vdbWildcardAnyChar, vdbWildcardOneChar and vdbWildcardSingleDigit.
    ''' </summary>
    ReadOnly Property dbWildcardAnyChar() As String
        Get
            Return vdbWildcardAnyChar
        End Get
    End Property
    ReadOnly Property dbWildcardOneChar() As String
        Get
            Return vdbWildcardOneChar
        End Get
    End Property
    ReadOnly Property dbWildcardSingleDigit() As String
        Get
            Return vdbWildcardSingleDigit
        End Get
    End Property
    Public Property DBWorkFile() As String
    ReadOnly Property State() As Integer
        Get
            If Cn Is Nothing Then Return 0
            Return Cn.State
        End Get
    End Property

    Public Sub BeginTrans()
        ' Starts a new transaction.
        Cn.BeginTrans()
    End Sub
    Public Sub Cancel()
        ' Is called after an .Execute has been canceled.
        Cn.Cancel()
    End Sub
    Public Sub CloseDB()
        ' Closes the database.
        If State <> 0 Then Cn.Close()
    End Sub
    Public Sub CommitTrans()
        ' Commits current Transaction.
        Cn.CommitTrans()
    End Sub
    Public Function CreateExportDatabase(ByVal dbName As String, _
                                         ByVal dbType As JALTAZODatabaseTypes) As Boolean
        ' Creates a database that will be overwritten or updated by the import of an JALTAZO Exportfile.
        ' An existing file is kept; opening a missing one creates it empty.
        Dim NewCn As New Connection
        Try
            NewCn.Open(GetConnectionString(dbType, dbName))
            NewCn.Close()
        Catch ex As Exception
            Return (False)
        End Try
        Return (CheckFileExists(dbName))
    End Function
    ''' <summary>
    ''' Blocks the calling thread, first in the message box and then while polling once per
    ''' second. On the UI thread the form stops responding for up to the whole timeout. Other
    ''' running copies find the file only by this fixed folder-plus-STATUSFILENAME path, so the
    ''' name must match everywhere.
    ''' </summary>
    Public Shared Function CheckStatusFile(ByVal StatusFilePath As String,  ByVal ShowErrorMessage As Boolean, ByVal ThisLanguage As String, Optional ByVal TimeoutInSeconds As Int16 = 300) As JALTAZODatabaseErrors
        ' If a Status file exists in the path, it's either being used or needs to be updated.
        ' We'll show a message to the user that the file is being maintained, and check until
        ' it gets deleted or until the timeout, then return with an error.
        If File.Exists(System.IO.Path.Combine(StatusFilePath, HKSdb.STATUSFILENAME)) Then
            ' The message is shown once, before polling starts. The wait does not begin until
            ' the user closes the box.
            If ShowErrorMessage Then
                ' FileInUseOrBeingUpdated=The database file %DATABASEFILE% is either being used or is being updated by another user. You have to wait until the file is available.
                ' StatusFilesTimeoutIn60Seconds=Status files (%STATUSFILENAME%) are deleted after 60 seconds automatically. If another application did not crash or hang, the file should be available after that time.
                MessageBox.Show(GetLanguageTextReplaced("FileInUseOrBeingUpdated", New String() {"DATABASEFILE", Path.Combine(StatusFilePath, HKSdb.STATUSFILENAME)}, ThisLanguage) & Chr(32) & GetLanguageTextReplaced("StatusFilesTimeoutIn60Seconds", New String() {"STATUSFILENAME", HKSdb.STATUSFILENAME}, ThisLanguage), _
                                GetAppNameAndVersion(ThisLanguage), MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If
            ' Wait 300 Seconds until the Status file expired.
            If TimeoutInSeconds < 60 Then
                ' Values below 60 fall back to 300, and Int16 allows zero and negatives here
                ' too. Example: 30 becomes 300, which gives up to 300 one-second polls, about
                ' five minutes.
                TimeoutInSeconds = 300
            End If
            Dim Count As Integer = 0
            ' Count is in milliseconds. Because 1000 is an Integer literal, the product widens
            ' to Integer, so even 32767 gives 32,767,000 with no overflow. The file is checked
            ' before each sleep, so its deletion is noticed within about a second.
            While File.Exists(System.IO.Path.Combine(StatusFilePath, HKSdb.STATUSFILENAME)) AndAlso Count < (TimeoutInSeconds * 1000)
                Thread.Sleep(1000)
                ' Only sleep time is counted. Time spent in File.Exists is not added, so the
                ' real wait runs a little past the timeout.
                Count += 1000
            End While
            ' Clean up safety.
            If File.Exists(System.IO.Path.Combine(StatusFilePath, HKSdb.STATUSFILENAME)) Then Return (JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE)
        End If
        Return (JALTAZODatabaseErrors.OK)
    End Function
    ''' <summary>
    ''' Kill raises an error when no file matches, so the existence check keeps a missing status
    ''' file from becoming an exception.
    ''' </summary>
    Public Shared Function KillStatusFile(ByVal StatusFilePath As String) As Boolean
        ' This function Kills a Status file.
        If System.IO.File.Exists(Path.Combine(StatusFilePath, STATUSFILENAME)) Then
            Kill(Path.Combine(StatusFilePath, STATUSFILENAME))
        End If
        ' True both when a file was deleted and when there was none to delete.
        Return (True)
    End Function
    <CLSCompliant(False)> _
    Public Function Execute(ByVal SQLStatement As String, _
                            Optional ByVal DBOptions As Object = Nothing) _
                            As Recordset
        ' Executes the SQL Statement.
        If DBOptions Is Nothing Then
            Return (Cn.Execute(SQLStatement))
        End If
        Return (Cn.Execute(SQLStatement, , CInt(DBOptions)))
    End Function
    Public Function ExportTableToCSV(ByVal SQLQuery As String, _
                                     ByVal CSVFileName As String, _
                                     ByVal WithFieldNames As Boolean) _
                                     As Boolean
        ' Exports a Table or Query into a CSV-File.
        ' Values are written invariant and separated by commas; a value with a comma, quote or
        ' line break is put in quotes.
        Dim Rs As Recordset
        Dim Values As New List(Of String)
        Try
            Rs = OpenRecordset(SQLQuery, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            Using Writer As New StreamWriter(CSVFileName, False)
                If WithFieldNames Then
                    For I As Integer = 0 To Rs.Fields.Count - 1
                        Values.Add(GetCSVValue(Rs.Fields(I).Name))
                    Next
                    Writer.WriteLine(String.Join(",", Values))
                End If
                Do Until Rs.EOF
                    Values.Clear()
                    For I As Integer = 0 To Rs.Fields.Count - 1
                        Values.Add(GetCSVValue(Rs.Fields(I).Value))
                    Next
                    Writer.WriteLine(String.Join(",", Values))
                    Rs.MoveNext()
                Loop
            End Using
            Rs.Close()
        Catch ex As Exception
            Return (False)
        End Try
        Return (True)
    End Function
    Public Sub RollBackTrans()
        ' Restores current transaction changes.
        Cn.RollbackTrans()
    End Sub
    Public Shared Function GetConnectionString(ByVal dbType As JALTAZODatabaseTypes, _
                                               ByVal DatabaseName As String, _
                                               Optional ByVal WorkFileName As String = "", _
                                               Optional ByVal UserName As String = "", _
                                               Optional ByVal Password As String = "", _
                                               Optional ByVal DBPassword As String = "", _
                                               Optional ByVal EncryptDB As Boolean = True, _
                                               Optional ByVal CompactWithoutReplica As Boolean = False) _
                                               As String
        ' Builds the connection string of the Jet OLE DB provider.
        Select Case dbType
            Case JALTAZODatabaseTypes.Access
                GetConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseName & ";"
                If WorkFileName <> "" Then
                    GetConnectionString &= "Jet OLEDB:System database=" & WorkFileName & ";"
                End If
                If UserName <> "" Then
                    GetConnectionString &= "User ID=" & UserName & ";Password=" & Password & ";"
                End If
                If DBPassword <> "" Then
                    GetConnectionString &= "Jet OLEDB:Database Password=" & DBPassword & ";"
                End If
                GetConnectionString &= "Jet OLEDB:Encrypt Database=" & EncryptDB & ";" & _
                                       "Jet OLEDB:Compact Without Replica Repair=" & CompactWithoutReplica & ";"
            Case Else
                GetConnectionString = String.Empty
        End Select
    End Function
    Public Function GetdBType() As JALTAZODatabaseTypes
        ' Returns the database type currently set.
        Return (DBType)
    End Function
    Public Function GetFieldIndex(ByVal rs As Recordset, ByVal FieldName As String) As Short
        ' Gets a fields index in the recordset, -1 when it has no such field.
        For I As Short = 0 To CShort(rs.Fields.Count - 1)
            If String.Compare(rs.Fields(I).Name, FieldName, True) = 0 Then Return I
        Next
        Return -1
    End Function
    Public Function GetFieldList(ByVal TableOrQuery As String, _
                                 ByRef FieldList As String, _
                                 ParamArray DontIncludeFields() As String) As Collection
        ' Returns the field list for a given table or query.
        Return (GetFieldList(GetFieldListGetRs(TableOrQuery), FieldList, DontIncludeFields))
    End Function
    Public Function GetFieldListGetRs(ByVal TableOrQuery As String) As Recordset
        ' GetFieldList() function returning a Recordset.
        ' The fields without any row.
        Return (OpenRecordset("SELECT * FROM [" & TableOrQuery & "] WHERE 1=0", CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly))
    End Function
    Public Function GetFieldList(ByRef Rs As Recordset, _
                                 ByRef FieldList As String, _
                                 ParamArray DontIncludeFields() As String) _
                                 As Collection
        ' Returns the field list for a given recordset.
        ' This function disconnects the Recordset.
        Dim Fields As New Collection
        FieldList = ""
        For I As Integer = 0 To Rs.Fields.Count - 1
            Dim Name As String = Rs.Fields(I).Name
            If Not Array.Exists(DontIncludeFields, Function(Other) String.Compare(Other, Name, True) = 0) Then
                Fields.Add(Name)
                FieldList &= If(FieldList = "", "", ",") & Name
            End If
        Next
        Rs.ActiveConnection = Nothing
        Return (Fields)
    End Function
    Public Shared Function GetHKSdbFieldType(ByVal Fld As ADODB.Field) As HKSdbFieldTypes
        ' Function gets his type according to his internal type value.
        Select Case Fld.Type
            Case DataTypeEnum.adTinyInt, DataTypeEnum.adUnsignedTinyInt, DataTypeEnum.adSmallInt, _
                 DataTypeEnum.adInteger, DataTypeEnum.adBigInt, DataTypeEnum.adSingle, _
                 DataTypeEnum.adDouble, DataTypeEnum.adDecimal, DataTypeEnum.adNumeric
                Return (HKSdbFieldTypes.HKSdbNumeric)
            Case DataTypeEnum.adBoolean
                Return (HKSdbFieldTypes.HKSdbBoolean)
            Case DataTypeEnum.adChar, DataTypeEnum.adWChar, DataTypeEnum.adVarChar, DataTypeEnum.adVarWChar, _
                 DataTypeEnum.adLongVarChar, DataTypeEnum.adLongVarWChar
                Return (HKSdbFieldTypes.HKSdbString)
            Case DataTypeEnum.adDate, DataTypeEnum.adDBDate, DataTypeEnum.adDBTime, DataTypeEnum.adDBTimeStamp
                Return (HKSdbFieldTypes.HKSdbDateTime)
            Case DataTypeEnum.adCurrency
                Return (HKSdbFieldTypes.HKSdbCurrency)
            Case DataTypeEnum.adGUID
                Return (HKSdbFieldTypes.HKSdbGUID)
            Case DataTypeEnum.adBinary, DataTypeEnum.adVarBinary, DataTypeEnum.adLongVarBinary
                Return (HKSdbFieldTypes.HKSdbBinary)
        End Select
        Return (HKSdbFieldTypes.HKSdbUnknown)
    End Function
    Public Function GetRecordCount(ByVal TableOrQuery As String) As Long
        ' Function returns the recordcount of a table or query.
        Dim Rs As Recordset = OpenRecordset("SELECT * FROM [" & TableOrQuery & "]", CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
        GetRecordCount = Rs.RecordCount
        Rs.Close()
    End Function
    Public Overloads Function GetRecordValue(ByVal Query As String, _
                                             ByVal DefaultValue As Object) As Object
        ' Returns the one record value 'safe' with DefaultValue included.
        Return (GetRecordValue(Query, DefaultValue, True))
    End Function
    Public Overloads Function GetRecordValue(ByVal Query As String) As Object
        ' Returns the one record value 'safe' with DefaultValue = Null if dbNull=True
        Return (GetRecordValue(Query, Nothing, False))
    End Function
    Private Overloads Function GetRecordValue(ByVal Query As String, _
                                              ByVal DefaultValue As Object, _
                                              ByVal UseDefaultValue As Boolean) As Object
        'Returns the one record value 'safe'.
        ' The first field of the first row; without a row, or when it is Null, DefaultValue if
        ' UseDefaultValue, else Null.
        Dim Rs As Recordset = OpenRecordset(Query, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        GetRecordValue = DBNull.Value
        If Not Rs.EOF Then
            GetRecordValue = Rs.Fields(0).Value
        End If
        Rs.Close()
        If UseDefaultValue AndAlso IsDBNull(GetRecordValue) Then
            GetRecordValue = DefaultValue
        End If
    End Function
    ''' <summary>
    ''' dbOpenExclusive and dbReadOnly default to False, so a plain call opens the database
    ''' shared and writable.
    ''' </summary>
    Public Overloads Function OpenDB(ByVal ThisLanguage As String, _
                           ByVal dbAdminUserName As String, _
                           ByVal dbAdminPassword As String, _
                           ByVal dbPassword As String, _
                           ByVal dbUpdate As Boolean, _
                           Optional ByVal dbOpenExclusive As Boolean = False, _
                           Optional ByVal dbReadOnly As Boolean = False _
                           ) As JALTAZODatabaseErrors
        ' Opens the given Database with a workfile. (more than just one user access possible.)
        ' If no workfile exists, the database gets opened without one (will be created automatically) 
        ' and a new workfile name gets created.
        Dim WorkFile As String = ""
        If CheckWorkfileExists(DBWorkFile) Then
            WorkFile = DBWorkFile
        End If
        Return (Connect(ThisLanguage, WorkFile, dbAdminUserName, dbAdminPassword, dbPassword, dbUpdate, dbOpenExclusive, dbReadOnly, True))
    End Function
    ''' <summary>
    ''' Unlike the shorter overload, this one takes MakeDBPathAndExeName first and shows error
    ''' messages unless ShowErrorMessage is False.
    ''' </summary>
    Public Overloads Function OpenDB(ByVal MakeDBPathAndExeName As String, _
                                     ByVal ThisLanguage As String, _
                                     ByVal dbAdminUserName As String, _
                                     ByVal dbAdminPassword As String, _
                                     ByVal dbPassword As String, _
                                     ByVal dbUpdate As Boolean, _
                                     Optional ByVal dbOpenProtected As Boolean = True, _
                                     Optional ByVal dbOpenExclusive As Boolean = False, _
                                     Optional ByVal dbReadOnly As Boolean = False, _
                                     Optional ByVal ShowErrorMessage As Boolean = True) As JALTAZODatabaseErrors
        ' Opens the given Database with it's default workgroup file.
        ' If no workfile exists, the workgroup file gets used (must exist).
        ' and a new workfile name gets created the existing file gets used.
        ' Protected, it opens with the work file or else the workgroup file beside the program
        ' (MakeDBPathAndExeName with .mdw).
        Dim WorkFile As String = ""
        If dbOpenProtected Then
            If CheckWorkfileExists(DBWorkFile) Then
                WorkFile = DBWorkFile
            Else
                WorkFile = Path.ChangeExtension(MakeDBPathAndExeName, ".mdw")
                If Not CheckFileExists(WorkFile) Then
                    If ShowErrorMessage Then
                        MessageBox.Show(GetLanguageTextReplaced("WorkgroupFileNotFound", New String() {"WORKGROUPFILE", WorkFile}, ThisLanguage), _
                                        GetAppNameAndVersion(ThisLanguage), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Return (JALTAZODatabaseErrors.ERROR_WORKGROUP_FILE_NOT_FOUND)
                End If
            End If
        End If
        Return (Connect(ThisLanguage, WorkFile, dbAdminUserName, dbAdminPassword, dbPassword, dbUpdate, dbOpenExclusive, dbReadOnly, ShowErrorMessage))
    End Function
    ''' <summary>
    ''' The defaults ask ADO for a keyset cursor with optimistic locking, which is an updatable
    ''' recordset. Pass other values for forward-only or read-only access.
    ''' </summary>
    Public Function OpenRecordset(ByVal SQLQuery As String, _
                                  Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenKeyset, _
                                  Optional ByVal LockEdit As LockTypeEnum = LockTypeEnum.adLockOptimistic) As Recordset
        ' Opens a 'proper' ADO Recordset
        Dim Rs As New Recordset
        Rs.Open(SQLQuery, Cn, CursorType, LockEdit)
        Return Rs
    End Function
    Public Function ReOpen() As JALTAZODatabaseErrors
        ' Reopens the database.
        ' Opened before, with the same connection string and mode.
        If Cn Is Nothing Then Return JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE
        Try
            CloseDB()
            Cn.Open(ConnectionString)
        Catch ex As Exception
            Return JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE
        End Try
        Return JALTAZODatabaseErrors.OK
    End Function
    Private Function CheckFileExists(ByVal ThisFileName As String) As Boolean
        ' Checks for file existence.
        Return (File.Exists(ThisFileName))
    End Function
    Private Function CheckWorkfileExists(ByVal ThisWorkfile As String) As Boolean
        ' Checks for Workfile existence.
        Return (CheckFileExists(ThisWorkfile))
    End Function
    Private Sub ResetVars()
        ' Resets important variables.
        CloseDB()
        Cn = Nothing
        ConnectionString = ""
        vWorkFile = ""
        vDBPath = ""
        vdbWildcardAnyChar = ""
        vdbWildcardOneChar = ""
        vdbWildcardSingleDigit = ""
    End Sub
    ''' <summary>
    ''' Opens DBPath/DBName for both OpenDB forms: waits for a status file unless the caller
    ''' updates the database itself (dbUpdate), then opens in the mode asked for.
    ''' </summary>
    Private Function Connect(ByVal ThisLanguage As String, ByVal WorkFile As String, _
                             ByVal UserName As String, ByVal Password As String, ByVal dbPassword As String, _
                             ByVal dbUpdate As Boolean, ByVal dbOpenExclusive As Boolean, ByVal dbReadOnly As Boolean, _
                             ByVal ShowErrorMessage As Boolean) As JALTAZODatabaseErrors
        Dim Result As JALTAZODatabaseErrors
        Dim DatabaseFile As String = Path.Combine(DBPath, DBName)
        ResetVars()
        If Not dbUpdate Then
            Result = CheckStatusFile(DBPath, ShowErrorMessage, ThisLanguage)
            If Result <> JALTAZODatabaseErrors.OK Then Return Result
        End If
        Try
            If Not CheckFileExists(DatabaseFile) Then
                Throw New FileNotFoundException(GetLanguageTextReplaced("DatabaseNotFound", New String() {"DATABASEFILE", DatabaseFile}, ThisLanguage))
            End If
            Cn = New Connection
            Cn.CommandTimeout = CommandTimeout
            Cn.Mode = If(dbOpenExclusive, ConnectModeEnum.adModeShareExclusive, ConnectModeEnum.adModeShareDenyNone) Or _
                      If(dbReadOnly, ConnectModeEnum.adModeRead, ConnectModeEnum.adModeReadWrite)
            ConnectionString = GetConnectionString(DBType, DatabaseFile, WorkFile, UserName, Password, dbPassword)
            Cn.Open(ConnectionString)
        Catch ex As Exception
            If ShowErrorMessage Then
                MessageBox.Show(GetLanguageTextReplaced("UnableToOpenDatabase", New String() {"DATABASEFILE", DatabaseFile, "ERRORMESSAGE", ex.Message}, ThisLanguage), _
                                GetAppNameAndVersion(ThisLanguage), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ResetVars()
            Return JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE
        End Try
        vWorkFile = WorkFile
        vDBPath = DBPath
        ' Jet through ADO takes the ANSI-92 wildcards.
        vdbWildcardAnyChar = "%"
        vdbWildcardOneChar = "_"
        vdbWildcardSingleDigit = "[0-9]"
        Return JALTAZODatabaseErrors.OK
    End Function
    ''' <summary>
    ''' A value as CSV text: invariant, and in quotes (with its quotes doubled) when it holds a
    ''' comma, a quote or a line break. A Null is empty.
    ''' </summary>
    Private Shared Function GetCSVValue(ByVal Value As Object) As String
        Dim Text As String = Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
        If Text.IndexOfAny(New Char() {","c, ControlChars.Quote, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return StringAddDoubleQuotes(Text.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        End If
        Return Text
    End Function
End Class

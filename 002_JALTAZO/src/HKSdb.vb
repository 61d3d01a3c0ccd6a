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
    ''' Unknown is first and therefore 0, which is the value vdbType holds until something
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
    Private DB As String
    Private vWorkFile As String
    Private vDBPath As String
    Private vdbType As JALTAZODatabaseTypes
    Private vdbWildcardAnyChar As String
    Private vdbWildcardOneChar As String
    Private vdbWildcardSingleDigit As String

    Public Property CommandTimeout() As Integer
    Public Property DBName() As String
    Public Property DBPath() As String
    ''' <summary>
    ''' An auto-implemented property with its own hidden storage. GetdBType returns vdbType
    ''' instead, so the two can disagree.
    ''' </summary>
    Public Property DBType() As JALTAZODatabaseTypes
    ''' <summary>
    ''' These three read-only auto properties have their own hidden backing fields and can be
    ''' set only in a constructor. Assigning vdbWildcardAnyChar, vdbWildcardOneChar or
    ''' vdbWildcardSingleDigit does not change what they return.
    ''' </summary>
    ReadOnly Property dbWildcardAnyChar() As String
    ReadOnly Property dbWildcardOneChar() As String
    ReadOnly Property dbWildcardSingleDigit() As String
    Public Property DBWorkFile() As String
    ReadOnly Property State() As Integer

    Public Sub BeginTrans()
        ' Starts a new transaction.
    End Sub
    Public Sub Cancel()
        ' Is called after an .Execute has been canceled.
    End Sub
    Public Sub CloseDB()
        ' Closes the database.
    End Sub
    Public Sub CommitTrans()
        ' Commits current Transaction.
    End Sub
    Public Function CreateExportDatabase(ByVal dbName As String, _
                                         ByVal dbType As JALTAZODatabaseTypes) As Boolean
        ' Creates a database that will be overwritten or updated by the import of an JALTAZO Exportfile.
        Return (True)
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
        Return (Nothing)
    End Function
    Public Function ExportTableToCSV(ByVal SQLQuery As String, _
                                     ByVal CSVFileName As String, _
                                     ByVal WithFieldNames As Boolean) _
                                     As Boolean
        ' Exports a Table or Query into a CSV-File.
        Return (True)
    End Function
    Public Sub RollBackTrans()
        ' Restores current transaction changes.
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
        Return String.Empty
    End Function
    Public Function GetdBType() As JALTAZODatabaseTypes
        ' Returns the database type currently set.
        Return (vdbType)
    End Function
    Public Function GetFieldIndex(ByVal rs As Recordset, ByVal FieldName As String) As Short
        ' Gets a fields index in the recordset.
        Return 0
    End Function
    Public Function GetFieldList(ByVal TableOrQuery As String, _
                                 ByRef FieldList As String, _
                                 ParamArray DontIncludeFields() As String) As Collection
        ' Returns the field list for a given table or query.
        Return (Nothing)
    End Function
    Public Function GetFieldListGetRs(ByVal TableOrQuery As String) As Recordset
        ' GetFieldList() function returning a Recordset.
        Return (Nothing)
    End Function
    Public Function GetFieldList(ByRef Rs As Recordset, _
                                 ByRef FieldList As String, _
                                 ParamArray DontIncludeFields() As String) _
                                 As Collection
        ' Returns the field list for a given recordset.
        ' This function disconnects the Recordset.
        Return (Nothing)
    End Function
    Public Shared Function GetHKSdbFieldType(ByVal Fld As ADODB.Field) As HKSdbFieldTypes
        ' Function gets his type according to his internal type value.
        Return (Nothing)
    End Function
    Public Function GetRecordCount(ByVal TableOrQuery As String) As Long
        ' Function returns the recordcount of a table or query.
        Return (Nothing)
    End Function
    Public Overloads Function GetRecordValue(ByVal Query As String, _
                                             ByVal DefaultValue As Object) As Object
        ' Returns the one record value 'safe' with DefaultValue included.
        Return (Nothing)
    End Function
    Public Overloads Function GetRecordValue(ByVal Query As String) As Object
        ' Returns the one record value 'safe' with DefaultValue = Null if dbNull=True
        Return (Nothing)
    End Function
    Private Overloads Function GetRecordValue(ByVal Query As String, _
                                              ByVal DefaultValue As Object, _
                                              ByVal UseDefaultValue As Boolean) As Object
        'Returns the one record value 'safe'.
        Return (Nothing)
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
        Return 0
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
        Return (Nothing)
    End Function
    ''' <summary>
    ''' The defaults ask ADO for a keyset cursor with optimistic locking, which is an updatable
    ''' recordset. Pass other values for forward-only or read-only access.
    ''' </summary>
    Public Function OpenRecordset(ByVal SQLQuery As String, _
                                  Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenKeyset, _
                                  Optional ByVal LockEdit As LockTypeEnum = LockTypeEnum.adLockOptimistic) As Recordset
        ' Opens a 'proper' ADO Recordset
        Return Nothing
    End Function
    Public Function ReOpen() As JALTAZODatabaseErrors
        ' Reopens the database.
        Return Nothing
    End Function
    Private Function CheckFileExists(ByVal ThisFileName As String) As Boolean
        ' Checks for file existence.
        Return (False)
    End Function
    Private Function CheckWorkfileExists(ByVal ThisWorkfile As String) As Boolean
        ' Checks for Workfile existence.
        Return (False)
    End Function
    Private Sub ResetVars()
        ' Resets important variables.
    End Sub
End Class

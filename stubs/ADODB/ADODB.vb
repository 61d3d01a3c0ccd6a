' Stand-in for the ADO COM library (ADODB). ADO is COM and can't be had here, so these types
' stand in the global namespace ADODB and hand the work on to SQLite (Mono.Data.Sqlite).
' The data source that a connection string names is a SQLite database file; SQLite knows no
' workgroup file, user or password, so the other parts of the string are not needed.

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Enum ConnectModeEnum
        adModeUnknown = 0
        adModeRead = 1
        adModeReadWrite = 3
        adModeShareExclusive = 12
        adModeShareDenyNone = 16
    End Enum

    Public Enum DataTypeEnum
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adCurrency = 6
        adDate = 7
        adBoolean = 11
        adVariant = 12
        adDecimal = 14
        adTinyInt = 16
        adUnsignedTinyInt = 17
        adBigInt = 20
        adGUID = 72
        adBinary = 128
        adChar = 129
        adWChar = 130
        adNumeric = 131
        adDBDate = 133
        adDBTime = 134
        adDBTimeStamp = 135
        adVarChar = 200
        adLongVarChar = 201
        adVarWChar = 202
        adLongVarWChar = 203
        adVarBinary = 204
        adLongVarBinary = 205
    End Enum

    ''' <summary>
    ''' An open connection to the SQLite file named by "Data Source" (a missing file is created, as
    ''' SQLite does). Mode read only opens the file read only; share exclusive keeps SQLite's lock
    ''' until Close, which keeps other connections out (read only: keeps other writers out).
    ''' CommandTimeout 0 waits (nearly) without end, as in ADO; opening a file that another
    ''' connection holds fails at once, as the Access engine refuses it.
    ''' </summary>
    Public Class Connection

        Private Db As SqliteConnection
        Private Trans As SqliteTransaction
        ''' <summary>
        ''' The command whose rows are being read, for Cancel.
        ''' </summary>
        Friend Running As SqliteCommand

        Public Property ConnectionString() As String = ""
        Public Property CommandTimeout() As Integer = 30
        Public Property Mode() As ConnectModeEnum = ConnectModeEnum.adModeUnknown

        ''' <summary>
        ''' 1 (adStateOpen) while open, else 0 (adStateClosed).
        ''' </summary>
        Public ReadOnly Property State() As Integer
            Get
                Return If(Db Is Nothing, 0, 1)
            End Get
        End Property

        Public Sub Open(Optional ByVal ConnectionString As String = "")
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Dim Parts As New Common.DbConnectionStringBuilder
            Parts.ConnectionString = Me.ConnectionString
            If Not Parts.ContainsKey("Data Source") Then Throw New ArgumentException("The connection string names no Data Source.")
            Dim Sqlite As New SqliteConnectionStringBuilder
            Sqlite.DataSource = CStr(Parts("Data Source"))
            Sqlite.ReadOnly = (Mode And ConnectModeEnum.adModeReadWrite) = ConnectModeEnum.adModeRead
            Sqlite.DefaultTimeout = 0
            Db = New SqliteConnection(Sqlite.ToString)
            Try
                Db.Open()
                If (Mode And ConnectModeEnum.adModeShareExclusive) = ConnectModeEnum.adModeShareExclusive Then
                    Execute("PRAGMA locking_mode=EXCLUSIVE; BEGIN EXCLUSIVE; COMMIT")
                End If
            Catch
                ' A failed open leaves the connection closed, so it holds no lock on the file.
                Close()
                Throw
            End Try
        End Sub

        Public Sub Close()
            Db.Dispose()
            Db = Nothing
            Trans = Nothing
        End Sub

        ''' <summary>
        ''' Runs a command; a command that gives rows answers them as a forward-only, read-only
        ''' recordset. Options (the ADO command type) is taken but SQLite runs every command as text.
        ''' </summary>
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Dim Rs As New Recordset
            RecordsAffected = Rs.Load(Me, CommandText)
            Return Rs
        End Function

        Public Function BeginTrans() As Integer
            Trans = Db.BeginTransaction()
            Return 1
        End Function

        Public Sub CommitTrans()
            Trans.Commit()
            Trans = Nothing
        End Sub

        Public Sub RollbackTrans()
            Trans.Rollback()
            Trans = Nothing
        End Sub

        ''' <summary>
        ''' Interrupts the command that runs on another thread, if any.
        ''' </summary>
        Public Sub Cancel()
            Dim Cmd As SqliteCommand = Running
            If Cmd IsNot Nothing Then Cmd.Cancel()
        End Sub

        Friend Function RunReader(ByVal CommandText As String) As SqliteDataReader
            Dim Cmd As SqliteCommand = Db.CreateCommand()
            Cmd.CommandText = CommandText
            Cmd.Transaction = Trans
            Cmd.CommandTimeout = GetTimeout()
            Running = Cmd
            Return Cmd.ExecuteReader()
        End Function

        Private Function GetTimeout() As Integer
            Return If(CommandTimeout > 0, CommandTimeout, Integer.MaxValue \ 1000)
        End Function

    End Class

    ''' <summary>
    ''' The rows of a query, read at once. A forward-only cursor counts its rows as -1, as in ADO.
    ''' </summary>
    Public Class Recordset

        Private Rows As New List(Of Object())
        Private Position As Integer
        Private vFields As New Fields

        Public Property ActiveConnection() As Connection
        Public Property CursorType() As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
        Public Property LockType() As LockTypeEnum = LockTypeEnum.adLockReadOnly

        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Connection = Nothing, _
                        Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, _
                        Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, _
                        Optional ByVal Options As Integer = -1)
            If ActiveConnection IsNot Nothing Then Me.ActiveConnection = ActiveConnection
            If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
            If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
            Load(Me.ActiveConnection, CStr(Source))
        End Sub

        Friend Function Load(ByVal Cn As Connection, ByVal CommandText As String) As Integer
            Try
                Using Reader As SqliteDataReader = Cn.RunReader(CommandText)
                    For I As Integer = 0 To Reader.FieldCount - 1
                        vFields.Add(New Field(Me, I, Reader.GetName(I), Reader.GetFieldType(I), Reader.GetDataTypeName(I)))
                    Next
                    While Reader.Read()
                        Dim Values(Reader.FieldCount - 1) As Object
                        Reader.GetValues(Values)
                        Rows.Add(Values)
                    End While
                    Position = 0
                    Return Reader.RecordsAffected
                End Using
            Finally
                ' An undisposed command keeps the file open (and locked) after Close.
                If Cn.Running IsNot Nothing Then Cn.Running.Dispose()
                Cn.Running = Nothing
            End Try
        End Function

        Public ReadOnly Property BOF() As Boolean
            Get
                Return Rows.Count = 0
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean
            Get
                Return Position >= Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields() As Fields
            Get
                Return vFields
            End Get
        End Property

        Public ReadOnly Property RecordCount() As Integer
            Get
                Return If(CursorType = CursorTypeEnum.adOpenForwardOnly, -1, Rows.Count)
            End Get
        End Property

        Public Sub MoveFirst()
            Position = 0
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True.")
            Position += 1
        End Sub

        Public Sub Close()
            Rows.Clear()
            ActiveConnection = Nothing
        End Sub

        Friend Function GetValue(ByVal Index As Integer) As Object
            If BOF OrElse EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return Rows(Position)(Index)
        End Function

    End Class

    Public Class Fields

        Private Items As New List(Of Field)

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' A field by its position or, case-insensitive, by its name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    Dim Found As Field = Items.Find(Function(Fld) String.Equals(Fld.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If Found Is Nothing Then Throw New ArgumentException("Item cannot be found in the collection: " & CStr(Index))
                    Return Found
                End If
                Return Items(CInt(Index))
            End Get
        End Property

        Friend Sub Add(ByVal Fld As Field)
            Items.Add(Fld)
        End Sub

    End Class

    Public Class Field

        Private Owner As Recordset
        Private Index As Integer
        Private vName As String
        Private vType As DataTypeEnum

        Friend Sub New(ByVal Owner As Recordset, ByVal Index As Integer, ByVal Name As String, ByVal FieldType As System.Type, ByVal DeclaredType As String)
            Me.Owner = Owner
            Me.Index = Index
            vName = Name
            vType = GetDataType(FieldType, UCase(DeclaredType))
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return vName
            End Get
        End Property

        ''' <summary>
        ''' The value in the current record; a Null is DBNull.Value.
        ''' </summary>
        Public ReadOnly Property Value() As Object
            Get
                Return Owner.GetValue(Index)
            End Get
        End Property

        Public ReadOnly Property Type() As DataTypeEnum
            Get
                Return vType
            End Get
        End Property

        ''' <summary>
        ''' The ADO type of a column from the type SQLite reads it as and the type it was declared
        ''' with (SQLite reads SHORT and BYTE columns as Object until a row is read).
        ''' </summary>
        Private Shared Function GetDataType(ByVal FieldType As System.Type, ByVal DeclaredType As String) As DataTypeEnum
            If FieldType Is GetType(Byte()) Then Return DataTypeEnum.adLongVarBinary
            If FieldType Is GetType(Guid) Then Return DataTypeEnum.adGUID
            Select Case System.Type.GetTypeCode(FieldType)
                Case TypeCode.Boolean : Return DataTypeEnum.adBoolean
                Case TypeCode.Byte : Return DataTypeEnum.adUnsignedTinyInt
                Case TypeCode.Int16 : Return DataTypeEnum.adSmallInt
                Case TypeCode.Int32 : Return DataTypeEnum.adInteger
                Case TypeCode.Int64 : Return DataTypeEnum.adBigInt
                Case TypeCode.Single : Return DataTypeEnum.adSingle
                Case TypeCode.Double : Return DataTypeEnum.adDouble
                Case TypeCode.Decimal : Return If(DeclaredType.Contains("MONEY") OrElse DeclaredType.Contains("CURRENCY"), DataTypeEnum.adCurrency, DataTypeEnum.adNumeric)
                Case TypeCode.DateTime : Return DataTypeEnum.adDate
                Case TypeCode.String : Return If(DeclaredType.Contains("MEMO") OrElse DeclaredType.Contains("LONG"), DataTypeEnum.adLongVarWChar, DataTypeEnum.adVarWChar)
            End Select
            If DeclaredType.Contains("SHORT") OrElse DeclaredType.Contains("SMALLINT") Then Return DataTypeEnum.adSmallInt
            If DeclaredType.Contains("BYTE") OrElse DeclaredType.Contains("TINYINT") Then Return DataTypeEnum.adUnsignedTinyInt
            Return DataTypeEnum.adVariant
        End Function

    End Class

End Namespace

' Gives cursor-style access to MySQL query results by filling a DataTable named "REC" through a
' data adapter. The constructor copies the connection and transaction from a ClsDbCon, or from
' pdbCon when none is passed. OpenRecordSet must run before the row members, Update or EOF are
' used. RecCnt is the cursor shared by the Move methods, the field properties and EOF. Update
' writes added, changed and deleted rows back, and Execute runs statements in the same
' transaction.
Imports MySql.Data.MySqlClient
Public Class ClsRecordSet
    Private dbcn As MySql.Data.MySqlClient.MySqlConnection
    Private dbTrn As MySql.Data.MySqlClient.MySqlTransaction
    Private sqlDa As MySql.Data.MySqlClient.MySqlDataAdapter
    Private dtSet As System.Data.DataSet
    Private dtTable As DataTable
    Private sqlCb As MySql.Data.MySqlClient.MySqlCommandBuilder
    Private RecCnt As Integer
    Private Msg As String

    ''' <summary>
    ''' Returns the row count. On error it returns -1, puts the message and the SQL in ErrMsg, and
    ''' copies the SQL to the clipboard.
    ''' </summary>
    Public Function OpenRecordSet(ByVal sSql As String, Optional ByVal bLock As Boolean = False) As Integer
        Msg = ""
        Try
            sqlDa = New MySqlDataAdapter(sSql, dbcn)
            ' Runs the select inside the current transaction, when there is one, so it sees rows
            ' changed under that transaction.
            sqlDa.SelectCommand.Transaction = dbTrn
            dtSet = New DataSet("REC")
            sqlDa.Fill(dtSet, "REC")
            ' The command builder makes the insert, update and delete commands from this select,
            ' and Update relies on them.
            sqlCb = New MySqlCommandBuilder(sqlDa)
            dtTable = dtSet.Tables("REC")
            ' Puts the cursor on the first row.
            RecCnt = 0
            OpenRecordSet = dtTable.Rows.Count()
        Catch ex As Exception
            Clipboard.SetDataObject(sSql)
            Msg = ex.Message & vbCrLf
            Msg += "【SQL】" & vbCrLf
            Msg += sSql
            OpenRecordSet = -1
        End Try

    End Function
    Public Sub AddNew()
        dtTable.Rows.Add()
        ' Moves the cursor to the new row, so that later Fields assignments fill it in.
        RecCnt = dtTable.Rows.Count - 1
    End Sub
    ''' <summary>
    ''' Marks the row deleted, so that Update deletes it from the table; the cursor goes to the last
    ''' row.
    ''' </summary>
    Public Sub Delete(Optional ByVal RecNo As Integer = 0)
        dtTable.Rows(RecNo).Delete()
        RecCnt = dtTable.Rows.Count - 1
    End Sub
    Public Sub Update()
        ' Sends every pending row change made since the fill, using the commands built in
        ' OpenRecordSet.
        sqlDa.Update(dtSet, "REC")
    End Sub
    ''' <summary>
    ''' Runs a statement that returns no rows, in the same transaction. The timeout is in seconds.
    ''' The error is shown and then rethrown, so callers still see the failure.
    ''' </summary>
    Public Sub Execute(ByVal sSql As String, Optional ByVal iTimeout As Integer = 5)
        Try
            Dim dbCmd As New MySqlCommand(sSql, dbcn)
            dbCmd.Transaction = dbTrn
            dbCmd.CommandTimeout = iTimeout
            dbCmd.ExecuteNonQuery()
        Catch ex As Exception
            Msg = ex.Message
            MsgBox(Msg)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The cursor stops at Rows.Count, one past the last row, where EOF is true. For example, with
    ''' 3 rows it goes 0, 1, 2, 3 and then stays at 3.
    ''' </summary>
    Public Sub MoveNext()
        RecCnt = RecCnt + 1
        If RecCnt > dtTable.Rows.Count - 1 Then
            RecCnt = dtTable.Rows.Count
        End If
    End Sub
    Public Sub MoveFirst()
        RecCnt = 0
    End Sub
    Public Sub MoveLast()
        RecCnt = dtTable.Rows.Count - 1
    End Sub
    ''' <summary>
    ''' This is the default property, so rs("NAME") reads the field at the cursor after passing it
    ''' through ExchgNull.
    ''' </summary>
    Default Public ReadOnly Property ExValue(ByVal FieldName As String) As Object
        Get
            If IsNothing(dtTable.Rows(RecCnt)(FieldName)) Then
                Return ""
            End If
            Return ExchgNull(dtTable.Rows(RecCnt)(FieldName))
        End Get
    End Property

    Public Property Fields(ByVal FieldName As String) As Object
        Get
            If IsNothing(dtTable.Rows(RecCnt)(FieldName)) Then
                Return ""
            End If
            ' Turns DBNull into "", so callers get a string rather than DBNull.
            If IsDBNull(dtTable.Rows(RecCnt)(FieldName)) Then
                Return ""
            End If
            Return dtTable.Rows(RecCnt)(FieldName)
        End Get
        Set(ByVal value As Object)
            ' Assigning Nothing stores SQL NULL.
            If IsNothing(value) Then
                value = DBNull.Value
            End If
            dtTable.Rows(RecCnt)(FieldName) = value
        End Set
    End Property

    Public Property Fields(ByVal index As Integer) As Object
        Get
            ' Unlike the name-based getter, this returns DBNull as it is.
            Return dtTable.Rows(RecCnt)(index)
        End Get
        Set(ByVal value As Object)
            If IsNothing(value) Then
                value = DBNull.Value
            End If
            dtTable.Rows(RecCnt)(index) = value
        End Set
    End Property
    Public ReadOnly Property RecordCount() As Integer
        Get
            ' Returns -1 before any table is filled, which tells "not opened" apart from an empty
            ' result.
            If IsNothing(dtTable) Then
                Return -1
            Else
                Return dtTable.Rows.Count
            End If
        End Get
    End Property
    Public ReadOnly Property FieldCount() As Integer
        Get
            If IsNothing(dtTable) Then
                Return -1
            Else
                Return dtTable.Columns.Count
            End If
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            ' With an empty result, RecCnt 0 is more than -1, so EOF is true at once.
            Return Not RecCnt <= dtTable.Rows.Count - 1
        End Get
    End Property

    Public ReadOnly Property ErrMsg() As String
        Get
            Return Me.Msg
        End Get
    End Property

    ''' <summary>
    ''' References are copied here, so a transaction started on the ClsDbCon afterwards is not seen
    ''' by this instance.
    ''' </summary>
    Public Sub New(Optional ByRef con As ClsDbCon = Nothing)
        If IsNothing(con) Then
            dbcn = pdbCon.dbCn
            dbTrn = pdbCon.dbTrn
        Else
            dbcn = con.dbCn
            dbTrn = con.dbTrn
        End If
    End Sub

    ''' <summary>
    ''' Releases the adapter objects but leaves the connection open, because the ClsDbCon owns it.
    ''' </summary>
    Public Sub Close()

        If Not IsNothing(dtTable) Then
            dtTable.Dispose()

        End If
        If Not IsNothing(sqlCb) Then
            sqlCb.Dispose()
        End If
        If Not IsNothing(dtSet) Then
            dtSet.Dispose()
        End If
        If Not IsNothing(sqlDa) Then
            sqlDa.Dispose()
        End If
    End Sub
End Class

Imports MySql.Data.MySqlClient

''' <summary>
''' ClsRecordSet, the connection and transaction calls and the lookups of 002_BELLEDEX, on a table
''' t_items in updatasever that each test makes anew: (1, apple, NULL), (2, banana, yellow),
''' (3, cherry, NULL).
''' </summary>
Public Class DataAccessTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test rewrites the settings INI, connects
    ''' the shared pdbCon and rebuilds t_items with its three rows.
    ''' </summary>
    Public Sub New()
        WriteSettings()
        Assert.True(ConnectDB())
        For Each sql As String In {"drop table if exists t_items",
                                   "create table t_items (id int primary key, name varchar(20) not null, note varchar(20) null)",
                                   "insert into t_items values (1, 'apple', null), (2, 'banana', 'yellow'), (3, 'cherry', null)"}
            ' The setup uses a plain MySqlCommand on pdbCon.dbCn, so preparing the table does not
            ' go through ClsRecordSet, the class under test.
            Call New MySqlCommand(sql, pdbCon.dbCn).ExecuteNonQuery()
        Next
    End Sub

    <Fact>
    Public Sub RecordSetReadsAndWalksRows()
        Dim rs As New ClsRecordSet(Nothing)
        ' OpenRecordSet returns the number of rows read, here 3, and RecordCount keeps that
        ' number.
        Assert.Equal(3, rs.OpenRecordSet("select id, name, note from t_items order by id"))
        Assert.Equal(3, rs.RecordCount)
        Assert.Equal(3, rs.FieldCount)
        Assert.Equal("apple", rs("name"))
        ' NULL reads as "" through the default item and through Fields by name, but Fields by
        ' index gives DBNull.Value. The test pins down this difference.
        Assert.Equal("", rs("note"))
        Assert.Equal("", rs.Fields("note"))
        Assert.Equal(DBNull.Value, rs.Fields(2))
        rs.MoveNext()
        Assert.Equal("yellow", rs.Fields("note"))
        rs.MoveLast()
        Assert.Equal("cherry", rs.Fields(1))
        ' From the last row (cherry), a second MoveNext past the end must not throw; EOF stays
        ' True until MoveFirst returns to row 1.
        rs.MoveNext()
        rs.MoveNext()
        Assert.True(rs.EOF)
        rs.MoveFirst()
        Assert.False(rs.EOF)
        Assert.Equal(1, rs.Fields("id"))
        rs.Close()
    End Sub

    <Fact>
    Public Sub FailingSqlGivesMinusOneWithTheErrorAndTheSql()
        Dim rs As New ClsRecordSet(Nothing)
        ' A failing statement makes the count and RecordCount -1. ErrMsg holds the server's
        ' message, then 【SQL】, a line break and the statement.
        Assert.Equal(-1, rs.OpenRecordSet("select nothing from no_such_table"))
        Assert.Contains("no_such_table' doesn't exist", rs.ErrMsg)
        Assert.EndsWith("【SQL】" & vbCrLf & "select nothing from no_such_table", rs.ErrMsg)
        Assert.Equal(-1, rs.RecordCount)
        ' The lookup on a missing table swallows the error and gives "".
        Assert.Equal("", GetDbItemRetValue("no_such_table", "nothing"))
    End Sub

    <Fact>
    Public Sub RecordSetInsertsAndUpdatesRows()
        Dim rs As New ClsRecordSet(Nothing)
        ' An empty result (no id 10) still gives the columns that AddNew fills; the returned count
        ' is 0.
        Assert.Equal(0, rs.OpenRecordSet("select * from t_items where id = 10"))
        rs.AddNew()
        rs.Fields("id") = 10
        rs.Fields("name") = "date"
        ' Assigning Nothing stores NULL, which the "note is null" check confirms.
        rs.Fields("note") = Nothing
        rs.Update()
        Assert.True(GetDbChkRecExist("t_items", "id = 10 and name = 'date' and note is null"))
        ' After Update the record set stays on the new row, so this edit and the next Update
        ' change id 10 rather than insert again.
        rs.Fields(1) = "dates"
        rs.Update()
        Assert.Equal("dates", GetDbItemRetValue("t_items", "name", "id = 10"))
        rs.Execute("update t_items set note = 'brown' where id = 10")
        Assert.Equal("brown", GetDbItemRetValue("t_items", "note", "id = 10"))
        ' Delete only marks the reopened row; the row goes only on the Update that follows.
        rs.OpenRecordSet("select * from t_items where id = 10")
        rs.Delete()
        rs.Update()
        Assert.False(GetDbChkRecExist("t_items", "id = 10"))

        ' A failing statement is shown, then reaches the caller.
        Dim driver As New FormDriver
        ' Id 1 already exists, so the insert fails. Execute shows the error under the caption
        ' BELLEDEX through the driver's message box, then rethrows the same MySqlException.
        Dim ex As MySqlException = Assert.Throws(Of MySqlException)(Sub() driver.Run(Sub() rs.Execute("insert into t_items (id, name) values (1, 'again')")))
        Assert.Equal({"BELLEDEX: " & ex.Message}, driver.Messages)
    End Sub

    <Fact>
    Public Sub SecondConnectionRollsBackOrCommitsItsWrites()
        ' ClsDbCon is a second connection of its own, apart from the shared pdbCon.
        Dim con As New ClsDbCon
        Assert.True(ConnectDB(con))
        ' Rollback with no open transaction must do no harm.
        Rollback(con)
        ' The first pass rolls back and the second commits. GetDbChkRecExist takes no connection
        ' and so checks from outside con's transaction; rows 20 and 21 show there only after
        ' Commit.
        For Each keep As Boolean In {False, True}
            BeginTrans(con)
            Dim rs As New ClsRecordSet(con)
            rs.OpenRecordSet("select * from t_items where id = 20")
            rs.AddNew()
            rs.Fields("id") = 20
            rs.Fields("name") = "fig"
            rs.Update()
            ' Both the AddNew/Update path and Execute must write inside con's transaction, so both
            ' rows must follow Commit or Rollback.
            rs.Execute("insert into t_items (id, name) values (21, 'grape')")
            If keep Then Commit(con) Else Rollback(con)
            Assert.Equal(keep, GetDbChkRecExist("t_items", "id = 20"))
            Assert.Equal(keep, GetDbChkRecExist("t_items", "id = 21"))
        Next
        ' Closing the second connection must leave the shared one open.
        DisConnect(con)
        Assert.Equal(ConnectionState.Closed, con.dbCn.State)
        Assert.Equal(ConnectionState.Open, pdbCon.dbCn.State)
    End Sub

    <Fact>
    Public Sub LookupsFindRowsValuesAndMaximums()
        Assert.True(GetDbChkRecExist("t_items", "name = 'banana'"))
        Assert.False(GetDbChkRecExist("t_items", "name = 'kiwi'"))
        Assert.Equal("yellow", GetDbItemRetValue("t_items", "note", "id = 2"))
        Assert.Equal("", GetDbItemRetValue("t_items", "note", "id = 99"))
        Dim max As String = Nothing
        ' With no matching rows the call still returns True and sets max to "0". With no condition
        ' it gives "3" as text.
        Assert.True(GetDbItemMax("t_items", "id", max, "id > 99"))
        Assert.Equal("0", max)
        Assert.True(GetDbItemMax("t_items", "id", max))
        Assert.Equal("3", max)
        ' The maximum is taken on name among ids 1 and 2, and "banana" sorts after "apple". With
        ' no matching row the result is "".
        Assert.Equal("banana", GetDbItemMaxRetValue("t_items", "name", "id < 3"))
        Assert.Equal("", GetDbItemMaxRetValue("t_items", "name", "id > 99"))
    End Sub

    <Fact>
    Public Sub ClsSqlJoinsItsPartsInClauseOrder()
        Dim q As New ClsSQL
        ' Each part goes on its own tab-indented line under its keyword. Select and group-by items
        ' are joined with commas, but from and where lines are not, so a caller writes "left join"
        ' and "and" itself. Every line ends with vbCrLf.
        q.AddSelect("a.name")
        q.AddSelect("count(*) as n")
        q.AddFrom("t_items a")
        q.AddFrom("left join t_items b on b.id < a.id")
        q.AddWhere("a.id > 1")
        q.AddWhere("and a.name <> ''")
        q.AddGroup("a.id")
        q.AddGroup("a.name")
        q.AddOrder("a.id desc")
        Dim t As String = vbTab, n As String = vbCrLf
        Assert.Equal("select" & n & t & "a.name," & n & t & "count(*) as n" & n &
                     "from" & n & t & "t_items a" & n & t & "left join t_items b on b.id < a.id" & n &
                     "where" & n & t & "a.id > 1" & n & t & "and a.name <> ''" & n &
                     "group by" & n & t & "a.id," & n & t & "a.name" & n &
                     "order by" & n & t & "a.id desc" & n, q.GetSQL())
        Dim rs As New ClsRecordSet(Nothing)
        ' With a.id > 1, banana (id 2) joins one smaller id and cherry (id 3) joins two.
        ' Descending order puts cherry first with n = 2, and count(*) comes back as a Long, hence
        ' 2L.
        Assert.Equal(2, rs.OpenRecordSet(q.GetSQL()))
        Assert.Equal("cherry", rs("name"))
        Assert.Equal(2L, rs.Fields("n"))

        ' ClearSQL empties every part. GetSQLDel writes "delete" followed by only the from and
        ' where parts.
        q.ClearSQL()
        q.AddFrom("t_items")
        q.AddWhere("id = 3")
        Assert.Equal("delete" & n & "from" & n & t & "t_items" & n & "where" & n & t & "id = 3" & n, q.GetSQLDel())
        rs.Execute(q.GetSQLDel())
        Assert.False(GetDbChkRecExist("t_items", "id = 3"))
    End Sub
End Class

' Holds a MySQL connection and transaction that record sets share.
Imports MySql.Data.MySqlClient

Public Class ClsDbCon
    Public dbCn As MySqlConnection
    Public dbTrn As MySqlTransaction
    Public Sub New()
        dbCn = Nothing
        dbTrn = Nothing
    End Sub

End Class

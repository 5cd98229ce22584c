''' <summary>
''' Manages a shared MySQL connection wrapper, pdbCon, and the transaction on it. Each routine takes
''' an optional ClsDbCon and uses pdbCon when none is given; because the parameter is ByRef, a
''' caller's Nothing variable is left pointing at pdbCon. The required call order is ConnectDB
''' before BeginTrans, BeginTrans before Commit, and DisConnect at the end; Rollback does nothing
''' when no transaction was started. ExchgNull and ExchgZero replace DBNull in values read from the
''' database.
''' </summary>
Friend Module mdlDBAccess
    #Region "ＤＢコネクション変数"
    ''' <summary>
    ''' Created when the module is first used, so routines called without a con always have this
    ''' object to work on.
    ''' </summary>
    Friend pdbCon As ClsDbCon = New ClsDbCon                                    'ClsDBConクラスを宣言（実体化）
    #End Region

    #Region "ＤＢ接続"
    '-------------------------------------------------------------------------------
    '　機能：MySQLサーバー接続用の関数
    '　引数：I con    ClsDbCon
    '　戻値：Boolean      True：正常、False：パラメータエラー
    '-------------------------------------------------------------------------------
    Friend Function ConnectDB(Optional ByRef con As ClsDbCon = Nothing) As Boolean 'ConnectDatabase関数を宣言
        Dim dbParam As Object                                               'パラメータ文字列用変数を宣言
        ' The result starts as True so the early exit for an already open connection reports
        ' success.
        ConnectDB = True                                               'Trueをリターン

        ' Host, user and password each come from the ini when present and otherwise from the
        ' constants; the ini is read again on every call, even when the connection is already
        ' open.
        dbParam = String.Format("Server={0};User ID={1};Password={2};Initial Catalog={3};Convert Zero Datetime=true", _
                                    GetServerNM(strServerName), GetServerNM(strUserID, gsINIDBUserID), GetServerNM(strPassword, gsINIDBPassword), strDataBaseName)
        If IsNothing(con) Then con = pdbCon                             'Nothingの時はpdbConをセット
        ' An already open connection is reused as is; a closed or never-opened one is replaced by
        ' a new connection below.
        If Not IsNothing(con.dbCn) Then                                 'コネクション変数がNothingではない時
            If con.dbCn.State = ConnectionState.Open Then                'コネクション変数の状態がOpenの時
                Exit Function                                           '何もせずに終了
            End If
        End If
        Try
            con.dbCn = New MySql.Data.MySqlClient.MySqlConnection(dbParam)        'DBMSに接続
            Call con.dbCn.Open()
        Catch
            ConnectDB = False
            Exit Function
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：MySQLサーバー切断用の関数
    '　引数：I con    ClsDbCon
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Friend Sub DisConnect(Optional ByRef con As ClsDbCon = Nothing)
        If IsNothing(con) Then con = pdbCon                             'Nothingの時はpdbConをセット
        If Not IsNothing(con.dbCn) Then                                 'コネクション変数がNothingではない時
            ' dbCn keeps its reference after Close, so a later ConnectDB sees a state other than
            ' Open and builds a new connection.
            con.dbCn.Close()                                            '切断
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：トランザクション開始処理
    '　引数：I con    ClsDbCon
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Friend Sub BeginTrans(Optional ByRef con As ClsDbCon = Nothing)
        If IsNothing(con) Then con = pdbCon                              'Nothingの時はpdbConをセット
        ' This needs an open dbCn from ConnectDB; the transaction is stored in dbTrn for Commit
        ' and Rollback to use.
        con.dbTrn = con.dbCn.BeginTransaction          'トランザクションを開始
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：コミット
    '　引数：I con    ClsDbCon
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Friend Sub Commit(Optional ByRef con As ClsDbCon = Nothing)
        If IsNothing(con) Then con = pdbCon                              'Nothingの時はpdbConをセット
        ' This needs dbTrn from BeginTrans, and dbTrn is not cleared afterwards.
        con.dbTrn.Commit()                                         'コミット
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：ロールバック
    '　引数：I con    ClsDbCon
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Friend Sub Rollback(Optional ByRef con As ClsDbCon = Nothing)
        If IsNothing(con) Then con = pdbCon                              'Nothingの時はpdbConをセット
        ' With no transaction ever started, a rollback request is silently ignored.
        If IsNothing(con.dbTrn) Then                                    '未接続時
            Exit Sub                                                    '何もせずに終了
        End If
        con.dbTrn.Rollback()                                       'ロールバック
    End Sub

    #End Region

    #Region "ＤＢデータ編集関数"
    '-------------------------------------------------------------------------------
    '　機能：DBNullを空欄に変換
    '　引数：I lvValue  Object Nullがあるか検査する値
    '　戻値：Nullの代替文字列
    '-------------------------------------------------------------------------------
    Public Function ExchgNull(ByVal lvValue As Object) As String

        ' Only DBNull is replaced; any other value, number or date for example, is converted with
        ' CStr.
        If IsDBNull(lvValue) Then
            ExchgNull = ""
        Else
            ExchgNull = CStr(lvValue) 'DBNull以外の場合型変換
        End If

    End Function

    '-------------------------------------------------------------------------------
    '　機能：DBNullを0に変換
    '　引数：I lvValue  Object Nullがあるか検査する値
    '　戻値：Nullの代替値
    '-------------------------------------------------------------------------------
    Public Function ExchgZero(ByVal lvValue As Object) As Object

        If IsDBNull(lvValue) Then
            ExchgZero = 0
        Else
            ' A non-DBNull value is returned as is, keeping its type. For example, DBNull gives
            ' the Integer 0, while a Decimal 3.5 comes back as 3.5.
            ExchgZero = lvValue
        End If

    End Function

    #End Region
End Module

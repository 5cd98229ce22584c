''' <summary>
''' Reads and writes settings in ini files through the Win32 profile API and resolves server and
''' account values from the program's own ini, falling back to compiled defaults. It also converts
''' loosely typed values to text or numbers, starts and detects external processes, and runs small
''' SELECT queries through ClsRecordSet. GetServerNM reads the ini in the startup folder (AppPass
''' plus gsiniMYName, section gsINISectionFTP), so the database and FTP setup in other modules
''' depend on it. Each query helper joins SQL text with an optional WHERE clause, opens a
''' ClsRecordSet, checks EOF, and closes the recordset before returning.
''' </summary>
Public Module mdlCommon
    #Region "iniファイル操作"
    'iniファイル読込み用関数
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
        Alias "GetPrivateProfileStringA" _
        (ByVal lpApplicationName As String, _
         ByVal lpKeyName As String, _
         ByVal lpDefault As String, _
         ByVal lpReturnedString As String, _
         ByVal nSize As Integer, _
         ByVal lpFileName As String) _
         As Integer
    'iniファイル書込み用関数
    Private Declare Function WritePrivateProfileString Lib "kernel32" _
        Alias "WritePrivateProfileStringA" _
        (ByVal lpApplicationName As String, _
         ByVal lpKeyName As String, _
         ByVal lpString As String, _
         ByVal lpFileName As String) _
         As Integer
    'システム起動後の経過時間取得用関数
    Public Declare Function GetTickCount Lib "kernel32" () As Integer

    '-------------------------------------------------------------------------------
    '　機能：iniファイルを読込む関数関数
    '　引数：I lsIniName String　　ｉｎｉファイル名
    '　  I lsSection String　　セクション名
    '　  I lsKey     String　　キー
    '　戻値：String 　読込んだ値（無い場合は空欄）
    '-------------------------------------------------------------------------------
    Public Function GetIni(ByVal lsName As String, ByVal lsSection As String, ByVal lsKey As String) As String

        Dim retval As String

        ' The ANSI profile API writes into this preallocated buffer, so it must already hold 1024
        ' characters to match nSize; longer values are cut short.
        retval = Space(1024)
        ' The API returns the count of characters copied, and the default passed is "", so a
        ' missing file, a missing key and an empty value all give 0 and end up as "".
        If GetPrivateProfileString(lsSection, lsKey, "", retval, 1024, lsName) = 0 Then
            retval = ""
        Else
            ' The text is kept up to the first null character. For a stored value "abc", the
            ' buffer starts "abc" plus Chr(0), InStr finds position 4, and Left keeps 3
            ' characters.
            retval = Left(retval, InStr(retval, Chr(0), CompareMethod.Binary) - 1)
        End If
        Return retval
    End Function

    '-------------------------------------------------------------------------------
    '　機能：iniファイルを書込む関数
    '　引数：I lsIniName String　　ｉｎｉファイル名
    '　  I lsSection String　　セクション名
    '　  I lsKey     String　　キー
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Public Sub SetIni(ByVal lsName As String, ByVal lsSection As String, ByVal lsKey As String, ByVal lsValue As String)

        ' The API's return value is discarded, so the caller gets no sign of whether the write
        ' succeeded.
        Call WritePrivateProfileString(lsSection, lsKey, lsValue, lsName)
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：サーバー名（またはサーバーのアカウント）を本プログラムのINIファイルから読込む関数
    '　引数：I lsDefault String　　INIファイルに無い場合の値
    '　  I lsKey     String　　キー（既定はサーバー名）
    '　戻値：String 　サーバー名（またはアカウント）
    '-------------------------------------------------------------------------------
    Public Function GetServerNM(ByVal lsDefault As String, Optional ByVal lsKey As String = gsINIserverNM) As String
        ' AppPass already ends with a backslash, so this joins the startup folder directly to the
        ' ini file name; lsKey defaults to the server-name key.
        GetServerNM = GetIni(AppPass & gsiniMYName, gsINISectionFTP, lsKey)
        ' An empty result means the key is missing or blank, and the compiled default is used
        ' instead. For example, with no ServerID entry the FTP user falls back to FTPSvrID.
        If GetServerNM = "" Then GetServerNM = lsDefault
    End Function

    #End Region

    '-------------------------------------------------------------------------------
    '　機能：文字の変換
    '　引数：I lovalue　  Object
    '      I itype　   Integer 変数型
    '　戻値：Object 　変換後の値
    '-------------------------------------------------------------------------------
    Public Function ChgvalEx(ByVal lovalue As Object, ByVal litype As G_HENSUUTYPE) As Object
        ' lovalret starts as "" so the numeric branch can append kept characters to it; any litype
        ' other than the two handled cases returns this "".
        Dim lovalret As Object = ""
        Dim limChgCnt As Integer

        Select Case litype
            Case G_HENSUUTYPE.文字
                If IsNothing(lovalue) Or IsDBNull(lovalue) Then
                    lovalret = ""
                Else
                    lovalret = CStr(lovalue)
                End If
            Case G_HENSUUTYPE.数字
                If IsNothing(lovalue) Or IsDBNull(lovalue) Then
                    lovalret = 0
                Else
                    ' Only digits, "." and "-" are kept, in their original order. For "¥1,234.5円"
                    ' the kept text is "1234.5"; for "12-3" it is "12-3", which Val reads only up
                    ' to the minus sign, giving 12.
                    For limChgCnt = 1 To Len(lovalue)
                        If IsNumeric(Mid(lovalue, limChgCnt, 1)) Or Mid(lovalue, limChgCnt, 1) = "." Or Mid(lovalue, limChgCnt, 1) = "-" Then
                            lovalret = lovalret & Mid(lovalue, limChgCnt, 1)
                        End If
                    Next
                    ' Val returns a Double and gives 0 when no digits were kept, so text with no
                    ' numbers converts to 0.
                    lovalret = Val(lovalret)
                End If
        End Select

        Return lovalret

    End Function

    '-------------------------------------------------------------------------------
    '　機能：システム起動の関数
    '　引数：I pname　  String
    '      I ppath　   String
    '      I pparm　   String
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Public Sub StartProccess(ByVal pname As String, ByVal ppath As String, ByVal pparm As String)
        ' The caller supplies the executable name, its working directory and the command-line
        ' text.
        Dim pstartinfo As New ProcessStartInfo

        pstartinfo.FileName = pname         '"SampApp.exe"
        pstartinfo.WorkingDirectory = ppath '"C:\Proc\Samp\bin\Debug"
        pstartinfo.Arguments = pparm        '"Option"
        ' The "open" verb only affects a start that goes through the shell.
        pstartinfo.Verb = "open"

        Try
            Process.Start(pstartinfo)
        Catch ex As Exception
            ' A start failure is shown to the user and the full exception is logged; the Sub gives
            ' the caller no result to check.
            MessageBox.Show(ex.Message, "システム起動エラー")
            Log書込(ex.ToString)

        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：Processが起動されたチェック
    '　引数：I pname　  String
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Public Function chkProccess(ByVal PgNM As String) As Boolean
        Dim myProcess As Process()
        ' GetProcessesByName expects a name without an extension, so everything from the first "."
        ' is dropped. For example, "Sample.App.exe" becomes "Sample".
        If Not PgNM.IndexOf(".") = -1 Then '拡張子がある場合、それを削除する
            PgNM = PgNM.Remove(PgNM.IndexOf("."))
        End If

        '同じ名称のプロセス情報を取得する
        myProcess = Process.GetProcessesByName(PgNM)

        ' True when at least one local process has that name.
        If myProcess.Length <> 0 Then
            Return True
        End If
        Return False
    End Function


    '-------------------------------------------------------------------------------
    '　機能：Recordsetを利用して、DBのアイテムの値が存在するかをチェックする
    '　引数：I TabName　 String   　　テーブル名
    '　　　　I whereStr　 String     where条件式
    '　戻値：存在する場合、Trueが返され、存在しない場合、Falseが返される
    '-------------------------------------------------------------------------------
    Public Function GetDbChkRecExist(ByVal lsTableName As String, Optional ByVal lsWhereCondition As String = "") As Boolean
        Dim sSql As String = ""                                             '取得するSQL文
        Dim rs As ClsRecordSet = New ClsRecordSet()     'ClsRecordSetクラスのインスタンスを作成
        ' False remains the result unless the query returns a row.
        GetDbChkRecExist = False

        sSql = "Select *" & vbCrLf
        sSql = sSql & "From" & vbCrLf
        sSql = sSql & "   " & lsTableName & vbCrLf
        ' lsWhereCondition is inserted verbatim after the WHERE keyword. For example, "ID = 5"
        ' produces the lines "Where" and "   ID = 5".
        If lsWhereCondition <> "" Then sSql = sSql & "Where" & vbCrLf & "   " & lsWhereCondition & vbCrLf

        ' This is the only helper here that passes False as OpenRecordSet's second argument; the
        ' others use its default.
        Call rs.OpenRecordSet(sSql, False)                              'SQL文の指定による取得
        ' Any returned row counts as existing; the column values are not read.
        If Not rs.EOF Then
            '対象データが存在する場合
            GetDbChkRecExist = True
        End If
        Call rs.Close()                                                 'Close
        rs = Nothing

    End Function

    '-------------------------------------------------------------------------------
    '　機能：DBのアイテムの値を取得する
    '　引数：I TabName　 String   　　テーブル名
    '　　　　I ItemName  String   　　アイテム名
    '　　　　I whereStr　 String     where条件式
    '　戻値：存在する場合、値が返され、存在しない場合、空欄が返される
    '-------------------------------------------------------------------------------
    Public Function GetDbItemRetValue(ByVal lsTableName As String, ByVal lsItemName As String, Optional ByVal lsWhereCondition As String = "") As String
        Dim sSql As String = ""                                             '取得するSQL文
        Dim rs As ClsRecordSet = New ClsRecordSet()     'ClsRecordSetクラスのインスタンスを作成
        GetDbItemRetValue = ""
        ' Any exception raised while building, opening or reading the query is caught below, so
        ' the result falls back to "".
        Try
            sSql = "Select" & vbCrLf                                        'SQL文を作成
            sSql = sSql & "   " & lsItemName & vbCrLf
            sSql = sSql & "From" & vbCrLf
            sSql = sSql & "   " & lsTableName & vbCrLf
            If lsWhereCondition <> "" Then sSql = sSql & "Where" & vbCrLf & "   " & lsWhereCondition & vbCrLf
            ' Only the first row's value is used when several rows match.
            Call rs.OpenRecordSet(sSql)                                     'SQL文の指定による取得
            Debug.WriteLine(sSql)
            ' If the column holds DBNull, CStr raises an exception, and the catch below turns that
            ' into "".
            If Not rs.EOF Then
                '対象データが存在する場合
                GetDbItemRetValue = CStr(rs(lsItemName))
            End If
        Catch ex As Exception
            ' Callers cannot distinguish a query error from a missing row or a NULL value, because
            ' all three return "".
            GetDbItemRetValue = ""
        Finally
            ' The recordset is closed on both success and failure paths.
            rs.Close()
            rs = Nothing
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：DBのアイテムの最大値を取得する
    '　引数：I TabName　 String   　　テーブル名
    '　　　　I ItemName  String   　　アイテム名
    '　　I   O lsStr     String       取得する値
    '　　　　I whereStr　 String     where条件式
    '　戻値：存在する場合、True：存在しない場合、False
    '-------------------------------------------------------------------------------
    Public Function GetDbItemMax(ByVal lsTableName As String, ByVal lsItemName As String, ByRef lsStr As String, Optional ByVal lsWhereCondition As String = "") As Boolean
        Dim sSql As String = ""                                             '取得するSQL文
        Dim rs As ClsRecordSet = New ClsRecordSet()     'ClsRecordSetクラスのインスタンスを作成
        ' The ByRef output is reset first, so it never keeps a value from the caller.
        GetDbItemMax = False
        lsStr = ""

        sSql = "Select * " & vbCrLf                                         'SQL文を作成
        sSql = sSql & "From" & vbCrLf
        sSql = sSql & "   " & lsTableName & vbCrLf
        If lsWhereCondition <> "" Then sSql = sSql & "Where" & vbCrLf & "   " & lsWhereCondition & vbCrLf
        Call rs.OpenRecordSet(sSql)                                     'SQL文の指定による取得
        ' When no rows match, the result is "0" with True rather than a failure, so an empty table
        ' reads as a maximum of zero.
        If rs.EOF Then
            '対象データが存在しない場合
            lsStr = "0"
            GetDbItemMax = True
            Call rs.Close()
            rs = Nothing
            Exit Function
        End If


        ' The same recordset object is closed and reopened for the aggregate query.
        Call rs.Close()
        sSql = "Select" & vbCrLf                                        'SQL文を作成
        ' The backticks are MySQL identifier quoting, and the value is read back by this alias.
        sSql = sSql & "   Max(" & lsItemName & ") as `MaxValue`" & vbCrLf
        sSql = sSql & "From" & vbCrLf
        sSql = sSql & "   " & lsTableName & vbCrLf
        If lsWhereCondition <> "" Then sSql = sSql & "Where" & vbCrLf & "   " & lsWhereCondition & vbCrLf
        Call rs.OpenRecordSet(sSql)                                     'SQL文の指定による取得
        ' An aggregate query returns exactly one row, so after the existence check above this
        ' branch runs whenever the query succeeds.
        If Not rs.EOF Then
            '対象データが存在する場合
            lsStr = CStr(rs("MaxValue"))
            GetDbItemMax = True
        End If
        Call rs.Close()                                                 'Close
        rs = Nothing
    End Function

    '-------------------------------------------------------------------------------
    '　機能：DBのアイテムの最大値を取得する
    '　引数：I TabName　 String   　　テーブル名
    '　　　　I ItemName  String   　　アイテム名
    '　　　　I whereStr　 String     where条件式
    '　戻値：存在する場合、値が返され、存在しない場合、空欄が返される
    '-------------------------------------------------------------------------------
    Public Function GetDbItemMaxRetValue(ByVal lsTableName As String, ByVal lsItemName As String, Optional ByVal lsWhereCondition As String = "") As String
        Dim sSql As String = ""                                             '取得するSQL文
        Dim rs As ClsRecordSet = New ClsRecordSet()     'ClsRecordSetクラスのインスタンスを作成
        GetDbItemMaxRetValue = ""

        ' Unlike GetDbItemMax, there is no existence check first, so this goes straight to the
        ' aggregate with the same optional WHERE text.
        sSql = "Select" & vbCrLf                                        'SQL文を作成
        sSql = sSql & "   Max(" & lsItemName & ") as `MaxValue`" & vbCrLf
        sSql = sSql & "From" & vbCrLf
        sSql = sSql & "   " & lsTableName & vbCrLf
        If lsWhereCondition <> "" Then sSql = sSql & "Where" & vbCrLf & "   " & lsWhereCondition & vbCrLf
        Call rs.OpenRecordSet(sSql)                                     'SQL文の指定による取得
        If Not rs.EOF Then
            '対象データが存在する場合
            GetDbItemMaxRetValue = CStr(rs("MaxValue"))
        End If
        Call rs.Close()                                                 'Close
        rs = Nothing
    End Function

End Module

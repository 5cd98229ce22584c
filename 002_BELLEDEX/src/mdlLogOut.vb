''' <summary>
''' Appends timestamped error text to a log file in a per-day folder under the executable's folder,
''' creating folders as needed. AppPass, the startup folder with a trailing backslash, is also the
''' base other modules use to find the ini. Other modules call Log書込 from their catch blocks.
''' </summary>
Public Module mdlLogOut
    ''' <summary>
    ''' Shared across calls but rebuilt from scratch on each Log書込 call.
    ''' </summary>
    Private isOutFolderPath As String = ""
    Public AppPass As String = Application.StartupPath & "\"
    '-------------------------------------------------------------------------------
    '　機能：エラーログをクリエイトする関数
    '　引数：I lsLogMsg　　String　エラー内容
    '　戻値：無し
    '-------------------------------------------------------------------------------
    Public Sub Log書込(ByVal lsLogMsg As String)
        Dim liFileNo As Integer
        Dim lsFileName As String

        '------
        isOutFolderPath = mdlLogOut.AppPass & "\ErrLog"

        ' One folder per day, named with a two-digit year, then month and day.
        isOutFolderPath = isOutFolderPath & "\" & Format(Now, "yyMMdd")


        lsFileName = "ErrLog.log"

        ' FreeFile returns a file number not currently open for the VB file functions below.
        liFileNo = FreeFile()
        Call chkFileDirectory(isOutFolderPath)
        ' The log is appended to when it exists and created otherwise; LockReadWrite blocks other
        ' opens of the file while this line is written.
        If chkFileExists(isOutFolderPath & "\" & lsFileName) Then
            Call FileOpen(liFileNo, isOutFolderPath & "\" & lsFileName, OpenMode.Append, OpenAccess.Write, OpenShare.LockReadWrite)
        Else
            Call FileOpen(liFileNo, isOutFolderPath & "\" & lsFileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)
        End If
        ' Each entry is one line: the time as HH:mm:ss, two spaces, a colon, two spaces, then the
        ' message.
        Call PrintLine(liFileNo, Format(Now, "HH:mm:ss") & "  :  " & lsLogMsg)
        Call FileClose(liFileNo)
    End Sub

    ''' <summary>
    ''' CreateDirectory also creates any missing parent folders, so ErrLog and the day folder are
    ''' made in a single call.
    ''' </summary>
    Public Sub chkFileDirectory(ByVal strPath As String)
        'フォルダの存在チェック
        If System.IO.Directory.Exists(strPath) = False Then
            'ログ出力フォルダ作成
            System.IO.Directory.CreateDirectory(strPath)
        End If
    End Sub

    '関数名 : チェックファイル存在
    '機能 : チェックファイル存在
    '返り値 : True=存在、False=該当なし
    '引数 :  ByVal strFile As String   ファイルフルパス
    Public Function chkFileExists(ByVal strFile As String) As Boolean
        chkFileExists = True
        If System.IO.File.Exists(strFile) = False Then
            chkFileExists = False
        End If
    End Function

End Module

Imports System.IO
Imports System.Net
Imports System.Text

Public Module mdlFTP
    #Region "FTPFunc"
    ''' <summary>
    ''' The credential is built once, when the module is first used, from the ini keys ServerID and
    ''' ServerPW with the constants as fallback; later ini edits are not picked up.
    ''' </summary>
    Private ftpCredential As New NetworkCredential(GetServerNM(FTPSvrID, gsINIServerID), GetServerNM(FTPSvrPW, gsINIServerPW))
    ''' <summary>
    ''' Returns one entry per listing line, taken as the text after the line's last space, with "
    ''' &lt;DIR&gt;" added when the line starts with "d". For example, "drwxr-xr-x 2 owner group
    ''' 4096 ... logs" gives "logs &lt;DIR&gt;", and a name that contains spaces keeps only its last
    ''' word.
    ''' </summary>
    Public Function Getftpリスト(ByVal FTPurl As String) As String()
        ' --- FTP一覧取得用リクエスト作成 ---
        Dim Request = CType(System.Net.WebRequest.Create(FTPurl), FtpWebRequest)

        ' --- FTPアカウント情報付与 ---
        If ftpCredential IsNot Nothing Then
            Request.Credentials = ftpCredential
        End If

        ' --- FTPコマンドの指定(ディレクトリ詳細一覧) ---
        Request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
        ' The control connection is closed after this request instead of being reused.
        Request.KeepAlive = False
        Request.UsePassive = True

        Dim ary As New List(Of String)
        Dim s As String
        ' Listing text is decoded with code page 932, so names appear correctly only if the server
        ' sends that encoding.
        Dim ecode As Encoding = Encoding.GetEncoding(932)

        Try
            ' --- FTP処理開始 ---
            Using response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
                Using sr As StreamReader = New StreamReader(response.GetResponseStream, ecode)
                    Do 'FTP ディレクトリ情報(文字列)取得
                        s = sr.ReadLine   '1行読み込み
                        ' ReadLine returns Nothing at the end of the stream, which ends the loop
                        ' without adding an entry.
                        If s IsNot Nothing Then
                            If s.StartsWith("d") Then
                                ary.Add(s.Substring(s.LastIndexOf(" ") + 1) & " <DIR>")
                            Else
                                ary.Add(s.Substring(s.LastIndexOf(" ") + 1))
                            End If
                        End If
                    Loop Until s Is Nothing
                End Using
                ' Writes the final FTP status to the console.
                Console.WriteLine("{0}: {1}", response.StatusCode, response.StatusDescription)
            End Using
        Catch ex As Exception
            ' On failure the error is logged and the entries read so far are returned, so an empty
            ' array can mean an empty directory or an error.
            Log書込(ex.ToString)
        End Try

        Return ary.ToArray
    End Function

    '指定されたファイルをダウンロードする.
    Public Function DownFtpFile(ByVal FTPurl As String, ByVal downFile As String) As Boolean
        ' Any failure, whether creating the request, logging in, transferring, or creating the
        ' local file, is logged and reported as False.
        Try
            ' --- FTPダウンロード用リクエスト作成 ---
            Dim Request = CType(System.Net.WebRequest.Create(FTPurl), FtpWebRequest)

            ' --- FTPアカウント情報付与 ---
            If ftpCredential IsNot Nothing Then
                Request.Credentials = ftpCredential
            End If

            ' --- FTPコマンドの指定(ダウンロード) ---
            Request.Method = WebRequestMethods.Ftp.DownloadFile

            Request.KeepAlive = False     '接続中のFTPサーバーに対する他のリクエストは不許可
            Request.UseBinary = True      'バイナリモード転送
            Request.UsePassive = True     'パッシブモードの設定

            ' --- FTP処理開始 ---
            Using response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
                ' FileMode.Create overwrites an existing local file, and a transfer that fails
                ' partway leaves a partial file behind.
                Using ftpStream As Stream = response.GetResponseStream,
                               realFileStream As FileStream = New FileStream(downFile, FileMode.Create, FileAccess.Write)
                    ' The file is copied in 1024-byte chunks, and only the bytes actually read are
                    ' written. For example, a 2,348-byte file is written as 1024, 1024 and then
                    ' 300 bytes.
                    Dim buffer(1023) As Byte
                    Do
                        Dim size = ftpStream.Read(buffer, 0, buffer.Length)
                        If size = 0 Then Exit Do
                        realFileStream.Write(buffer, 0, size)
                    Loop
                End Using
            End Using
        Catch ex As Exception
            Log書込(ex.ToString)
            Return False
        End Try
        Return True
    End Function

    #End Region
End Module

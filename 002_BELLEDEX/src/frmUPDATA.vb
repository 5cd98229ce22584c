''' <summary>
''' Checks whether a target program, named in this application's INI file and described by a row in
''' updata_header, is older than the newest version recorded in updata_body, and if so copies its
''' files from an FTP folder into the program's install folder before launching it. The field
''' initializers resolve the program name, path, INI name, installed version and FTP URL when the
''' form is created, so they are ready before Load runs. Load fills the labels, the FTP listing and
''' the history grid, and closes the form and starts the program at once when it is already current.
''' The start button repeats that comparison, then runs GetUPDate, which downloads the root listing
''' plus one level of subfolders and then records the new version in the target INI. The list box
''' also works as a small FTP browser with one level of back navigation.
''' </summary>
Public Class frmUPDATA

    '標準Pass
    Public AppPass As String = Application.StartupPath + "\"

    '元URL
    Dim 元URL As String

    ''' <summary>
    ''' Field initializers run in declaration order, so the lines below can use this project name as
    ''' their lookup key.
    ''' </summary>
    Public TargetPG名 As String = GetIni(AppPass + gsiniMYName, "TargetPG", "project")
    Public TargetPGパス As String = GetDbItemRetValue("updata_header", "pg_path", "project = '" + EscapeSql(TargetPG名) + "'")
    Public TargetPG名INI As String = GetDbItemRetValue("updata_header", "pg_ini", "project = '" + EscapeSql(TargetPG名) + "'")
    ''' <summary>
    ''' Installed version is read from the target program's own INI under System Info/Version, the
    ''' same key GetUPDate writes after a full download.
    ''' </summary>
    Public 旧VER As String = GetIni(TargetPGパス + "\" + TargetPG名INI, "System Info", "Version")
    ''' <summary>
    ''' Base FTP folder for the project: the server name followed by the address column of the
    ''' header row.
    ''' </summary>
    Public 接続URL As String = "ftp://" + GetServerNM(FTPSvrNM) + "/" + GetDbItemRetValue("updata_header", "address", "project = '" + EscapeSql(TargetPG名) + "'")

    Private Sub frmUPDATA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblPG名.Text = ""
        lbl最新VER.Text = ""
        lbl現VER.Text = ""
        lblMsg.Text = ""

        'Recordset定義
        Dim rs As ClsRecordSet
        Dim strSQL As String = ""
        Dim osql As String

        'Recordset生成
        rs = New ClsRecordSet()

        'dbよりアサインを抜き出す
        strSQL = "Select * " + vbCrLf
        strSQL += " From updata_header " + vbCrLf
        strSQL += " Where project ='" & EscapeSql(TargetPG名) & "'" & vbCrLf


        rs.OpenRecordSet(strSQL, False)

        ' The label takes pg_name from the current row of the header query.
        lblPG名.Text = rs("pg_name")

        rs.Close()


        '最新版の取得
        osql = String.Empty
        ' GetDbItemMax passes the highest version back through osql; when it returns False the
        ' newest-version label stays empty.
        Dim ret As Boolean = GetDbItemMax("updata_body", "version", osql, "project = '" + EscapeSql(TargetPG名) + "'")
        If ret = True Then
            lbl最新VER.Text = osql
        End If

        lbl現VER.Text = 旧VER

        lst一覧.Items.Clear()
        lst一覧.Items.AddRange(Getftpリスト(接続URL))
        lblアドレス.Text = 接続URL

        GcMultiRow1.Rows.Clear()
        GetData()

        ' Both versions go through ChgvalEx and are compared as numbers, not as strings; when the
        ' installed version is equal or newer, the form closes and the target starts with the
        ' argument "0".
        If ChgvalEx(lbl現VER.Text, G_HENSUUTYPE.数字) >= ChgvalEx(lbl最新VER.Text, G_HENSUUTYPE.数字) Then
            Me.Close()
            StartProccess(TargetPG名, TargetPGパス, "0")
        End If

    End Sub

    Private Sub cmdスタート_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdスタート.Click, _
                                                                                                     cmd_IMGstart.Click

        Dim Ret As Boolean

        ' Updating is refused while the target process is running, so its files are not replaced
        ' while in use.
        Ret = chkProccess(TargetPG名)

        If Ret = True Then
            MsgBox(lblPG名.Text + " が起動しています。" + vbCrLf + "終了後に再度実行して下さい。", MsgBoxStyle.Critical, G_MSG_警告)
            Exit Sub
        End If

        ' Same comparison as in Load, made again here because the form can stay open after Load.
        If ChgvalEx(lbl現VER.Text, G_HENSUUTYPE.数字) >= ChgvalEx(lbl最新VER.Text, G_HENSUUTYPE.数字) Then
            StartProccess(TargetPG名, TargetPGパス, "0")
            Me.Dispose()
            Exit Sub
        Else
            MsgBox("最新のアップデートが公開されています。" + vbCrLf + "アップデートを実行後、" + lblPG名.Text + " を起動します。")
            ' Repaints the form after the message box closes, before the download blocks the UI
            ' thread.
            Me.Refresh()
        End If

        ' On success the target is launched and the form disposed; on failure the form stays open
        ' so the user can try again.
        Ret = GetUPDate()

        If Ret = True Then
            StartProccess(TargetPG名, TargetPGパス, "0")
            Me.Dispose()
        Else
            MsgBox("アップデートに失敗しました。", MsgBoxStyle.Critical, G_MSG_警告)
            Exit Sub
        End If


        Exit Sub

    End Sub

    ''' <summary>
    ''' Three buttons share this handler, and each one disposes the form.
    ''' </summary>
    Private Sub cmd終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd終了.Click, _
                                                                                                   cmd閉じる.Click, _
                                                                                                   cmd_IMGend.Click

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The image button swaps in images held by other controls: pressed on MouseDown, highlighted
    ''' on hover, normal on leave and on release.
    ''' </summary>
    Private Sub cmd_IMGstart_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmd_IMGstart.MouseDown
        cmd_IMGstart.Image = cmd_MDstart.Image
    End Sub

    Private Sub cmd_IMGstart_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_IMGstart.MouseHover
        cmd_IMGstart.Image = cmd_MOstart.Image
    End Sub

    Private Sub cmd_IMGstart_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_IMGstart.MouseLeave
        cmd_IMGstart.Image = cmd_NMstart.Image
    End Sub

    Private Sub cmd_IMGstart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmd_IMGstart.MouseUp
        cmd_IMGstart.Image = cmd_NMstart.Image
    End Sub

    Private Sub cmd_IMGend_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmd_IMGend.MouseDown
        cmd_IMGend.Image = cmd_MDend.Image
    End Sub

    Private Sub cmd_IMGend_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_IMGend.MouseHover
        cmd_IMGend.Image = cmd_MOend.Image
    End Sub

    Private Sub cmd_IMGend_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_IMGend.MouseLeave
        cmd_IMGend.Image = cmd_NMend.Image
    End Sub

    Private Sub cmd_IMGend_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmd_IMGend.MouseUp
        cmd_IMGend.Image = cmd_NMend.Image
    End Sub


    Private Sub lst一覧_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst一覧.DoubleClick

        Dim sLstText As String
        Dim sNewURL As String

        sLstText = lst一覧.Text

        ' Listing entries that contain "<DIR>" are folders; the name is the text before the last
        ' space, so "bin <DIR>" gives "bin".
        If sLstText.LastIndexOf("<DIR>") <> -1 Then
            ' The new URL is built from the base URL, not from the address shown, so browsing goes
            ' only one level below the update folder.
            sNewURL = 接続URL + "/" + sLstText.Remove(sLstText.LastIndexOf(" "))
            lst一覧.Items.Clear()
            lst一覧.Items.AddRange(Getftpリスト(sNewURL))
            元URL = lblアドレス.Text
            lblアドレス.Text = sNewURL
        Else
            If MsgBox(sLstText + " をダウンロードします。", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            ' The file is saved under its own name in a fixed local folder, and the completion
            ' message appears only when DownFtpFile reports success.
            If Not DownFtpFile(lblアドレス.Text + "/" + sLstText, "C:\Documents and Settings\user\デスクトップ\" + sLstText) Then
                Exit Sub
            Else
                MsgBox("完了しました。")
            End If
        End If

    End Sub

    Private Sub cmdリターン_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdリターン.Click

        ' Goes back to the address saved by the last folder double-click; if none has been saved,
        ' nothing happens.
        If 元URL <> "" Then
            lblアドレス.Text = 元URL
            lst一覧.Items.Clear()
            lst一覧.Items.AddRange(Getftpリスト(元URL))
        End If

    End Sub

    Private Function GetUPDate() As Boolean

        Dim lstItem As List(Of String) = New List(Of String)
        Dim sItem As String
        Dim sFolder As String
        Dim sStr As String

        Dim iCount As Integer = 0

        lblMsg.Text = ""

        Try

            ''一覧がサブフォルダを表示しているとき、アップデートフォルダの一覧に戻す
            If lblアドレス.Text <> 接続URL Then
                lst一覧.Items.Clear()
                lst一覧.Items.AddRange(Getftpリスト(接続URL))
                lblアドレス.Text = 接続URL
            End If

            Prbar.Minimum = 0
            ' The maximum is the file count plus one for the folder-creation step. With 3 root
            ' files and one folder of 2 files, the maximum is 6, the value is set to 1 here, and
            ' it reaches 6 after the last download.
            Prbar.Maximum = GetFileCount() + 1
            Prbar.Value = 0

            If Not System.IO.Directory.Exists(TargetPGパス) Then
                System.IO.Directory.CreateDirectory(TargetPGパス)
            End If

            iCount = 1
            Prbar.Value = iCount

            For Each sStr In lst一覧.Items

                ''ディレクトリでない場合
                If sStr.LastIndexOf("<DIR>") = -1 Then

                    lblMsg.Text = sStr + "をダウンロードしています....."
                    Me.Refresh()

                    ' A failed download returns False at once. Files already copied stay replaced,
                    ' and the INI version is not changed.
                    If Not DownFtpFile(接続URL + "/" + sStr, TargetPGパス + "\" + sStr) Then Return False

                    iCount = iCount + 1
                    Prbar.Value = iCount


                Else

                    ' Each folder entry is recreated under the target path, then its FTP listing
                    ' is fetched and every item in it is downloaded into that subfolder.
                    sFolder = sStr.Remove(sStr.LastIndexOf(" "))
                    Dim sNewURL As String = 接続URL + "/" + sFolder
                    ''フォルダが無いとき作成

                    If Not System.IO.Directory.Exists(TargetPGパス + "\" + sFolder) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(TargetPGパス, sFolder))
                    End If

                    lstItem.Clear()
                    lstItem.AddRange(Getftpリスト(sNewURL))

                    For Each sItem In lstItem
                        lblMsg.Text = sItem + "をダウンロードしています....."
                        Me.Refresh()
                        If Not DownFtpFile(sNewURL + "/" + sItem, TargetPGパス + "\" + sFolder + "\" + sItem) Then Return False
                        iCount = iCount + 1
                        Prbar.Value = iCount
                    Next
                End If

                Me.Refresh()

            Next

            lblMsg.Text = "最新版のダウンロードが完了しました。"
            ' The version is written only after every download has succeeded, so an interrupted
            ' run still compares as outdated on the next start.
            SetIni(TargetPGパス + "\" + TargetPG名INI, "System Info", "Version", lbl最新VER.Text)

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "例外発生")
            Log書込(ex.ToString)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Counts the root files plus the items in each first-level folder, for the progress bar
    ''' maximum. Each folder's FTP listing is fetched here and fetched again in GetUPDate, and
    ''' missing local folders are created here as well.
    ''' </summary>
    Private Function GetFileCount() As Long
        '*************************************************
        'FileCount抜出し
        '
        'return：抜出したデータ数
        '*************************************************

        Dim lstItem As List(Of String) = New List(Of String)    'ディレクトリ検索結果用リスト
        Dim sItem As String                                     'lstItemアイテム
        Dim sStr As String                                      '一覧ListItem
        Dim sFolder As String                                   'ディレクトリ名
        Dim lCount As Long = 0                                'カウント

        If Not System.IO.Directory.Exists(TargetPGパス) Then
            System.IO.Directory.CreateDirectory(TargetPGパス)
        End If

        For Each sStr In lst一覧.Items

            ''ディレクトリでない場合
            If sStr.LastIndexOf("<DIR>") = -1 Then

                lCount = lCount + 1

            Else

                sFolder = sStr.Remove(sStr.LastIndexOf(" "))
                Dim sNewURL As String = 接続URL + "/" + sFolder

                ''フォルダが無いとき作成

                If Not System.IO.Directory.Exists(TargetPGパス + "\" + sFolder) Then
                    System.IO.Directory.CreateDirectory(System.IO.Path.Combine(TargetPGパス, sFolder))
                End If

                lstItem.Clear()
                lstItem.AddRange(Getftpリスト(sNewURL))

                For Each sItem In lstItem
                    lCount = lCount + 1
                Next
            End If

        Next

        Return lCount
    End Function


    ''' <summary>
    ''' Fills the grid with the project's update history, newest version first, one row per
    ''' updata_body record.
    ''' </summary>
    Private Sub GetData()
        '*************************************************
        'データ抜出し 
        '*************************************************
        Me.Cursor = Cursors.WaitCursor
        GcMultiRow1.Rows.Clear()

        Dim rs As ClsRecordSet
        Dim strSQL As String = ""
        Dim DataCnt As Integer = 0
        Dim RecCnt As Integer
        Dim TextDefault_Height As Integer

        rs = New ClsRecordSet()

        TextDefault_Height = 0

        'dbより抜き出し
        strSQL = "Select * " + vbCrLf
        strSQL += " From updata_body " + vbCrLf
        strSQL += " Where project ='" & EscapeSql(TargetPG名) & "'" & vbCrLf
        strSQL += " Order By version DESC"

        rs.OpenRecordSet(strSQL, False)

        RecCnt = rs.RecordCount

        ' With no records, the cursor is restored and the grid stays empty.
        If RecCnt > 0 Then
        Else
            Me.Cursor = Cursors.Default
            Exit Sub

        End If

        While Not rs.EOF

            'データのカウントUP
            DataCnt = DataCnt + 1

            'レコード追加
            Me.GcMultiRow1.Rows.Add()

            ' Computes the row height from the update text before the text is placed in the new
            ' row.
            Call AutoHightCell(rs("updtext"), TextDefault_Height)
            ' DataCnt - 1 is the index of the row just added, because DataCnt is increased before
            ' each Rows.Add.
            Me.GcMultiRow1.Item(DataCnt - 1, "mrLblバージョン").Value = rs("version")
            Me.GcMultiRow1.Item(DataCnt - 1, "mrLbl更新日").Value = FormatDateTime(CDate(rs("upddate")), DateFormat.GeneralDate)

            With Me.GcMultiRow1.Item(DataCnt - 1, "mrLbl更新内容")
                .Value = rs("updtext")
                .VerticalResize(TextDefault_Height)
            End With

            rs.MoveNext()

        End While

        rs.Close()

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Estimates the text height and passes it back through the ByRef parameter: one line for each
    ''' whole 54 Shift_JIS bytes, plus one for each line feed, times 13. For example, 120 bytes with
    ''' two line feeds give Int(120/54)=2 plus 2, so 4 lines and a height of 52.
    ''' </summary>
    Private Function AutoHightCell _
                    (ByVal str更新内容 As String, _
                                ByRef intLbl更新内容高 As Integer) As Boolean

        Dim AddHight As Integer = 0
        Dim S_Cnt As Integer
        Dim lenbyte As Integer = LenB(str更新内容)


        AddHight = Int(lenbyte / 54)

        S_Cnt = 0

        Do
            ' Each search starts just past the previous line feed, and the loop ends when IndexOf
            ' returns -1.
            S_Cnt = str更新内容.IndexOf(ControlChars.Lf, S_Cnt)
            If S_Cnt >= 0 Then
                S_Cnt = S_Cnt + 1
                AddHight = AddHight + 1
            End If

        Loop Until S_Cnt < 0

        '行数を求め、文字サイズに適合させる
        intLbl更新内容高 = AddHight * 13

    End Function

    ''' <summary>
    ''' Counts bytes in Shift_JIS, where ASCII characters take one byte and full-width Japanese
    ''' characters take two, so wide text gets more height.
    ''' </summary>
    Private Function LenB(ByVal st_Value As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(st_Value)
    End Function

    ''' <summary>
    ''' Doubles backslashes and single quotes for use inside single-quoted SQL literals, so O'Neil
    ''' becomes O''Neil; Nothing is returned as it is.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal st_Value As String) As String
        If st_Value Is Nothing Then
            Return st_Value
        End If
        Return st_Value.Replace("\", "\\").Replace("'", "''")
    End Function
End Class

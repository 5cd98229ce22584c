''' <summary>
''' Program entry point. It connects to the database and, on success, shows frmUPDATA modally; on
''' failure it shows an error, closes the connection, and starts the program named in the ini with
''' the argument "0".
''' </summary>
Friend Module mdlMain

    ''' <summary>
    ''' STAThread is required for the Windows Forms dialogs and message boxes shown here.
    ''' </summary>
    <STAThread()> Public Sub Main() ' フォームを表示

        Application.EnableVisualStyles()

        Dim frm As frmUPDATA

        Dim sProject, ppath As String

        'DB接続確認
        If Not ConnectDB() Then
            '接続エラー
            MsgBox("DB接続 エラー" & vbCrLf &
                    "システム管理者に連絡してください。", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, G_MSG_警告)

            ' This closes the connection object that a failed ConnectDB may have left unopened.
            DisConnect(Nothing)

            ' The executable name comes from section "TargetPG", key "project", while the working
            ' directory comes from gsINISectPG; a missing entry gives "", and the resulting start
            ' error is handled inside StartProccess.
            sProject = GetIni(AppPass & gsiniMYName, "TargetPG", "project")
            ppath = GetIni(AppPass & gsiniMYName, gsINISectPG, gsINIPGPASS)
            ' The fixed argument "0" is passed to the started program.
            StartProccess(sProject, ppath, "0")
        Else
            frm = New frmUPDATA()   ' フォームを取得
            With frm
                ' Main returns when the dialog closes, which ends the program.
                .ShowDialog()       ' モーダル表示
            End With

        End If

    End Sub
End Module

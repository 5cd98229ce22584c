''' <summary>
''' The updater's jobs, started through mdlMain.Main against MariaDB and the FTP stand-in.
''' </summary>
Public Class UpdaterTests
    Implements IDisposable

    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>
    ''' Kills any target the test started, so the next test's "nothing running" check holds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StopTarget()
    End Sub

    ''' <summary>
    ''' Sorted, so the checks do not depend on the order of the FTP listing.
    ''' </summary>
    Private Shared Function Items(ByVal f As frmUPDATA) As String()
        Return f.lst一覧.Items.Cast(Of String).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub StartWithDatabaseShowsTargetVersionsHistoryAndFtpFolder()
        Dim heights As New List(Of Integer)
        Dim versions As New List(Of String)
        Dim texts As String() = Nothing
        ' The step runs on the driver's timer while Main's window is open. A failing Assert there
        ' is caught and stored in driver.Errors, not thrown, so the results are collected here and
        ' checked after the run.
        Dim driver As FormDriver = RunUpdater(
            Sub(f)
                Assert.Equal(PgName, f.lblPG名.Text)
                Assert.Equal("1.100", f.lbl現VER.Text)
                Assert.Equal("1.200", f.lbl最新VER.Text)
                ' The history grid has one row per version, newest first, and the update-text cell
                ' of each row grows by its number of lines.
                For i As Integer = 0 To f.GcMultiRow1.Rows.Count - 1
                    versions.Add(CStr(f.GcMultiRow1(i, "mrLblバージョン").Value))
                    heights.Add(f.GcMultiRow1(i, "mrLbl更新内容").Size.Height)
                Next
                texts = Items(f)
                Assert.Equal("ftp://127.0.0.1/UPDTARGET", f.lblアドレス.Text)
                ' Clicking the end image closes the window, so Main returns and Run ends.
                FormDriver.Raise(f.cmd_IMGend, "OnClick")
            End Sub)
        ' This check turns assertions that failed inside the step into a failed test.
        Assert.Empty(driver.Errors)
        Assert.Equal({"1.200", "1.100", "1.000"}, versions)
        ' 100 Shift_JIS bytes and 2 line feeds: 3 lines of 13 more than the template's 16.
        Assert.Equal({16 + 39, 16 + 26, 16}, heights)
        Assert.Equal({"Data <DIR>", "print.cfg", "readme.txt"}, texts)
        Assert.Empty(driver.Messages)
    End Sub

    <Fact>
    Public Sub StartWithoutDatabaseSaysSoAndStartsTheTarget()
        ' No server there, then a server that refuses the account that the settings give.
        For Each settings As (server As String, account As String) In {("127.0.0.2", ""), ("127.0.0.1", "DBPassword=wrong" & vbCrLf)}
            Prepare(server:=settings.server, extra:=settings.account)
            ' The shared connection may still be open from earlier tests. Dropping it makes Main
            ' connect under the new settings, where the connection fails.
            DisConnect(Nothing)
            Dim driver As FormDriver = RunUpdater()
            Assert.Empty(driver.Errors)
            ' The failure shows one error box and no window (Shown stays Nothing), and the target
            ' is still started, here with the argument "0".
            Assert.Equal({"システムエラー: DB接続 エラー" & vbCrLf & "システム管理者に連絡してください。"}, driver.Messages)
            Assert.Null(driver.Shown)
            Assert.Equal("0", Starts(Target))
        Next
    End Sub

    <Fact>
    Public Sub StartButtonDownloadsTheUpdateWritesTheVersionAndStartsTheTarget()
        ' Also when the list shows a subfolder: the whole update folder is downloaded all the same.
        For Each intoFolder As Boolean In {False, True}
            Prepare()
            Dim f As frmUPDATA = Nothing
            Dim driver As FormDriver = RunUpdater(
                Sub(form)
                    f = form
                    If intoFolder Then
                        ' Opening the Data subfolder changes the list, but the start button must
                        ' still fetch the whole update folder from its root.
                        f.lst一覧.SelectedItem = "Data <DIR>"
                        FormDriver.Raise(f.lst一覧, "OnDoubleClick", EventArgs.Empty)
                    End If
                    FormDriver.Raise(f.cmd_IMGstart, "OnClick")
                End Sub)
            Assert.Empty(driver.Errors)
            Assert.Equal({"BELLEDEX: 最新のアップデートが公開されています。" & vbCrLf & "アップデートを実行後、" & PgName & " を起動します。"}, driver.Messages)
            ' Each file must match its FTP copy, with Data's files kept in a Data subfolder rather
            ' than put in the target's root.
            For Each file As String In {"readme.txt", "print.cfg", Path.Combine("Data", "customer.csv"), Path.Combine("Data", "tax.csv")}
                Assert.Equal(IO.File.ReadAllText(Path.Combine(FtpFolder, file)), IO.File.ReadAllText(Path.Combine(Target, file)))
            Next
            Assert.False(IO.File.Exists(Path.Combine(Target, "customer.csv")))
            ' The progress bar ends full.
            Assert.Equal(5, f.Prbar.Maximum)
            Assert.Equal(f.Prbar.Maximum, f.Prbar.Value)
            Assert.Equal("最新版のダウンロードが完了しました。", f.lblMsg.Text)
            ' The latest version is written to the target's INI, and the target is started.
            Assert.Equal("1.200", InstalledVersion())
            Assert.Equal("0", Starts(Target))
            Assert.True(f.IsDisposed)
        Next
    End Sub

    <Fact>
    Public Sub FailedDownloadSaysSoAndKeepsTheWindow()
        ' A file where the update's folder belongs, then a folder where one of its files belongs.
        For Each blocker As String In {"Data", "print.cfg"}
            Prepare()
            ' A file named Data stops the Data folder from being made, and a folder named
            ' print.cfg stops that file from being written. Either one makes the download fail.
            If blocker = "Data" Then File.WriteAllText(Path.Combine(Target, blocker), "") Else Directory.CreateDirectory(Path.Combine(Target, blocker))
            Dim stayed As Boolean
            Dim driver As New FormDriver
            RunUpdater(
                Sub(f)
                    f.cmdスタート.PerformClick()
                    ' Visibility is read right after the failed start; the window must stay open
                    ' so the user can close it with the end button.
                    stayed = f.Visible
                    f.cmd終了.PerformClick()
                End Sub, driver)
            Assert.Empty(driver.Errors)
            Assert.True(stayed)
            ' Only the Data blocker gives an IOException report as the second message; both cases
            ' end with the failure box.
            Assert.Equal(blocker = "Data", driver.Messages(1).StartsWith("例外発生: System.IO.IOException"))
            Assert.Equal("システムエラー: アップデートに失敗しました。", driver.Messages.Last())
            Assert.Equal("1.100", InstalledVersion())
            ' The version stays at 1.100, and Starts waits its full three seconds and finds no
            ' start log.
            Assert.Equal("", Starts(Target))
        Next
    End Sub

    <Fact>
    Public Sub UpToDateTargetIsStartedAtOnce()
        ' The installed version already equals the newest, so Main starts the target with no
        ' window and no message.
        Prepare(installed:="1.200")
        Dim driver As FormDriver = RunUpdater()
        Assert.Empty(driver.Errors)
        Assert.Empty(driver.Messages)
        Assert.Null(driver.Shown)
        Assert.Equal("0", Starts(Target))

        ' The start button does the same when the versions shown are equal.
        Prepare()
        driver = RunUpdater(
            Sub(f)
                ' Making the two version labels equal shows that the start button compares the
                ' versions on screen. Nothing is downloaded and the window closes.
                f.lbl現VER.Text = f.lbl最新VER.Text
                f.cmdスタート.PerformClick()
                Assert.True(f.IsDisposed)
            End Sub)
        Assert.Empty(driver.Errors)
        Assert.Empty(driver.Messages)
        Assert.Equal("0", Starts(Target))
        Assert.False(File.Exists(Path.Combine(Target, "readme.txt")))
    End Sub

    <Fact>
    Public Sub RunningTargetIsNotUpdated()
        ' A running target must block the update: the start image shows an error and the window
        ' stays open.
        Process.Start(New ProcessStartInfo(Path.Combine(Target, "UPDTARGET"), "running") With {.WorkingDirectory = Target, .UseShellExecute = False})
        Dim driver As FormDriver = RunUpdater(
            Sub(f)
                FormDriver.Raise(f.cmd_IMGstart, "OnClick")
                Assert.False(f.IsDisposed)
                FormDriver.Raise(f.cmd_IMGend, "OnClick")
            End Sub)
        Assert.Empty(driver.Errors)
        Assert.Equal({"システムエラー: " & PgName & " が起動しています。" & vbCrLf & "終了後に再度実行して下さい。"}, driver.Messages)
        Assert.False(File.Exists(Path.Combine(Target, "readme.txt")))
        Assert.Equal("1.100", InstalledVersion())
        ' The log holds only the "running" start, so the updater started no second copy.
        Assert.Equal("running", Starts(Target))
    End Sub

    <Fact>
    Public Sub FtpBrowserOpensFoldersGoesBackAndDownloadsFilesToTheDesktop()
        ' The driver is made beforehand so the step can change its Answer while the program runs.
        Dim driver As New FormDriver
        RunUpdater(
            Sub(f)
                f.lst一覧.SelectedItem = "Data <DIR>"
                FormDriver.Raise(f.lst一覧, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal("ftp://127.0.0.1/UPDTARGET/Data", f.lblアドレス.Text)
                Assert.Equal({"customer.csv", "tax.csv"}, Items(f))

                f.cmdリターン.PerformClick()
                Assert.Equal("ftp://127.0.0.1/UPDTARGET", f.lblアドレス.Text)
                Assert.Equal({"Data <DIR>", "print.cfg", "readme.txt"}, Items(f))

                ' Cancel on print.cfg's confirmation skips that download. OK on readme.txt saves
                ' it to the desktop, and a completion box follows.
                driver.Answer = DialogResult.Cancel
                f.lst一覧.SelectedItem = "print.cfg"
                FormDriver.Raise(f.lst一覧, "OnDoubleClick", EventArgs.Empty)
                driver.Answer = DialogResult.OK
                f.lst一覧.SelectedItem = "readme.txt"
                FormDriver.Raise(f.lst一覧, "OnDoubleClick", EventArgs.Empty)
                f.cmd終了.PerformClick()
            End Sub, driver)
        Assert.Empty(driver.Errors)
        Assert.Equal({"BELLEDEX: print.cfg をダウンロードします。", "BELLEDEX: readme.txt をダウンロードします。", "BELLEDEX: 完了しました。"}, driver.Messages)
        ' Only readme.txt reached the desktop, with the same content as on the FTP server.
        Assert.Equal({"readme.txt"}, Directory.GetFiles(Desktop).Select(Function(p) Path.GetFileName(p)))
        Assert.Equal(File.ReadAllText(Path.Combine(FtpFolder, "readme.txt")), File.ReadAllText(Path.Combine(Desktop, "readme.txt")))
    End Sub

    <Fact>
    Public Sub EachCloseButtonEndsTheProgram()
        ' Each of the three buttons must close and dispose the window. None of them may start the
        ' target, which the check after the loop confirms.
        For Each closeButton In New Func(Of frmUPDATA, Control)() {Function(f) f.cmd終了, Function(f) f.cmd閉じる, Function(f) f.cmd_IMGend}
            Dim form As frmUPDATA = Nothing
            Dim driver As FormDriver = RunUpdater(
                Sub(f)
                    form = f
                    FormDriver.Raise(closeButton(f), "OnClick")
                End Sub)
            Assert.Empty(driver.Errors)
            Assert.True(form.IsDisposed)
        Next
        Assert.Equal("", Starts(Target))
    End Sub

    <Fact>
    Public Sub ImageButtonsShowTheirMouseImages()
        Dim driver As FormDriver = RunUpdater(
            Sub(f)
                ' Each tuple holds an image button, then its mouse-down, mouse-over and normal
                ' images. Down shows the second, up goes back to the normal one, hover shows the
                ' over image, and leave restores the normal one.
                For Each b In {(f.cmd_IMGstart, f.cmd_MDstart, f.cmd_MOstart, f.cmd_NMstart), (f.cmd_IMGend, f.cmd_MDend, f.cmd_MOend, f.cmd_NMend)}
                    FormDriver.Raise(b.Item1, "OnMouseDown")
                    Assert.Same(b.Item2.Image, b.Item1.Image)
                    FormDriver.Raise(b.Item1, "OnMouseUp")
                    Assert.Same(b.Item4.Image, b.Item1.Image)
                    FormDriver.Raise(b.Item1, "OnMouseHover", EventArgs.Empty)
                    Assert.Same(b.Item3.Image, b.Item1.Image)
                    FormDriver.Raise(b.Item1, "OnMouseLeave", EventArgs.Empty)
                    Assert.Same(b.Item4.Image, b.Item1.Image)
                Next
                f.cmd終了.PerformClick()
            End Sub)
        Assert.Empty(driver.Errors)
    End Sub

    <Fact>
    Public Sub FtpFailureIsLoggedAndLeavesTheListEmpty()
        Assert.True(ConnectDB())
        Prepare(server:="127.0.0.2")
        Dim count As Integer = -1
        Dim driver As FormDriver = RunUpdater(
            Sub(f)
                count = f.lst一覧.Items.Count
                f.cmd終了.PerformClick()
            End Sub)
        Assert.Empty(driver.Errors)
        Assert.Equal(0, count)
        ' The failed listing leaves the list empty and writes a WebException to the day's error
        ' log in the usual timed format.
        Assert.Matches("^\d\d:\d\d:\d\d  :  System.Net.WebException", File.ReadAllText(ErrLog))
    End Sub
End Class

''' <summary>
''' The updater's surroundings for one run: its INI beside the exe (for the test host that is
''' Application.StartupPath), the target's folder "target" (pg_path) below the working directory
''' with the stand-in program and its INI, that folder on PATH, the desktop folder that a file
''' download goes to, and no target program running. The database rows and the FTP folder are the
''' sample ones that stubs/services.sh serves.
''' </summary>
Module UpdaterRun
    Public ReadOnly Work As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Target As String = Path.Combine(Work, "target")
    Public ReadOnly Desktop As String = Path.Combine(Work, "C:", "Documents and Settings", "user", "デスクトップ")
    Public ReadOnly FtpFolder As String = Path.GetFullPath(Path.Combine(Work, "..", "..", "..", "..", "stubs", "ftp", "UPDTARGET"))
    Public ReadOnly ErrLog As String = Path.Combine(Application.StartupPath, "ErrLog", Now.ToString("yyMMdd"), "ErrLog.log")
    Public Const PgName As String = "サンプル販売管理システム"

    Public Sub Prepare(Optional ByVal installed As String = "1.100", Optional ByVal server As String = "127.0.0.1", Optional ByVal extra As String = "")
        StopTarget()
        Environment.CurrentDirectory = Work
        WriteSettings(server, extra)
        If Directory.Exists(Target) Then Directory.Delete(Target, True)
        If Directory.Exists(Desktop) Then Directory.Delete(Desktop, True)
        Directory.CreateDirectory(Target)
        Directory.CreateDirectory(Desktop)
        File.Copy(Path.Combine(Work, "stub-target", "UPDTARGET"), Path.Combine(Target, "UPDTARGET"))
        File.WriteAllText(Path.Combine(Target, "UPDTARGET.ini"), "[System Info]" & vbCrLf & "Version=" & installed & vbCrLf)
        File.Delete(Path.Combine(Work, "started.log"))
        File.Delete(ErrLog)
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(Target) Then
            Environment.SetEnvironmentVariable("PATH", Target & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
    End Sub

    Public Sub WriteSettings(Optional ByVal server As String = "127.0.0.1", Optional ByVal extra As String = "")
        File.WriteAllText(Path.Combine(Application.StartupPath, "NewUpDataPG.ini"),
                          "[TargetPG]" & vbCrLf & "project=UPDTARGET" & vbCrLf & "[TargetPGNM]" & vbCrLf & "PGPASS=target" & vbCrLf &
                          "[DataFTPServer]" & vbCrLf & "ServerNM=" & server & vbCrLf & extra)
    End Sub

    ''' <summary>
    ''' The arguments the target program was started with in folder dir, one a start ("" when none).
    ''' </summary>
    Public Function Starts(ByVal dir As String) As String
        Dim log As String = Path.Combine(dir, "started.log")
        For i As Integer = 1 To 30
            If File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return If(File.Exists(log), File.ReadAllText(log).Trim(), "")
    End Function

    Public Function InstalledVersion() As String
        Return GetIni(Path.Combine(Target, "UPDTARGET.ini"), "System Info", "Version")
    End Function

    Public Sub StopTarget()
        For Each p As Process In Process.GetProcessesByName("UPDTARGET")
            p.Kill()
            p.WaitForExit()
        Next
    End Sub

    ''' <summary>
    ''' Starts the updater as its users do (mdlMain.Main) and hands the window to stepOnForm.
    ''' </summary>
    Public Function RunUpdater(Optional ByVal stepOnForm As Action(Of frmUPDATA) = Nothing, Optional ByVal driver As FormDriver = Nothing) As FormDriver
        driver = If(driver, New FormDriver)
        driver.Run(AddressOf mdlMain.Main, If(stepOnForm Is Nothing, Nothing, Sub(f) stepOnForm(CType(f, frmUPDATA))))
        Return driver
    End Function
End Module

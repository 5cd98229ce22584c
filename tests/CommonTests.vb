''' <summary>
''' mdlCommon's conversion and INI calls and mdlLogOut's error log.
''' </summary>
Public Class CommonTests
    <Fact>
    Public Sub ChgvalExTakesTheNumberOutOfText()
        ' With 数字 the number is taken out of the surrounding text, so "Ver 1.25" gives 1.25 and
        ' "-3.5円" keeps its sign. Nothing and DBNull both give 0 as a number or "" as text, and a
        ' number asked for as text comes back as its digits.
        Assert.Equal(1.25, ChgvalEx("Ver 1.25", G_HENSUUTYPE.数字))
        Assert.Equal(-3.5, ChgvalEx("-3.5円", G_HENSUUTYPE.数字))
        Assert.Equal(0, ChgvalEx(Nothing, G_HENSUUTYPE.数字))
        Assert.Equal(0, ChgvalEx(DBNull.Value, G_HENSUUTYPE.数字))
        Assert.Equal("", ChgvalEx(Nothing, G_HENSUUTYPE.文字))
        Assert.Equal("", ChgvalEx(DBNull.Value, G_HENSUUTYPE.文字))
        Assert.Equal("12", ChgvalEx(12, G_HENSUUTYPE.文字))
    End Sub

    <Fact>
    Public Sub IniValuesAreWrittenReadAndReplaced()
        Dim ini As String = Work & "\settings-test.ini"
        ' Removing the file left by an earlier run makes the first GetIni read a missing file,
        ' which must give "".
        File.Delete(Path.Combine(Work, "settings-test.ini"))
        Assert.Equal("", GetIni(ini, "System Info", "Version"))
        SetIni(ini, "System Info", "Version", "1.100")
        ' The same key in a second section shows that sections are kept apart. Rewriting "System
        ' Info" later must replace its value and leave "Other" as 9.
        SetIni(ini, "Other", "Version", "9")
        Assert.Equal("1.100", GetIni(ini, "System Info", "Version"))
        Assert.Equal("", GetIni(ini, "System Info", "Name"))
        SetIni(ini, "System Info", "Version", "1.200")
        Assert.Equal("1.200", GetIni(ini, "System Info", "Version"))
        Assert.Equal("9", GetIni(ini, "Other", "Version"))
    End Sub

    <Fact>
    Public Sub ErrorLogGetsATimedLineAppended()
        ' Deleting the day's log first means the two calls give exactly two lines, each a time,
        ' two spaces, a colon, two spaces and the text.
        File.Delete(ErrLog)
        Log書込("first")
        Log書込("second")
        Dim lines As String() = File.ReadAllLines(ErrLog)
        Assert.Equal(2, lines.Length)
        Assert.Matches("^\d\d:\d\d:\d\d  :  first$", lines(0))
        Assert.Matches("^\d\d:\d\d:\d\d  :  second$", lines(1))
    End Sub
End Class

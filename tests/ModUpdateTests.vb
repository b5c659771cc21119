Imports System.IO

''' <summary>
''' Each test makes its own folders with fnTempFolder, so the copy tests never share files; only the
''' connection-string test writes the shared settings.
''' </summary>
Public Class ModUpdateTests

    <Fact>
    Public Sub CopyDirectory_CopiesByFileVersion()
        ' Three cases are set up: newer.dll is newer in the source, older.dll is newer in the
        ' target, and missing.dll exists only in the source.
        Dim source As String = fnTempFolder(), target As String = fnTempFolder()
        File.Copy(Newer, Path.Combine(source, "newer.dll"))
        File.Copy(Older, Path.Combine(target, "newer.dll"))
        File.Copy(Older, Path.Combine(source, "older.dll"))
        File.Copy(Newer, Path.Combine(target, "older.dll"))
        File.Copy(Older, Path.Combine(source, "missing.dll"))

        Assert.True(fnCopyDirectory(source, target))

        Assert.Equal("2.0.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(target, "newer.dll")).FileVersion)
        Assert.Equal("2.0.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(target, "older.dll")).FileVersion)
        Assert.Equal("1.0.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(target, "missing.dll")).FileVersion)
    End Sub

    <Fact>
    Public Sub CopyDirectory_ComparesWriteTimesOfFilesWithoutVersion()
        ' Text files carry no file version, so the test sets write times instead: the source
        ' newer.txt is a day later than its target copy, and the target older.txt is a day later
        ' than its source copy.
        Dim source As String = fnTempFolder(), target As String = fnTempFolder()
        File.WriteAllText(Path.Combine(source, "newer.txt"), "server")
        File.WriteAllText(Path.Combine(target, "newer.txt"), "computer")
        File.SetLastWriteTime(Path.Combine(target, "newer.txt"), Now.AddDays(-1))
        File.WriteAllText(Path.Combine(source, "older.txt"), "server")
        File.SetLastWriteTime(Path.Combine(source, "older.txt"), Now.AddDays(-1))
        File.WriteAllText(Path.Combine(target, "older.txt"), "computer")

        Assert.True(fnCopyDirectory(source, target))

        Assert.Equal("server", File.ReadAllText(Path.Combine(target, "newer.txt")))
        Assert.Equal("computer", File.ReadAllText(Path.Combine(target, "older.txt")))
    End Sub

    <Fact>
    Public Sub CopyDirectory_ReportsAFolderItCannotRead()
        Dim result As Boolean = True
        ' The source is a subfolder that was never created, so reading it fails; fnMessages closes
        ' the message box this opens and returns its text.
        Dim texts As List(Of String) = fnMessages(Sub() result = fnCopyDirectory(Path.Combine(fnTempFolder(), "none"), fnTempFolder()))

        Assert.False(result)
        Assert.StartsWith("You do not have access permission to this directory.", Assert.Single(texts))
    End Sub

    <Fact>
    Public Sub ConnectionString_FollowsSqlAuthentication()
        SaveSetting(RegSection, "Locations", "SQLserver", "db1")
        SaveSetting(RegSection, "Locations", "DbaseName", "Docs")
        SaveSetting(RegSection, "Titlebar", "UID", "user")
        SaveSetting(RegSection, "Titlebar", "PWD", "secret")
        SaveSetting(RegSection, "Titlebar", "SqlAuthentication", "0")
        ' The expected strings differ in spacing as well as in content, so the comparison is exact
        ' and only SqlAuthentication changes between the two asserts.
        Assert.Equal("Server = db1; Database = Docs; Integrated Security = True; Connect Timeout=30", fnConnectionString("SQL"))

        SaveSetting(RegSection, "Titlebar", "SqlAuthentication", "1")
        Assert.Equal("Server =db1; Database=Docs; UID=user; PWD=secret;", fnConnectionString("SQL"))
    End Sub
End Class

Imports System.IO
Imports System.Windows.Forms

Public Class UpdateWindowTests
    ''' <summary>
    ''' The empty entry makes Path.Combine return the base folder itself, so the loops also place
    ''' file.txt directly in the update folder and in appPath.
    ''' </summary>
    Private ReadOnly Folders() As String = {"Connectors", "Help", "OCR", ""}
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets fresh Lib1 and
    ''' App folders.
    ''' </summary>
    Private ReadOnly Lib1 As String = fnTempFolder()
    ''' <summary>
    ''' The window is expected to show this folder under lib1, and to create its subfolders when it
    ''' opens.
    ''' </summary>
    Private ReadOnly Update As String = Path.Combine(Lib1, "$Update")
    Private ReadOnly App As String = fnTempFolder()

    ''' <summary>
    ''' Puts the main program file of the given version into the server folder and appPath, and a
    ''' file of the side that has the newer one into each folder that the updates copy.
    ''' </summary>
    Private Sub subInstall(ByVal serverExe As String, ByVal appExe As String)
        For Each folder As String In Folders
            Directory.CreateDirectory(Path.Combine(Update, folder))
            Directory.CreateDirectory(Path.Combine(App, folder))
        Next
        File.Copy(serverExe, Path.Combine(Update, "DocPoint 14.exe"), True)
        File.Copy(appExe, Path.Combine(App, "DocPoint 14.exe"), True)
        For Each folder As String In Folders
            ' file.txt goes only to the side holding the newer program, and its text is the folder
            ' name, so after an update subUpdate can check that each folder was copied.
            File.WriteAllText(Path.Combine(If(serverExe = Newer, Update, App), folder, "file.txt"), folder)
        Next
    End Sub

    ''' <summary>
    ''' The settings and the database are written before the window is made, and showing it must
    ''' open no message box.
    ''' </summary>
    Private Function fnOpen(ByVal database As String) As frUpdate
        subSettings(database, Lib1, App)
        fnOpen = New frUpdate
        Assert.Empty(fnMessages(AddressOf fnOpen.Show))
    End Function

    <Fact>
    Public Sub Open_ShowsServerAndPaths_AndMakesTheUpdateFolder()
        Using form As frUpdate = fnOpen("OpenDocs")
            Assert.Equal("Server = 127.0.0.1," & Port & "; Database = OpenDocs", form.lblConnectionString.Text)
            Assert.Equal(Update, form.lblLib1Path.Text)
            Assert.Equal(App, form.lblAppPath.Text)
            Assert.True(Directory.Exists(Path.Combine(Update, "Connectors")))
            Assert.True(Directory.Exists(Path.Combine(Update, "Help")))
            Assert.True(Directory.Exists(Path.Combine(Update, "OCR")))
        End Using
    End Sub

    <Fact>
    Public Sub Open_GivesStatusAndButtonByVersion()
        ' Each case gives the server program, the computer program, the expected status, and
        ' whether the computer and server buttons are enabled; with Newer on the server and Older
        ' here, only the computer button is enabled.
        Dim cases = {({Older, Older, "Update is not required", False, False}),
                     ({Newer, Older, "Computer Update is required", True, False}),
                     ({Older, Newer, "Server Update is required", False, True})}
        For Each c In cases
            subInstall(c(0), c(1))
            ' The case index gives each case its own database name, such as Versions1, so each one
            ' creates its own SQLite file.
            Using form As frUpdate = fnOpen("Versions" & Array.IndexOf(cases, c))
                Assert.Equal(Path.Combine(Update, "DocPoint 14.exe"), form.lblLib1Path.Text)
                Assert.Equal(Path.Combine(App, "DocPoint 14.exe"), form.lblAppPath.Text)
                Assert.Equal(c(2), form.lblStatus.Text)
                Assert.Equal(c(3), form.btUpdateThisComputer.Enabled)
                Assert.Equal(c(4), form.btUpdateServer.Enabled)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Clicks the enabled update button and checks that the target now holds the newer files.
    ''' </summary>
    Private Sub subUpdate(ByVal database As String, ByVal button As Func(Of frUpdate, Button), ByVal message As String, ByVal target As String)
        Using form As frUpdate = fnOpen(database)
            ' Exactly one message box is expected after the click, and it must carry the given
            ' text.
            Assert.Equal({message}, fnMessages(AddressOf button(form).PerformClick))

            Assert.Equal("2.0.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(target, "DocPoint 14.exe")).FileVersion)
            For Each folder As String In Folders
                Assert.Equal(folder, File.ReadAllText(Path.Combine(target, folder, "file.txt")))
            Next
            Assert.Equal("Update is not required", form.lblStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateThisComputer_CopiesTheNewerFilesFromTheServer()
        subInstall(Newer, Older)
        subUpdate("ComputerDocs", Function(form) form.btUpdateThisComputer, "DocPoint was successfuly updated", App)
    End Sub

    <Fact>
    Public Sub UpdateTheServer_CopiesTheNewerFilesFromThisComputer()
        subInstall(Older, Newer)
        subUpdate("ServerDocs", Function(form) form.btUpdateServer, "Server was successfuly updated", Update)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheWindow()
        ' The form is not wrapped in Using, because clicking Close is expected to dispose it.
        Dim form As frUpdate = fnOpen("CloseDocs")
        form.btClose.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Open_ReportsAServerItCannotReachOrADatabaseThatIsNotThere()
        subSettings("MissingDocs", Lib1, App)
        For Each server As String In {"127.0.0.1," & fnFreePort(), "127.0.0.1," & Port}
            SaveSetting(RegSection, "Locations", "SQLserver", server)
            SaveSetting(RegSection, "Locations", "DbaseName", "NoDocs")
            Using form As New frUpdate
                Dim texts As List(Of String) = fnMessages(AddressOf form.Show)

                Assert.Equal("SERVER NOT FOUND  (Server = " & server & "; Database = NoDocs)", form.lblConnectionString.Text)
                ' Only the last message is checked, since other boxes may open first.
                Assert.Equal("SERVER NOT FOUND", texts.Last())
                Assert.Equal("NA", form.lblLib1Path.Text)
            End Using
        Next
    End Sub
End Class

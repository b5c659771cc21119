Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite

' The window's tests share the settings and one stand-in server, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Harness
    ' Known file versions: this test assembly is 2.0.0.0, the program 1.0.0.0.
    Public ReadOnly Newer As String = GetType(Harness).Assembly.Location
    Public ReadOnly Older As String = GetType(frUpdate).Assembly.Location
    Public ReadOnly DataFolder As String = fnTempFolder()
    Public ReadOnly Port As Integer = fnStartServer()

    Public Function fnTempFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "UpdateDocPoint.Tests", Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Function fnFreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        fnFreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Function fnStartServer() As Integer
        Dim port As Integer = fnFreePort()
        Dim server As New Threading.Thread(Sub() SqlServer.Main({port.ToString(), DataFolder}))
        server.IsBackground = True
        server.Start()
        Return port
    End Function

    ''' <summary>
    ''' Runs the action, closing each message box that it opens, and gives back their texts.
    ''' </summary>
    Public Function fnMessages(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim closed As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If box.GetType().Name = "MessageBoxForm" AndAlso closed.Add(box) Then
                                               texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                               box.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' Stores the settings that the window reads, for SQL sign-in to the stand-in, and makes the
    ''' database with the schema and the lib1 row.
    ''' </summary>
    Public Sub subSettings(ByVal database As String, ByVal libPath As String, ByVal appPath As String)
        SaveSetting(RegSection, "Locations", "SQLserver", "127.0.0.1," & Port)
        SaveSetting(RegSection, "Locations", "DbaseName", database)
        SaveSetting(RegSection, "Locations", "appPath", appPath)
        SaveSetting(RegSection, "Titlebar", "SqlAuthentication", "1")
        SaveSetting(RegSection, "Titlebar", "UID", "sa")
        SaveSetting(RegSection, "Titlebar", "PWD", "secret")
        Using db As New SqliteConnection("Data Source=" & Path.Combine(DataFolder, database & ".db"))
            db.Open()
            Dim schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DocLib.sql"))
            Using cmd As New SqliteCommand(schema & "INSERT INTO DocLib (LibCode, DocumentPath) VALUES ('lib1', @path);", db)
                cmd.Parameters.AddWithValue("@path", libPath)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module

' Stand-in for Microsoft SQL Server, so that the update tool can run and be tested on a machine with
' none. It is not SQL Server: it listens on 127.0.0.1 and speaks the part of TDS that Mono's SqlClient
' uses (PRELOGIN, LOGIN7 and SQL batches), and hands each batch to SQLite through Mono.Data.Sqlite.
' Each database is the SQLite file <database>.db in the data folder; a login to a database that is not
' there is refused. Sign-in is not rebuilt: any UID and PWD are accepted.
' Start: mono SqlServer.exe PORT DATAFOLDER
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mono.Data.Sqlite

Public Module SqlServer
    Private DataFolder As String

    Public Sub Main(ByVal args() As String)
        DataFolder = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0) & " with the databases in " & DataFolder)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() subServe(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Private Sub subServe(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim db As SqliteConnection = Nothing
        Dim packetType As Byte
        Try
            Dim data() As Byte = fnReadMessage(stream, packetType)
            Do While data IsNot Nothing
                Dim ms As New MemoryStream
                Dim w As New BinaryWriter(ms, Encoding.Unicode)
                Select Case packetType
                    Case &H12
                        ' PRELOGIN: VERSION 15.0 and ENCRYPTION 2, encryption not supported.
                        w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 0, 0, 0, 0, 2})
                    Case &H10
                        db = fnLogin(w, data)
                    Case &H1
                        ' A SQL batch: the ALL_HEADERS block, then the text in UTF-16.
                        Dim headers As Integer = BitConverter.ToInt32(data, 0)
                        subBatch(w, db, Encoding.Unicode.GetString(data, headers, data.Length - headers))
                    Case Else
                        subError(w, 50000, "This stand-in runs SQL batches only.")
                End Select
                subSend(stream, ms.ToArray())
                If packetType = &H10 AndAlso db Is Nothing Then Exit Do
                data = fnReadMessage(stream, packetType)
            Loop
        Catch ex As IOException
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the login's database and writes ENVCHANGE, LOGINACK and DONE, or an error when the
    ''' database file is not there.
    ''' </summary>
    Private Function fnLogin(ByVal w As BinaryWriter, ByVal data() As Byte) As SqliteConnection
        Dim name As String = Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, 68), BitConverter.ToUInt16(data, 70) * 2)
        Dim file As String = Path.Combine(DataFolder, name & ".db")
        If Not IO.File.Exists(file) Then
            subError(w, 18456, "Cannot open database """ & name & """ requested by the login. The login failed.")
            Return Nothing
        End If
        Dim db As New SqliteConnection("Data Source=" & file)
        db.Open()
        w.Write(CByte(&HE3))
        w.Write(CShort(3 + name.Length * 2))
        w.Write(CByte(1))
        subBVarchar(w, name)
        w.Write(CByte(0))
        w.Write(CByte(&HAD))
        w.Write(CShort(1 + 4 + 1 + 12 + 4))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        subBVarchar(w, "SQLite")
        w.Write(New Byte() {15, 0, 0, 0})
        subDone(w, 0, 0)
        Return db
    End Function

    ''' <summary>
    ''' Runs the batch and writes each result as COLMETADATA, ROW and DONE, every column as NVARCHAR(MAX).
    ''' </summary>
    Private Sub subBatch(ByVal w As BinaryWriter, ByVal db As SqliteConnection, ByVal sql As String)
        Try
            Using cmd As New SqliteCommand(sql, db), reader As SqliteDataReader = cmd.ExecuteReader()
                Dim more As Boolean
                Do
                    Dim count As Long = 0
                    If reader.FieldCount > 0 Then
                        w.Write(CByte(&H81))
                        w.Write(CShort(reader.FieldCount))
                        For i As Integer = 0 To reader.FieldCount - 1
                            ' User type, nullable, NVARCHAR(MAX) and its collation, then the name,
                            ' which SQL Server keeps to 128 characters.
                            w.Write(New Byte() {0, 0, 0, 0, 1, 0, &HE7, &HFF, &HFF, 9, 4, &HD0, 0, &H34})
                            subBVarchar(w, Left(reader.GetName(i), 128))
                        Next
                        Do While reader.Read()
                            w.Write(CByte(&HD1))
                            For i As Integer = 0 To reader.FieldCount - 1
                                If reader.IsDBNull(i) Then
                                    w.Write(-1L)
                                Else
                                    Dim value() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                                    w.Write(CLng(value.Length))
                                    If value.Length > 0 Then
                                        w.Write(value.Length)
                                        w.Write(value)
                                    End If
                                    w.Write(0)
                                End If
                            Next
                            count += 1
                        Loop
                    Else
                        count = Math.Max(reader.RecordsAffected, 0)
                    End If
                    more = reader.NextResult()
                    subDone(w, If(more, &H11, &H10), count)
                Loop While more
            End Using
        Catch ex As Exception
            w.BaseStream.SetLength(0)
            subError(w, 50000, ex.Message)
        End Try
    End Sub

    Private Sub subError(ByVal w As BinaryWriter, ByVal number As Integer, ByVal message As String)
        w.Write(CByte(&HAA))
        w.Write(CShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + 1 + 4))
        w.Write(number)
        w.Write(New Byte() {1, 16})
        w.Write(CShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        w.Write(New Byte() {0, 0, 0, 0, 0, 0})
        subDone(w, 2, 0)
    End Sub

    Private Sub subDone(ByVal w As BinaryWriter, ByVal status As Short, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CShort(0))
        w.Write(count)
    End Sub

    Private Sub subBVarchar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>
    ''' Reads packets up to the one marked end of message and returns their joined data, or Nothing
    ''' when the client has gone.
    ''' </summary>
    Private Function fnReadMessage(ByVal stream As Stream, ByRef packetType As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header() As Byte
        Do
            header = fnReadExact(stream, 8)
            If header Is Nothing Then Return Nothing
            packetType = header(0)
            Dim data() As Byte = fnReadExact(stream, (header(2) * 256 + header(3)) - 8)
            If data Is Nothing Then Return Nothing
            message.Write(data, 0, data.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function fnReadExact(ByVal stream As Stream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        Loop
        Return buffer
    End Function

    ''' <summary>
    ''' Sends a reply as tabular result packets of at most 4096 bytes.
    ''' </summary>
    Private Sub subSend(ByVal stream As Stream, ByVal data() As Byte)
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = (offset + size = data.Length)
            Dim total As Integer = size + 8
            stream.Write(New Byte() {4, If(last, 1, 0), CByte(total \ 256), CByte(total Mod 256), 0, 0, packetId, 0}, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
        Loop Until offset = data.Length
    End Sub
End Module

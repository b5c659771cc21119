' Helpers shared across the updater, built around public module state: connStr must be set before
' fnLookup runs a scalar query, and fnConnectionString and fnServerName rebuild SQL Server details
' from per-user settings stored under RegSection. fnCopyDirectory copies top-level files from a
' source folder into a target folder. A file is copied only when it is newer: by fnGetFileVersion
' when it carries a file version, otherwise by last-write time. Failures are shown in a message
' box titled with Logo, and a fallback value is returned instead of the exception being rethrown.
Imports System.Data.SqlClient

Module modUpdate
    Public SourcePath As String
    Public connStr As String
    Public objSourceVer As System.Version = Nothing
    ''' <summary>
    ''' "NA" is the text placeholder for a version or path that is not known, the same value
    ''' fnLookup returns on failure.
    ''' </summary>
    Public strSourceVer As String = "NA"
    Public objTargetVer As System.Version = Nothing
    Public strTargetVer As String = "NA"
    Public AppPath As String = "NA"
    Public SourceFullPath As String = "NA"
    Public AppFullPath As String = "NA"
    Public RegSection As String = "docpoint14"
    Public Logo As String = "DocPoint 14"


    Public Function fnLookup(ByVal LookFor As String, ByVal Domain As String, ByVal Criteria As String) As String
        Dim objCmd As SqlCommand
        Dim strSQL As String
        Dim objConn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(connStr)
        Dim strReturn As String
        Try
            ' The three arguments are joined verbatim, so fnLookup("Name", "T", "ID=5") runs
            ' "SELECT Name FROM T WHERE ID=5". ExecuteScalar yields only the first column of the
            ' first row, and Nothing when no row matches.
            strSQL = "SELECT " & LookFor & " FROM " & Domain & " WHERE " & Criteria
            objCmd = New SqlCommand(strSQL, objConn)
            objConn.Open()
            strReturn = objCmd.ExecuteScalar
            objConn.Close()
            Return strReturn
        Catch ex As Exception
            MessageBox.Show(ex.Message, Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            objConn.Close()
            Return "NA"
        End Try
    End Function

    Public Function fnCheckConnection(ByVal strConnectionString As String) As Boolean
        Dim objCon As SqlConnection = New SqlConnection(strConnectionString)
        Try
            ' The connection is opened and closed at once, purely to prove it can be reached. The
            ' wait cursor is reset on both paths.
            Cursor.Current = Cursors.WaitCursor
            objCon.Open()
            objCon.Close()
            Cursor.Current = Cursors.Default
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            objCon.Close()
            Cursor.Current = Cursors.Default
            Return False
        End Try
    End Function

    Public Function fnDirectoryExist(ByVal FullPath As String) As Boolean
        Return (System.IO.Directory.Exists(FullPath))
    End Function


    Public Function fnConnectionString(ByVal strType As String) As String
        Dim strPassword, strUserID As String
        Dim Server As String
        Dim strDatabase As String = GetSetting(RegSection, "Locations", "DbaseName", "")
        Server = GetSetting(RegSection, "Locations", "SQLserver", "")
        strUserID = GetSetting(RegSection, "Titlebar", "UID", "")
        strPassword = GetSetting(RegSection, "Titlebar", "PWD", "")
        ' The setting is read as a string and compared with 0 below. The default of 0 selects
        ' integrated security when nothing has been saved.
        Dim SqlAuthentication As String = GetSetting(RegSection, "Titlebar", "SqlAuthentication", 0)
        Dim strWindow As String = GetSetting(RegSection, "Locations", "DbasePath", "C:\")
        Dim strConnStr As String

        Select Case strType
            Case "SQL"
                If SqlAuthentication = 0 Then
                    strConnStr = "Server = " & Server & "; Database = " & strDatabase & "; Integrated Security = True; Connect Timeout=30"
                Else
                    strConnStr = "Server =" & Server & "; Database=" & strDatabase & "; UID=" & strUserID & "; PWD=" & strPassword & ";"
                End If
            Case "OLEDB"
        End Select
        Return strConnStr
    End Function

    Public Function fnServerName() As String
        Dim strDatabase As String = GetSetting(RegSection, "Locations", "DbaseName", "")
        Dim Server As String = GetSetting(RegSection, "Locations", "SQLserver", "")
        ' Only the server and database names are returned, with no credentials, so the result can
        ' be displayed.
        Return "Server = " & Server & "; Database = " & strDatabase
    End Function

    Public Function fnCopyDirectory(ByVal Source As String, ByVal Target As String) As Boolean
        Try
            ' GetFiles does not recurse, so subfolders of Source are not copied.
            Dim aryFiles() As String = System.IO.Directory.GetFiles(Source)
            Dim TargetFullPath As String

            For Each FoundFile As String In aryFiles
                Source = FoundFile
                TargetFullPath = IO.Path.Combine(Target, IO.Path.GetFileName(FoundFile))

                If fnGetFileVersion(Source) = Nothing Then
                    If IO.File.GetLastWriteTime(Source) > IO.File.GetLastWriteTime(TargetFullPath) Then
                        IO.File.Copy(Source, TargetFullPath, True)
                    End If
                Else
                    If fnGetFileVersion(Source) > fnGetFileVersion(TargetFullPath) Then
                        IO.File.Copy(Source, TargetFullPath, True)
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            ' Any failure, not only a permissions error, produces this message, which names
            ' AppPath.
            Dim msg As String = "You do not have access permission to this directory." & vbLf
            msg = msg & AppPath & vbLf
            msg &= "Run this tool As Administrator"
            MessageBox.Show(msg, Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return False
        End Try
    End Function

    Public Function fnGetFileVersion(ByVal FullPath As String) As System.Version
        Dim ver As System.Version = Nothing
        Dim strVer As String
        If IO.File.Exists(FullPath) Then
            strVer = FileVersionInfo.GetVersionInfo(FullPath).FileVersion
            System.Version.TryParse(strVer, ver)
        Else
            strVer = "0.0.0.0"
            System.Version.TryParse(strVer, ver)
        End If

        Return (ver)
    End Function

    Public Function fnGetFileDate(ByVal FullPath As String) As Date
        If IO.File.Exists(FullPath) Then
            Return (IO.File.GetLastWriteTime(FullPath))
        Else
            ' A fixed 1990 date stands in for a missing file, so any existing file dated later
            ' compares as newer.
            Return (DateValue("01/01/1990 "))
        End If
    End Function

    Public Function fnCompareLastModifieDate(ByVal F1 As String, ByVal F2 As String) As Boolean
        ' Returns True only when F1 was written strictly later than F2. Equal or older times give
        ' False.
        If IO.File.GetLastWriteTime(F1) > IO.File.GetLastWriteTime(F2) Then
            Return True
        ElseIf IO.File.GetLastWriteTime(F1) < IO.File.GetLastWriteTime(F2) Then
            Return False
        ElseIf IO.File.GetLastWriteTime(F1) = IO.File.GetLastWriteTime(F2) Then
            Return False
        End If
        Return True
    End Function
End Module

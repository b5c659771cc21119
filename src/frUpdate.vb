''' <summary>
''' Compares the program executable in a server update folder with the one installed on this
''' computer, and copies files in whichever direction brings the older side up to date. On load,
''' subInitialize checks the database connection, finds the server folder through a lookup and the
''' local folder through a registry setting, reads both file versions and enables at most one update
''' button. Both click handlers copy between the shared paths it sets (SourcePath, AppPath), so it
''' must run before either button is used. Each handler calls it again after a copy to refresh the
''' versions and buttons.
''' </summary>
Public Class frUpdate

    Private Sub frUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subInitialize()
    End Sub

    Private Sub subInitialize()
        Try
            lblVer.Text = My.Application.Info.Version.ToString

            connStr = fnConnectionString("SQL")
            If fnCheckConnection(connStr) = True Then
                lblConnectionString.Text = fnServerName()

                ' A failed lookup has shown its error and gives "NA", which is no server folder.
                SourcePath = fnLookup("DocumentPath", "DocLib", "LibCode='lib1'")
                If SourcePath = "NA" Then Exit Sub
                SourcePath = IO.Path.Combine(SourcePath, "$Update")
                SourceFullPath = IO.Path.Combine(SourcePath, "DocPoint 14.exe")

                ' The last argument is the value returned when the registry setting is absent, so
                ' AppPath becomes "NA"; the exe check below then fails and the local version is
                ' taken as 0.0.0.0.
                AppPath = GetSetting(RegSection, "Locations", "appPath", "NA")
                AppFullPath = IO.Path.Combine(AppPath, "DocPoint 14.exe")

                ' A new server folder gets the three subfolders the click handlers copy between,
                ' so the server side of each of those copies exists.
                If Not IO.Directory.Exists(SourcePath) Then
                    IO.Directory.CreateDirectory(SourcePath)
                    IO.Directory.CreateDirectory(IO.Path.Combine(SourcePath, "Connectors"))
                    IO.Directory.CreateDirectory(IO.Path.Combine(SourcePath, "Help"))
                    IO.Directory.CreateDirectory(IO.Path.Combine(SourcePath, "OCR"))
                End If

                If IO.Directory.Exists(SourcePath) Then
                    If IO.File.Exists(SourceFullPath) Then
                        lblLib1Path.Text = SourceFullPath
                        strSourceVer = FileVersionInfo.GetVersionInfo(SourceFullPath).FileVersion
                        Version.TryParse(strSourceVer, objSourceVer)
                        lblSourceVersion.Text = strSourceVer
                    Else
                        lblLib1Path.Text = SourcePath
                        strSourceVer = "0.0.0.0"
                        Version.TryParse(strSourceVer, objSourceVer)
                        lblSourceVersion.Text = strSourceVer
                    End If
                    If IO.File.Exists(AppFullPath) Then
                        lblAppPath.Text = AppFullPath
                        strTargetVer = FileVersionInfo.GetVersionInfo(AppFullPath).FileVersion
                        Version.TryParse(strTargetVer, objTargetVer)
                        lblCurrentVersion.Text = strTargetVer
                    Else
                        lblAppPath.Text = AppPath
                        strTargetVer = "0.0.0.0"
                        Version.TryParse(strTargetVer, objTargetVer)
                        lblCurrentVersion.Text = strTargetVer
                    End If

                    If objSourceVer = objTargetVer Then
                        btUpdateThisComputer.Enabled = False
                        btUpdateServer.Enabled = False
                        lblStatus.Text = "Update is not required"
                    ElseIf objSourceVer > objTargetVer Then
                        btUpdateThisComputer.Enabled = True
                        btUpdateServer.Enabled = False
                        lblStatus.Text = "Computer Update is required"
                    ElseIf objSourceVer < objTargetVer Then
                        btUpdateThisComputer.Enabled = False
                        btUpdateServer.Enabled = True
                        lblStatus.Text = "Server Update is required"
                    End If

                End If
            Else
                lblConnectionString.Text = "SERVER NOT FOUND  (" & fnServerName() & ")"
                MessageBox.Show("SERVER NOT FOUND", Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' Labels and buttons set before the exception keep their values.
            MessageBox.Show(ex.Message, Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btUpdateThisComputer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdateThisComputer.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' First Copy connectors
            If fnCopyDirectory(IO.Path.Combine(SourcePath, "Connectors"), IO.Path.Combine(AppPath, "Connectors")) = False Then
                Exit Sub
            End If

            ' Then Update help files
            If fnCopyDirectory(IO.Path.Combine(SourcePath, "Help"), IO.Path.Combine(AppPath, "Help")) = False Then
                Exit Sub
            End If

            ' Then includes machine tesseract version
            If fnCopyDirectory(IO.Path.Combine(SourcePath, "OCR"), IO.Path.Combine(AppPath, "OCR")) = False Then
                Exit Sub
            End If


            ' At last do copying files in the Root
            If fnCopyDirectory(SourcePath, AppPath) = False Then
                Exit Sub
            End If

            MessageBox.Show("DocPoint was successfuly updated", Logo, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Rereads both versions, so when the copied exe now matches, both buttons are
            ' disabled.
            subInitialize()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(ex.Message, Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    Private Sub btUpdateServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdateServer.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' First Copy connectors
            If fnCopyDirectory(IO.Path.Combine(AppPath, "Connectors"), IO.Path.Combine(SourcePath, "Connectors")) = False Then
                Exit Sub
            End If

            ' Then Update help files
            If fnCopyDirectory(IO.Path.Combine(AppPath, "Help"), IO.Path.Combine(SourcePath, "Help")) = False Then
                Exit Sub
            End If

            ' Then includes machine tesseract version
            If fnCopyDirectory(IO.Path.Combine(AppPath, "OCR"), IO.Path.Combine(SourcePath, "OCR")) = False Then
                Exit Sub
            End If


            ' At last do copying files in the Root
            If fnCopyDirectory(AppPath, SourcePath) = False Then
                Exit Sub
            End If

            MessageBox.Show("Server was successfuly updated", Logo, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Once the root copy has replaced the server exe, the two versions compare equal again
            ' and the server button turns off.
            subInitialize()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(ex.Message, Logo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub
End Class

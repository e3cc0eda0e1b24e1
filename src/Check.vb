' Verifies the runtime environment and reports each result as a status string instead of throwing.
' CheckEnv confirms that the config and log folders and conf.xml exist beside the executable.
' CheckPath reads LocalPath and RemotePath from conf.xml and confirms that both directories exist,
' and CheckIsOnline pings the address in CheckIsOnlineIP. Each failure is shown to the user in an
' error message box. CheckPath and CheckIsOnline load conf.xml themselves, so they get a
' meaningful answer only after CheckEnv's checks have passed.
Imports System.IO

Module Check
    ''' <summary>
    ''' Message box caption, built once from the assembly name, " V" and the four-part version
    ''' number.
    ''' </summary>
    Dim myAppNameVersion As String = My.Application.Info.AssemblyName.ToString & " V" & My.Application.Info.Version.ToString
    Public Function CheckEnv() As String
        Try
            ' Checks run in order (config folder, log folder, conf.xml) and return at the first
            ' failure, so a call shows at most one message.
            Dim sPath As String = My.Application.Info.DirectoryPath & "\config"
            If Not Directory.Exists(sPath) Then
                MessageBox.Show("Path to config Directory not found" & vbNewLine & vbNewLine & sPath & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckEnv()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return "Error"
            End If

            sPath = My.Application.Info.DirectoryPath & "\log"
            If Not Directory.Exists(sPath) Then
                MessageBox.Show("Path to log Directory not found" & vbNewLine & vbNewLine & sPath & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckEnv()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return "Error"
            End If

            Dim xmlPath As String = My.Application.Info.DirectoryPath & "\config\conf.xml"
            If Not File.Exists(xmlPath) Then
                MessageBox.Show("Configuration File conf.xml not found" & vbNewLine & vbNewLine & xmlPath & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckEnv()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return "Error"
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckEnv()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return "Error"
        End Try

        ' Reached only when all three checks pass without an exception.
        Return "Ok"

    End Function
    Public Function CheckPath() As String

        Try
            Dim xmlPath As String = My.Application.Info.DirectoryPath & "\config\conf.xml"
            Dim xmlDoc As XDocument = XDocument.Load(xmlPath)
            ' If an element is missing, Value gives Nothing, Directory.Exists returns False, and
            ' the message then shows an empty path before "Error" is returned.
            Dim LocalPath As String = xmlDoc.<config>.<LocalPath>.Value
            Dim RemotePath As String = xmlDoc.<config>.<RemotePath>.Value
            If Not Directory.Exists(LocalPath) Then
                MessageBox.Show("Check LocalPath settings in conf.xml" & vbNewLine & vbNewLine & LocalPath & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckPath()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return "Error"
            End If
            If Not Directory.Exists(RemotePath) Then
                MessageBox.Show("Check RemotePath settings in conf.xml" & vbNewLine & vbNewLine & RemotePath & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckPath()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return "Error"
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckPath()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return "Error"
        End Try

        Return "Ok"

    End Function
    Public Function CheckIsOnline() As String

        Dim result As String = Nothing

        Try

            Dim xmlPath As String = My.Application.Info.DirectoryPath & "\config\conf.xml"
            Dim xmlDoc As XDocument = XDocument.Load(xmlPath)
            Dim PingIP As String = xmlDoc.<config>.<CheckIsOnlineIP>.Value

            Dim bPingresult As Boolean = False

            ' A failed ping is treated as Offline without a message box. A missing CheckIsOnlineIP
            ' element, which makes PingIP.ToString throw, is handled the same way.
            Try

                bPingresult = My.Computer.Network.Ping(PingIP.ToString)

            Catch ex As Exception
                bPingresult = False
            End Try

            If bPingresult Then
                result = "Online"
            Else
                result = "Offline"
            End If

        Catch ex As Exception
            ' Only errors loading or parsing conf.xml reach this handler, and they too are
            ' reported as "Offline".
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=Check.vb" & vbNewLine & "Function=CheckIsOnline()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            result = "Offline"
            Exit Try
        End Try

        Return result

    End Function

End Module

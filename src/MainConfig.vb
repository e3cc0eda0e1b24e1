' A settings form that reads a host name or IP, a local folder and a remote folder from
' config\conf.xml beside the executable into three text boxes, lets the user pick the folders with
' browse dialogs, and writes the values back on save. Save pings the host, checks every field in a
' fixed order, and writes the file only if all checks pass. A successful save closes the form, and
' any close restarts main.Timer1 at 10000 ms. The load, browse and save handlers show exceptions
' in a message box naming the module and handler.
Imports System
Imports System.IO
Imports System.Xml.Linq
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Files

Public Class MainConfig
    Private myAppNameVersion As String = My.Application.Info.AssemblyName.ToString & " V" & My.Application.Info.Version.ToString
    Private Sub config_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = myAppNameVersion
        'Load Config
        Try
            Dim configFile As String = My.Application.Info.DirectoryPath & "\config\conf.xml"
            ' If the file is missing, the boxes stay empty and no message is shown. Save does not
            ' make this check, so a missing file there throws and its Catch reports it.
            If IO.File.Exists(configFile) = True Then
                Dim xmlDoc As XDocument = XDocument.Load(configFile)

                'Local Path 
                Dim LocalPath As String = (From F In xmlDoc.Elements("config").Elements("LocalPath") Select F.Value).FirstOrDefault

                'Remote Path 
                Dim RemotePath As String = (From F In xmlDoc.Elements("config").Elements("RemotePath") Select F.Value).FirstOrDefault

                'Check is online IP or FQDN
                Dim CheckIsOnlineIP As String = (From F In xmlDoc.Elements("config").Elements("CheckIsOnlineIP") Select F.Value).FirstOrDefault

                ' An absent element makes FirstOrDefault return Nothing, and ToString on it throws
                ' to the Catch. Boxes filled before the failing line keep their values.
                txt_IP_FQDN.Text = CheckIsOnlineIP.ToString
                txt_localPath.Text = LocalPath.ToString
                txt_remotePath.Text = RemotePath.ToString

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=MainConfig.vb" & vbNewLine & "Function=config_Load()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btn_localPath_Click(sender As Object, e As EventArgs) Handles btn_localPath.Click
        Try
            With FolderBrowserDialog_local
                .RootFolder = Environment.SpecialFolder.MyComputer
                .Description = "Enter Path to local Directory"
                ' Cancelling returns from the handler and leaves the text box unchanged.
                If .ShowDialog() <> DialogResult.OK Then Return

            End With
            txt_localPath.Text = FolderBrowserDialog_local.SelectedPath.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=MainConfig.vb" & vbNewLine & "Function=btn_localPath_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btn_remotePath_Click(sender As Object, e As EventArgs) Handles btn_remotePath.Click
        Try
            With FolderBrowserDialog_remote
                .RootFolder = Environment.SpecialFolder.MyComputer
                .Description = "Enter Path to remote Directory"
                If .ShowDialog() <> DialogResult.OK Then Return

            End With
            txt_remotePath.Text = FolderBrowserDialog_remote.SelectedPath.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=MainConfig.vb" & vbNewLine & "Function= btn_remotePath_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        'check settings
        Try
            'check IP/URL online or offline
            Dim isonline As Boolean = False
            ' VB's = and <> treat Nothing and "" as equal, so an empty box counts as Nothing and
            ' no ping is sent. If Ping throws, the Catch reports it and nothing is saved.
            If txt_IP_FQDN.Text <> Nothing Then
                isonline = My.Computer.Network.Ping(txt_IP_FQDN.Text.ToString)
            End If

            ' The first failing check shows its message and returns, so conf.xml is never written
            ' with a missing or unreachable value. Both folders are tested with Directory.Exists,
            ' so the remote path must be reachable as a folder from this machine.
            If txt_IP_FQDN.Text = Nothing Then
                MsgBox("Enter a IP or FQDN!" & vbNewLine & "If the RemotePath is local then enter 127.0.0.1", MsgBoxStyle.Critical, myAppNameVersion)
                Return
            ElseIf isonline = False Then
                MsgBox("IP or FQDN is not Online" & vbNewLine & "Please check it!", MsgBoxStyle.Critical, myAppNameVersion)
                Return
            ElseIf txt_localPath.Text = Nothing Then
                MsgBox("Enter a Local Path!", MsgBoxStyle.Critical, myAppNameVersion)
                Return
            ElseIf Directory.Exists(txt_localPath.Text.ToString) = False Then
                MsgBox("Local Path does not exists" & vbNewLine & "Please check it!", MsgBoxStyle.Critical, myAppNameVersion)
                Return
            ElseIf txt_remotePath.Text = Nothing Then
                MsgBox("Enter a Remote Path!", MsgBoxStyle.Critical, myAppNameVersion)
                Return
            ElseIf Directory.Exists(txt_remotePath.Text.ToString) = False Then
                MsgBox("Remote Path does not exists" & vbNewLine & "Please check it!", MsgBoxStyle.Critical, myAppNameVersion)
                Return
            End If
            Dim configFile As String = My.Application.Info.DirectoryPath & "\config\conf.xml"
            Dim xmlDoc As XDocument = XDocument.Load(configFile)

            'Settings are okay! save!
            xmlDoc.<config>.<CheckIsOnlineIP>.Value = txt_IP_FQDN.Text.ToString
            xmlDoc.<config>.<LocalPath>.Value = txt_localPath.Text.ToString
            xmlDoc.<config>.<RemotePath>.Value = txt_remotePath.Text.ToString
            ' FirstRunState is set to "1" in the same save as the three entered values.
            xmlDoc.<config>.<FirstRunState>.Value = "1"
            xmlDoc.Save(configFile)

            MsgBox("Settings successfully saved!", MsgBoxStyle.Information, myAppNameVersion)
            ' Closing raises the Closing handler below, which restarts the timer.
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Module=MainConfig.vb" & vbNewLine & "Function=btn_save_Click()", myAppNameVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This runs on every close, including a close without saving, so Timer1 always restarts with a
    ''' 10 000 ms (10 s) interval.
    ''' </summary>
    Private Sub MainConfig_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        main.Timer1.Interval = 10000
        main.Timer1.Start()
    End Sub
End Class

' Backs up a chosen Windows user's per-site Flash save folders into a zip archive kept beside the
' program. On load, the form fills two lists with the profile folders found under two roots: the
' Roaming store and the Local store that chromeRoot points to. Load also prepares the SaveGames
' staging folder and the SaveGameZIPs archive folder. Button2 copies a fixed set of site folders
' from the selected profiles into SaveGames, runs 7za.exe to create or update Saves.zip, moves the
' archive into SaveGameZIPs and clears the staging folder. Every relative path relies on Load
' having made the program folder the working directory.
Imports System.IO

Public Class Form2

    Private Sub Form2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Relative to the working directory set in Load, so this removes the staging folder beside
        ' the program and leaves the archived SaveGameZIPs untouched.
        If Directory.Exists("SaveGames") Then
            My.Computer.FileSystem.DeleteDirectory("SaveGames", FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        ' Application.Exit closes every form, so closing this window ends the whole program. It
        ' raises this event again, with ApplicationExitCall, where it must not be called again.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Button2 stages and archives the saves in the program's folder, so that folder becomes
        ' the working directory that the relative SaveGames, SaveGameZIPs and Saves.zip use.
        Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)
        ' Every path built on this form puts Form1.TextBox1.Text under C:\Users, and each handler
        ' reads it at the moment it runs.
        Label2.Text = Form1.TextBox1.Text

        Dim nonChromeRoot As String = "C:\Users\" + Form1.TextBox1.Text + "\AppData\Roaming\Macromedia\Flash Player\#SharedObjects"
        Dim chromeRoot As String = "C:\Users\" + Form1.TextBox1.Text + "\AppData\Local\Google\Chrome\User Data\Default\Pepper Data\Shockwave Flash\WritableRoot\#SharedObjects"

        Try
            ' GetDirectories throws when the root is missing or unreadable. The empty Catch then
            ' leaves that list empty, and the separate Try lets the other root still be listed.
            Dim dirs As String() = Directory.GetDirectories(nonChromeRoot)

            For Each singleDir As String In dirs
                Dim profile As New DirectoryInfo(singleDir)
                ' Only the folder name is stored, because Button2 rebuilds the full path from the
                ' root and the ComboBox text.
                ComboBox1.Items.Add(profile.Name)
            Next singleDir
        Catch ex As Exception
        End Try

        Try
            Dim dirs As String() = Directory.GetDirectories(chromeRoot)

            For Each singleDir As String In dirs
                Dim profile As New DirectoryInfo(singleDir)
                ComboBox2.Items.Add(profile.Name)
            Next singleDir
        Catch ex As Exception
        End Try

        ' An empty list makes SelectedIndex = 0 throw, so each list is selected in a Try of its own.
        Try
            ComboBox1.SelectedIndex = 0
        Catch ex As Exception
        End Try
        Try
            ComboBox2.SelectedIndex = 0
        Catch ex As Exception
        End Try

        Try
            ' These relative names resolve inside the program folder, because of the
            ' SetCurrentDirectory call above.
            If Not Directory.Exists("SaveGames") Then
                Directory.CreateDirectory("SaveGames")
            End If
            If Not Directory.Exists("SaveGameZIPs") Then
                Directory.CreateDirectory("SaveGameZIPs")
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Opens the program folder, where the SaveGameZIPs folder holding Saves.zip lives.
        Dim path As String = My.Application.Info.DirectoryPath
        System.Diagnostics.Process.Start("explorer.exe", path)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' A bare file name, so if the program can't be found or launched, Process.Start raises
            ' Win32Exception, which the first Catch turns into the message about allowing the
            ' program to run.
            Dim seven As String = "7za.exe"

            Dim chatDomain As String = "chat.kongregate.com"
            Dim assetsDomain As String = "assets.kongregate.com"
            Dim externalDomain As String = "external.kongregate-games.com"
            Dim internalDomain As String = "internal.kongregate.com"
            Dim cdn3Domain As String = "cdn3.kongcdn.com"

            ' Paths under the Local store use the profile in ComboBox2, and paths under the
            ' Roaming store use ComboBox1. With user1 and profile abc, this gives
            ' C:/Users/user1/AppData/Local/.../#SharedObjects/abc/ followed by the site folder
            ' name. An empty combo text leaves the site folder directly under #SharedObjects.
            Dim assetsKongChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/" + assetsDomain
            Dim chatKongChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/" + chatDomain
            Dim assetsKongNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/" + assetsDomain
            Dim chatKongNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/" + chatDomain
            Dim newgroundsChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/uploads.ungrounded.net"
            Dim newgroundsNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/uploads.ungrounded.net"
            Dim armorgamesChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/cache.armorgames.com"
            Dim armorgamesNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/cache.armorgames.com"
            Dim kongExternalChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/" + externalDomain
            Dim kongExternalNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/" + externalDomain
            Dim kongInternalChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/" + internalDomain
            Dim kongInternalNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/" + internalDomain

            Dim cdn3KongChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/" + Me.ComboBox2.Text + "/" + cdn3Domain
            Dim cdn3KongNonChromeFolder As String = "C:/Users/" + Form1.TextBox1.Text + "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/" + Me.ComboBox1.Text + "/" + cdn3Domain

            Dim currentDirectory As String = My.Application.Info.DirectoryPath

            ' Each of the fourteen sources (seven site folders under each of the two stores) is
            ' copied only if it exists, so absent sites are skipped. Overwrite True replaces files
            ' left from an earlier copy. The destination name becomes the top-level folder inside
            ' the archive.
            If Directory.Exists(assetsKongChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(assetsKongChromeFolder, currentDirectory + "/SaveGames/assetsKongChrome", True)
            End If
            If Directory.Exists(chatKongChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(chatKongChromeFolder, currentDirectory + "/SaveGames/chatKongChrome", True)
            End If
            If Directory.Exists(assetsKongNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(assetsKongNonChromeFolder, currentDirectory + "/SaveGames/assetsKongNonChrome", True)
            End If
            If Directory.Exists(chatKongNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(chatKongNonChromeFolder, currentDirectory + "/SaveGames/chatKongNonChrome", True)
            End If
            If Directory.Exists(newgroundsChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(newgroundsChromeFolder, currentDirectory + "/SaveGames/newgroundsChrome", True)
            End If
            If Directory.Exists(newgroundsNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(newgroundsNonChromeFolder, currentDirectory + "/SaveGames/newgroundsNonChrome", True)
            End If
            If Directory.Exists(armorgamesChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(armorgamesChromeFolder, currentDirectory + "/SaveGames/armorgamesChrome", True)
            End If
            If Directory.Exists(armorgamesNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(armorgamesNonChromeFolder, currentDirectory + "/SaveGames/armorgamesNonChrome", True)
            End If
            If Directory.Exists(kongExternalNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(kongExternalNonChromeFolder, currentDirectory + "/SaveGames/KongExternalNonChrome", True)
            End If
            If Directory.Exists(kongExternalChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(kongExternalChromeFolder, currentDirectory + "/SaveGames/KongExternalChrome", True)
            End If
            If Directory.Exists(kongInternalChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(kongInternalChromeFolder, currentDirectory + "/SaveGames/InteralKongChrome", True)
            End If
            If Directory.Exists(kongInternalNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(kongInternalNonChromeFolder, currentDirectory + "/SaveGames/InternalNonChrome", True)
            End If
            If Directory.Exists(cdn3KongChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(cdn3KongChromeFolder, currentDirectory + "/SaveGames/cdn3KongChrome", True)
            End If
            If Directory.Exists(cdn3KongNonChromeFolder) Then
                My.Computer.FileSystem.CopyDirectory(cdn3KongNonChromeFolder, currentDirectory + "/SaveGames/cdn3KongNonChrome", True)
            End If

            ' With an earlier archive, the "u" command updates it in place, adding new files and
            ' replacing changed ones while keeping entries no longer staged. Without one, "a
            ' -tzip" creates a fresh zip. Either way 7za works on Saves.zip in the working
            ' directory, which is why the old archive is first moved up out of SaveGameZIPs.
            If File.Exists(currentDirectory + "/SaveGameZIPs/Saves.zip") Then
                File.Move(currentDirectory + "\SaveGameZIPs\Saves.zip", currentDirectory + "\Saves.zip")
                Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(seven, "u Saves.zip SaveGames/*")
                ' Waiting is required, because the archive is moved and the staging folder deleted
                ' right after, and doing either while 7za still runs would break the archive.
                myProcess.WaitForExit()
            Else
                Dim myProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(seven, "a -tzip Saves.zip SaveGames/*")
                myProcess.WaitForExit()

            End If
            ' Returns the finished archive to SaveGameZIPs, so the next click finds it there and
            ' takes the update branch.
            If File.Exists(currentDirectory + "/Saves.zip") Then
                File.Move("Saves.zip", currentDirectory + "\SaveGameZIPs\Saves.zip")
            End If
            ' Clearing the staging folder means the next run stages only the folders present at
            ' that time. Older content survives only inside the zip.
            If Directory.Exists("SaveGames") Then
                System.Threading.Thread.Sleep(5000)
                My.Computer.FileSystem.DeleteDirectory("SaveGames", FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            MsgBox("Done Zipping")
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox("Please allow this program to run, it zips up your saves nicely :)" & vbCrLf & vbCrLf & "If this is not the reason why you see this error, contact ZalraTec")
        Catch ex As FileNotFoundException
            MessageBox.Show("One or more of the directories were not found, I'm not sure why this message is appearing due to how the code is handled", "Missing Directory")
        Catch ex As Exception
            ' Any other failure, such as a locked file during copy or move, is shown with its
            ' message. Steps already done are not undone, so Saves.zip may be left in the program
            ' folder rather than SaveGameZIPs.
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            ' The path is wrapped in quotes because it contains spaces. Explorer starting does not
            ' depend on the folder existing, so a missing folder won't reach this Catch.
            Dim path As String = "C:\Users\" + Form1.TextBox1.Text + "\AppData\Roaming\Macromedia\Flash Player\#SharedObjects"
            System.Diagnostics.Process.Start("explorer.exe", """" & path & """")
        Catch ex As FileNotFoundException
            MsgBox("File not found")
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Opens the Local store root whose profile folders fill ComboBox2, quoted for the same
            ' reason as in Button4.
            Dim path As String = "C:\Users\" + Form1.TextBox1.Text + "\AppData\Local\Google\Chrome\User Data\Default\Pepper Data\Shockwave Flash\WritableRoot\#SharedObjects"
            System.Diagnostics.Process.Start("explorer.exe", """" & path & """")
        Catch ex As FileNotFoundException
            MsgBox("File not found")
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        Try
            ' Builds the same Local store path as Button3 and opens it the same way.
            Dim path As String = "C:\Users\" + Form1.TextBox1.Text + "\AppData\Local\Google\Chrome\User Data\Default\Pepper Data\Shockwave Flash\WritableRoot\#SharedObjects"
            System.Diagnostics.Process.Start("explorer.exe", """" & path & """")
        Catch ex As FileNotFoundException
            MsgBox("File not found")
        End Try
    End Sub

End Class

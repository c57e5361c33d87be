Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' Drives Form1 and Form2 as the program joins them, in the program's own folder, on a stand-in
' profile laid by stubs/profile.sh (stubs/ is on PATH in the README's test command).
Public Class FormTests

    ''' <summary>
    ''' Save-folder roots for Flash and Chrome, relative to a user's folder; each is joined after
    ''' "C:/Users/" and the user's name.
    ''' </summary>
    Private Const NonChromeRoot As String = "/AppData/Roaming/Macromedia/Flash Player/#SharedObjects/"
    Private Const ChromeRoot As String = "/AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects/"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts in the program's folder with
    ''' no leftover "C:", "SaveGames" or "SaveGameZIPs" folders and no explorer.log. Relative paths
    ''' such as "C:/Users/..." are created under this folder.
    ''' </summary>
    Public Sub New()
        Environment.CurrentDirectory = Path.GetDirectoryName(GetType(SOL_Saver.Form1).Assembly.Location)
        For Each folder As String In {"C:", "SaveGames", "SaveGameZIPs"}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        File.Delete("explorer.log")
    End Sub

    ' Types the name on a fresh Form1 and clicks its button, as a user does.
    Private Shared Function OpenForm2(name As String) As SOL_Saver.Form2
        ' Disposing every open form makes the default instances below come back fresh. ToList
        ' copies the collection first, because disposing changes it during the loop.
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            form.Dispose()
        Next
        ' These are the same default instances that Form1's button uses when it calls
        ' Form2.Show(), so the test sees the program's own Form2.
        Dim forms = SOL_Saver.My.MyProject.Forms
        forms.Form1.Show()
        ' The name must be set before the click, because Form2 reads it from Form1 when it opens.
        forms.Form1.TextBox1.Text = name
        forms.Form1.Button1.PerformClick()
        Return forms.Form2
    End Function

    Private Shared Sub MakeProfile(name As String, ParamArray saves As String())
        ' Waits for profile.sh to finish so the user's folder exists before any save files are
        ' written into it.
        Dim info As New ProcessStartInfo("profile.sh", name) With {.UseShellExecute = False}
        Process.Start(info).WaitForExit()
        For Each save As String In saves
            Dim saveFile As String = "C:/Users/" + name + save
            Directory.CreateDirectory(Path.GetDirectoryName(saveFile))
            ' Each file holds its own relative path as text, so every save differs, e.g.
            ' ChromeRoot + "P1/x.sol".
            File.WriteAllText(saveFile, save)
        Next
    End Sub

    ' Clicks the button and returns the text of the message box it shows, closing that box.
    Private Shared Function ClickForMessage(button As Button) As String
        Dim message As String = Nothing
        ' PerformClick blocks while the message box is open. The box's modal loop still fires this
        ' timer every 100 ms, so the handler can find the box, read its text and close it, which
        ' lets the click return.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box Is Nothing Then Return
                timer.Stop()
                ' MessageBoxForm and msgbox_text are non-public members of the WinForms
                ' implementation, so they are reached through reflection. message stays Nothing if
                ' no box appears.
                message = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                box.Close()
            End Sub
        timer.Start()
        button.PerformClick()
        timer.Dispose()
        Return message
    End Function

    Private Shared Function ZippedFiles() As String()
        Using zip As ZipArchive = ZipFile.OpenRead("SaveGameZIPs/Saves.zip")
            ' Keeps only .sol entries and sorts them ordinally, so uppercase folder names come
            ' before lowercase ones.
            Return zip.Entries.Select(Function(entry) entry.FullName).Where(Function(n) n.EndsWith(".sol")).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub Form1OpensForm2ForTheTypedNameEvenWithoutProfile()
        Dim form2 = OpenForm2("dave")

        Assert.True(form2.Visible)
        Assert.False(SOL_Saver.My.MyProject.Forms.Form1.Visible)
        Assert.Equal("What to do - SOL saver", form2.Text)
        Assert.Equal("dave", form2.Label2.Text)
        Assert.Equal(0, form2.ComboBox1.Items.Count)
        Assert.Equal(0, form2.ComboBox2.Items.Count)
    End Sub

    <Fact>
    Public Sub Form2ListsAndSelectsProfilesOfEachRootOnItsOwn()
        MakeProfile("carol", ChromeRoot + "P1/x.sol", ChromeRoot + "P2/y.sol")

        Dim form2 = OpenForm2("carol")

        ' With saves only under the Chrome root, only ComboBox2 gets profiles, and its first item
        ' is selected.
        Assert.Equal(0, form2.ComboBox1.Items.Count)
        Assert.Equal({"P1", "P2"}, form2.ComboBox2.Items.Cast(Of String).OrderBy(Function(n) n))
        Assert.Equal(0, form2.ComboBox2.SelectedIndex)
        Assert.True(Directory.Exists("SaveGames"))
        Assert.True(Directory.Exists("SaveGameZIPs"))
    End Sub

    <Fact>
    Public Sub CheckButtonsAndSaveLocationOpenTheirFoldersInExplorer()
        ' Writes a shell script named explorer.exe that appends its first argument to
        ' explorer.log, one line per call.
        File.WriteAllText("explorer.exe", "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" >> explorer.log" & vbLf)
        Process.Start("chmod", "+x explorer.exe").WaitForExit()
        Dim form2 = OpenForm2("bob")
        Dim opened As New List(Of String)
        Try
            ' The order of the clicks matches the expected list: the Flash root, then the Chrome
            ' root, then the program's folder.
            For Each button As Button In {form2.Button4, form2.Button3, form2.Button1}
                button.PerformClick()
                Dim wait As Stopwatch = Stopwatch.StartNew()
                ' The process starts without waiting, so this polls for up to 10 s until
                ' explorer.log has one more line than has been recorded.
                Do While (Not File.Exists("explorer.log") OrElse File.ReadAllLines("explorer.log").Length = opened.Count) AndAlso wait.ElapsedMilliseconds < 10000
                    Threading.Thread.Sleep(50)
                Loop
                opened.Add(File.ReadAllLines("explorer.log").Last())
            Next
        Finally
            File.Delete("explorer.exe")
        End Try

        ' Paths are expected with backslashes and no trailing separator.
        Assert.Equal({"C:\Users\bob" + NonChromeRoot.Replace("/", "\").TrimEnd("\"c),
                      "C:\Users\bob" + ChromeRoot.Replace("/", "\").TrimEnd("\"c),
                      Environment.CurrentDirectory}, opened)
    End Sub

    <Fact>
    Public Sub ClosingForm2RemovesSaveGamesAndEndsTheProgram()
        Dim form2 = OpenForm2("dave")
        Assert.True(Directory.Exists("SaveGames"))

        form2.Close()

        ' Form2 creates SaveGames when it opens and removes it when it closes.
        Assert.False(Directory.Exists("SaveGames"))
        Assert.Empty(Application.OpenForms)
        ' Takes the quit message that Application.Exit posts, which would end the next test's message box.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SaveSolsZipsBothProfilesThenUpdatesTheArchive()
        MakeProfile("erin",
                    NonChromeRoot + "N1/cache.armorgames.com/a.sol",
                    NonChromeRoot + "N1/internal.kongregate.com/e.sol",
                    ChromeRoot + "C1/external.kongregate-games.com/b.sol",
                    ChromeRoot + "C1/internal.kongregate.com/c.sol",
                    ChromeRoot + "C1/cdn3.kongcdn.com/d.sol")
        Dim form2 = OpenForm2("erin")

        ' Expected entries in ordinal order: "InteralKongChrome" sorts before "InternalNonChrome"
        ' because 'a' < 'n'.
        Dim firstSave As String() = {"SaveGames/InteralKongChrome/c.sol", "SaveGames/InternalNonChrome/e.sol",
                                     "SaveGames/KongExternalChrome/b.sol", "SaveGames/armorgamesNonChrome/a.sol",
                                     "SaveGames/cdn3KongChrome/d.sol"}

        Assert.Equal("Done Zipping", ClickForMessage(form2.Button2))
        Assert.Equal(firstSave, ZippedFiles())
        Assert.False(Directory.Exists("SaveGames"))

        ' The second save adds f.sol while keeping the first five entries, so the archive is
        ' updated rather than replaced.
        MakeProfile("erin", ChromeRoot + "C1/cdn3.kongcdn.com/f.sol")
        Assert.Equal("Done Zipping", ClickForMessage(form2.Button2))
        Assert.Equal(firstSave.Concat({"SaveGames/cdn3KongChrome/f.sol"}), ZippedFiles())
    End Sub

    <Fact>
    Public Sub SaveSolsAsksToBeAllowedWhen7zaCannotStart()
        Dim form2 = OpenForm2("dave")
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' A bare system PATH hides the stubs folder, so 7za cannot be found. PATH is restored
        ' afterwards so later tests can still run profile.sh.
        Environment.SetEnvironmentVariable("PATH", "/usr/bin:/bin")
        Try
            Assert.StartsWith("Please allow this program to run", ClickForMessage(form2.Button2))
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

End Class

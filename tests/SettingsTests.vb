Imports System.IO
Imports Xunit

' The tests share the settings file and the service folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SettingsTests
    ' the program's one settings file, beside zalsaNex.exe
    Friend Shared ReadOnly SettingsFile As String = Path.ChangeExtension(GetType(IniFile).Assembly.Location, ".ini")

    <Fact>
    Public Sub WindowSavesItsFieldsOnCloseAndFillsThemOnOpen()
        ' Deleting the file first makes the window open with its defaults, so everything saved
        ' comes from this test.
        File.Delete(SettingsFile)
        Dim gui As New frmGUI
        gui.Show()
        gui.txtServer.Text = "ddns.test"
        gui.txtHost.Text = "home.example.org"
        gui.txtUser.Text = "alice"
        gui.txtPass.Text = "s3cret"
        ' Closing the window is what saves the fields, so the file is read right after it.
        gui.Close()

        Dim sSaved As String = File.ReadAllText(SettingsFile)
        Assert.Contains("host=home.example.org", sSaved)
        Assert.DoesNotContain("s3cret", sSaved)
        ' This assertion needs AES_Encrypt to give the same text each time for the same input,
        ' because it compares against a second encryption of the password.
        Assert.Contains("pass=" & TextCrypters.AESCrypter.AES_Encrypt("s3cret"), sSaved)

        gui = New frmGUI
        gui.Show()
        Assert.Equal("ddns.test", gui.txtServer.Text)
        ' txtURL was never set, so on reopening it shows the default path.
        Assert.Equal("/zalsanex/zalsanex.php", gui.txtURL.Text)
        Assert.Equal("home.example.org", gui.txtHost.Text)
        Assert.Equal("alice", gui.txtUser.Text)
        Assert.Equal("s3cret", gui.txtPass.Text)
        gui.Close()
    End Sub

    <Fact>
    Public Sub IniFileKeepsOtherKeysAndGivesDefaultsForWhatIsMissing()
        ' GetTempFileName creates the file, and deleting it leaves a free path, so the first
        ' LoadString hits the missing-file case.
        Dim sFile As String = Path.GetTempFileName()
        File.Delete(sFile)
        Dim ini As New IniFile(sFile)
        Assert.Equal("none", ini.LoadString("A", "x", "none"))

        File.WriteAllLines(sFile, {"[A]", "x=1", "[B]", "y=2"})
        ' "a" and "X" match "[A]" and "x=1" ignoring case, so that line is replaced by "X=10" in
        ' the caller's spelling. z is then inserted before "[B]", and C is appended with its own
        ' header.
        ini.SaveString("a", "X", "10")
        ini.SaveString("A", "z", "3")
        ini.SaveString("C", "w", "4")
        Assert.Equal({"[A]", "X=10", "z=3", "[B]", "y=2", "[C]", "w=4"}, File.ReadAllLines(sFile))
        Assert.Equal("2", ini.LoadString("B", "y", "none"))
        ' x exists only under [A], and findKey stops at the "[B]" header, so the default comes
        ' back.
        Assert.Equal("none", ini.LoadString("B", "x", "none"))
        Assert.Equal("none", ini.LoadString("D", "y", "none"))
        File.Delete(sFile)
    End Sub
End Class

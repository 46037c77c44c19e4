Imports Microsoft.Win32
Imports AutomationBackUp
Imports AutomationBackUp.EasyBackUp

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's jobs, driven through its own forms. The run's HOME is a temporary one (see the
''' README's test command): each test starts with no settings and no last-run date.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance, so this GUID-named folder keeps every test's files apart;
    ''' the "N" format is 32 hex digits with no hyphens.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "ebu" & Guid.NewGuid().ToString("N"))
    Private ReadOnly dest As String = Path.Combine(dir, "dest")

    ''' <summary>
    ''' Runs before each test and wipes the settings folder and the registry key, so no test sees
    ''' another's settings or last-run date.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(Ui.SettingDir) Then Directory.Delete(Ui.SettingDir, True)
        ' The False argument keeps this from throwing when the key is already gone.
        Registry.CurrentUser.DeleteSubKeyTree("Software\SolvoLia", False)
        ' ModeNo outlives a single test, so it is reset here to keep an earlier test's value from
        ' carrying over.
        ModeNo = 0
        Directory.CreateDirectory(dest)
    End Sub

    ''' <summary>
    ''' Only the temporary tree is removed here; settings and registry are cleared by the next
    ''' test's constructor instead.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Makes a folder under the test's own, holding f.txt, and gives its path written with "\".</summary>
    Private Function Folder(name As String) As String
        Directory.CreateDirectory(Path.Combine(dir, name))
        ' The file's text is the folder name, so a copy can later be traced back to its source, as
        ' the "b/Docs" check does.
        File.WriteAllText(Path.Combine(dir, name, "f.txt"), name)
        ' Combine leaves the "/" inside name, giving e.g. "...\a/Docs"; the replace makes it
        ' "...\a\Docs" so it equals the paths the settings dialog lists.
        Return Path.Combine(dir, name).Replace("/", "\")
    End Function

    Private Shared Function LastRun() As Object
        ' With no key, OpenSubKey gives Nothing and ?. passes it on, so this is Nothing until a
        ' backup has written its date.
        Return Registry.CurrentUser.OpenSubKey("Software\SolvoLia\EBU")?.GetValue("Date")
    End Function

    Private Shared Sub ClickBackup()
        ' Open throws NotOpen until the main window is up and active, so the step waits its turn.
        Ui.Open(Of FrmButton)().BtnOK.PerformClick()
    End Sub

    Private Shared Sub ClickExit()
        ' Clicking the exit item closes the main window, which ends Main and lets Start return.
        Ui.Open(Of FrmButton)().終了XToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub FirstStartWritesDefaultsAndAsksForTheOptions()
        Dim user As New Ui, label As String = Nothing
        user.Start({},
                 Sub()
                     ' As a user does, Cancel waits until the notice that Activated shows is answered.
                     If user.Boxes.Count = 0 Then Throw New Ui.NotOpen
                     Ui.Open(Of frmSetting)().btnNG.PerformClick()
                 End Sub,
                 Sub() Ui.Open(Of frmOption)().btnNG.PerformClick(),
                 Sub() label = Ui.Open(Of FrmButton)().STLabel.Text,
                 AddressOf ClickExit)
        ' Both dialogs were cancelled, yet defaults were still written: the desktop as target,
        ' value 1, and the Personal folder as the only source.
        Dim ini = Ui.Load(Of EBUini)("Settingini.xml")
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), ini.Sakipath)
        Assert.Equal(1S, ini.MakeSakiPath)
        Assert.Equal({Environment.GetFolderPath(Environment.SpecialFolder.Personal)}, ini.MotoPath)
        Dim opt = Ui.Load(Of EBUOpt)("Option.xml")
        Assert.Equal({0S, 0S}, {opt.StartUp, opt.AutoBackUp})
        ' Single shows that exactly one box appeared over the whole run.
        Assert.StartsWith("設定画面を開きました。", Assert.Single(user.Boxes))
        Assert.Equal("前回実行日時が取得できません。", label)
    End Sub

    <Fact>
    Public Sub BackupCopiesTheSourcesAndKeepsTheDate()
        ' A leftover backup folder with a stray file shows that a run replaces what was there.
        Dim bk = Path.Combine(dest, "EasyBackUpFolder")
        Directory.CreateDirectory(bk)
        File.WriteAllText(Path.Combine(bk, "old.txt"), "")
        ' Value 1 gives the fixed name EasyBackUpFolder; the two "Docs" sources collide, and the
        ' last source does not exist.
        Ui.SaveSettings(dest, 1, Folder("a/Docs"), Folder("b/Docs"), Folder("c/Music"), dir & "\none")
        Dim user As New Ui
        user.Start({}, AddressOf ClickBackup)
        ' The missing source produces no folder and no box; the names are sorted so the check does
        ' not depend on listing order.
        Assert.Equal({"Docs", "Docs(2)", "Music"}, Directory.GetDirectories(bk).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        ' The second "Docs" in the list becomes "Docs(2)", as its f.txt still holds "b/Docs".
        Assert.Equal("b/Docs", File.ReadAllText(Path.Combine(bk, "Docs(2)", "f.txt")))
        ' Nothing but the backup folder is left in the target.
        Assert.Equal({bk}, Directory.GetFileSystemEntries(dest))
        Assert.False(File.Exists(Path.Combine(bk, "old.txt")))
        Assert.Equal({"バックアップ処理中"}, user.Waits)
        Assert.Equal({"バックアップが正常に終了しました。"}, user.Boxes)
        ' The date is stored as text, four-digit year and dot-separated parts, then hours and
        ' minutes.
        Dim stamp = CStr(LastRun())
        Assert.Matches("^\d{4}\.\d\d\.\d\d \d\d:\d\d$", stamp)
        Dim label As String = Nothing
        ' A second start, with a new Ui, shows that the main window reads this date back.
        Call New Ui().Start({}, Sub() label = Ui.Open(Of FrmButton)().STLabel.Text, AddressOf ClickExit)
        Assert.Equal("前回実行：" & stamp, label)
    End Sub

    <Fact>
    Public Sub DateStampChoiceNamesTheBackupFolder()
        Ui.SaveSettings(dest, 0, Folder("a/Docs"))
        ' Taken before the run and again after it, so the folder name must fall between the two
        ' even if the minute changes mid-run.
        Dim before = "EasyBackUpFolder_" & Now.ToString("yyyyMMddHHmm")
        Call New Ui().Start({}, AddressOf ClickBackup)
        Dim name = Path.GetFileName(Assert.Single(Directory.GetDirectories(dest)))
        Assert.InRange(name, before, "EasyBackUpFolder_" & Now.ToString("yyyyMMddHHmm"))
        Assert.True(File.Exists(Path.Combine(dest, name, "Docs", "f.txt")))
    End Sub

    <Fact>
    Public Sub BackupToAMissingDestinationIsRefused()
        ' The target does not exist, so the backup must stop before touching anything.
        Ui.SaveSettings(dir & "/none", 1, Folder("a/Docs"))
        Dim user As New Ui
        user.Start({}, AddressOf ClickBackup, AddressOf ClickExit)
        Assert.StartsWith("バックアップ先フォルダとして存在しないフォルダパスが指定されています。", Assert.Single(user.Boxes))
        ' Only "a" and "dest" remain under dir, so the refused run created no target folder.
        Assert.Equal({"a", "dest"}, Directory.GetDirectories(dir).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Assert.Empty(Directory.GetFileSystemEntries(dest))
        Assert.Null(LastRun())
    End Sub

    <Fact>
    Public Sub HiddenStartBacksUpWithNoWindowOrMessage()
        Ui.SaveSettings(dest, 1, Folder("a/Docs"))
        Dim user As New Ui
        ' With no steps queued, Start returns only when the program ends by itself without any
        ' window to click.
        user.Start({"A"})
        Assert.True(File.Exists(Path.Combine(dest, "EasyBackUpFolder", "Docs", "f.txt")))
        ' Both options are off from SaveSettings, so the copy runs without asking and without a
        ' wait window.
        Assert.Empty(user.Boxes)
        Assert.Empty(user.Waits)
        Assert.NotNull(LastRun())
    End Sub

    <Fact>
    Public Sub HiddenStartAskingFirstCopiesNothingOnNo()
        Ui.SaveSettings(dest, 1, Folder("a/Docs"))
        ' Must follow SaveSettings, which resets both options to 0.
        Ui.SaveOptions(1, 1)
        Dim user As New Ui With {.Answer = DialogResult.No}
        ' The lower-case "a" also starts the automatic run, and with asking on, the box comes
        ' first.
        user.Start({"a"})
        Assert.StartsWith("自動バックアップが起動されました。", Assert.Single(user.Boxes))
        Assert.Empty(Directory.GetFileSystemEntries(dest))
    End Sub

    <Fact>
    Public Sub OptionsSaveTheChoicesAndTheRunEntry()
        Ui.SaveSettings(dest, 1, Folder("a/Docs"))
        ' The key is read again at each GetValue, so later changes show through this one handle.
        Dim run = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Dim show = Sub() Call New frmOption().ShowDialog()
        Call New Ui().Run(show,
            Sub()
                With Ui.Open(Of frmOption)()
                    .rbtn1_1.PerformClick()
                    .rbtn2_1.PerformClick()
                    .btnOK.PerformClick()
                End With
            End Sub)
        Dim opt = Ui.Load(Of EBUOpt)("Option.xml")
        Assert.Equal({1S, 1S}, {opt.StartUp, opt.AutoBackUp})
        ' The Run entry is the quoted program path followed by " A", the argument for an automatic
        ' start.
        Dim entry = CStr(run.GetValue("AutomationBackUp"))
        Assert.StartsWith("""" & Application.StartupPath & "\", entry)
        Assert.EndsWith(".exe"" A", entry)

        ' Starts True so that the False check proves the panel state really was read.
        Dim confirmEnabled As Boolean = True
        Call New Ui().Run(show,
            Sub()
                With Ui.Open(Of frmOption)()
                    ' Reopening the dialog shows the saved choice again.
                    Assert.True(.rbtn2_1.Checked)
                    ' Turning start-up off disables the confirmation panel, clears both options,
                    ' and removes the Run entry.
                    .rbtn1_2.PerformClick()
                    confirmEnabled = .pnl2.Enabled
                    .btnOK.PerformClick()
                End With
            End Sub)
        Assert.False(confirmEnabled)
        opt = Ui.Load(Of EBUOpt)("Option.xml")
        Assert.Equal({0S, 0S}, {opt.StartUp, opt.AutoBackUp})
        Assert.Null(run.GetValue("AutomationBackUp"))

        Call New Ui().Run(show,
            Sub()
                With Ui.Open(Of frmOption)()
                    .rbtn1_1.PerformClick()
                    ' Cancel after choosing start-up leaves Option.xml and the Run key as they
                    ' were.
                    .btnNG.PerformClick()
                End With
            End Sub)
        Assert.Equal(0S, Ui.Load(Of EBUOpt)("Option.xml").StartUp)
        Assert.Null(run.GetValue("AutomationBackUp"))
    End Sub

    <Fact>
    Public Sub SettingsLoadEditAndSave()
        Dim docs = Folder("a/Docs"), pics = Folder("b/Pics"), music = Folder("c/Music")
        Ui.SaveSettings(dest, 1, docs)
        Dim user As New Ui
        user.Run(Sub() Call New frmSetting().ShowDialog(),
            Sub()
                With Ui.Open(Of frmSetting)()
                    Assert.Equal(dest, .txtSaki.Text)
                    Assert.True(.rbtn1_2.Checked)
                    Assert.Equal({docs}, .lstMoto.Items.Cast(Of String))
                    ' Music is added, the missing path and the repeated docs are each refused with
                    ' a box, and pics is added.
                    For Each typed In {music, dir & "\none", docs, pics}
                        .txtMoto.Text = typed
                        .btnMotoAdd.PerformClick()
                    Next
                    .lstMoto.SelectedItem = pics
                    .btnDel.PerformClick()
                    ' This choice saves MakeSakiPath as 0.
                    .rbtn1_1.PerformClick()
                    .btnOK.PerformClick()
                End With
            End Sub)
        ' Boxes arrive in typing order: missing folder first, then duplicate.
        Assert.Equal({"フォルダが存在しません。", "フォルダパスが重複しています。"}, user.Boxes)
        Assert.Equal({"整合性チェック中"}, user.Waits)
        Dim ini = Ui.Load(Of EBUini)("Settingini.xml")
        Assert.Equal(dest, ini.Sakipath)
        Assert.Equal(0S, ini.MakeSakiPath)
        ' Sources keep their listing order, with pics removed.
        Assert.Equal({docs, music}, ini.MotoPath)
    End Sub

    ''' <summary>A share target (\\server\share) has no drive letter, and a listed source may have gone since.</summary>
    <Fact>
    Public Sub SettingsSaveAShareTargetAndAMissingSource()
        ' The added backslash yields a target with no drive letter in front; gone is listed but
        ' never created.
        Dim docs = Folder("a/Docs"), gone = dir.Replace("/", "\") & "\gone", share = "\" & dest.Replace("/", "\")
        Ui.SaveSettings(dest, 1, docs, gone)
        Call New Ui().Run(Sub() Call New frmSetting().ShowDialog(),
            Sub()
                With Ui.Open(Of frmSetting)()
                    .txtSaki.Text = share
                    .btnOK.PerformClick()
                End With
            End Sub)
        Dim ini = Ui.Load(Of EBUini)("Settingini.xml")
        Assert.Equal(share, ini.Sakipath)
        ' OK keeps a source that no longer exists.
        Assert.Equal({docs, gone}, ini.MotoPath)
    End Sub

    ''' <summary>OK with settings that chkData refuses, or Cancel, leaves Settingini.xml as it was.</summary>
    <Theory>
    <InlineData("no destination", "バックアップ先フォルダが指定されていません。")>
    <InlineData("no source", "バックアップ元フォルダが指定されていません。")>
    <InlineData("destination in a source", "バックアップ先フォルダとバックアップ元フォルダの指定が不正です。")>
    <InlineData("sources overlap, No", "バックアップ元フォルダに指定されたいくつかのフォルダが重複する関係にあります。")>
    <InlineData("same drive, No", "バックアップ元フォルダにバックアップ先と同じドライブのデータが指定されています。")>
    <InlineData("cancel", Nothing)>
    Public Sub SettingsRefusedOrCancelledSaveNothing(change As String, refusal As String)
        Dim docs = Folder("a/Docs")
        Ui.SaveSettings(dest, 1, docs)
        ' The file's text is kept so any rewrite, even an identical one, would show up only if its
        ' content changed.
        Dim saved = File.ReadAllText(Ui.SettingDir & "Settingini.xml")
        ' No declines the Yes/No questions that the two "No" cases ask.
        Dim user As New Ui With {.Answer = DialogResult.No}
        user.Run(Sub() Call New frmSetting().ShowDialog(),
            Sub()
                With Ui.Open(Of frmSetting)()
                    Select Case change
                        Case "no destination" : .txtSaki.Text = ""
                        Case "no source" : .lstMoto.Items.Clear()
                        ' A target inside the source docs is refused.
                        Case "destination in a source" : .txtSaki.Text = Folder("a/Docs/bk")
                        ' A folder inside docs overlaps the existing source.
                        Case "sources overlap, No" : .txtMoto.Text = Folder("a/Docs/sub")
                        Case "same drive, No" : .txtMoto.Text = Folder("b").Replace("\", "/")
                        Case "cancel" : .txtSaki.Text = dir
                    End Select
                    ' Add is clicked in every case, so only the cases that typed a path change the
                    ' list.
                    .btnMotoAdd.PerformClick()
                    ' The cancel case skips OK, so Cancel is the only button that acts.
                    If refusal IsNot Nothing Then .btnOK.PerformClick()
                End With
            End Sub,
            Sub() Ui.Open(Of frmSetting)().btnNG.PerformClick())
        ' Only the text before the first carriage return is compared, since some boxes continue on
        ' further lines.
        Assert.Equal(If(refusal Is Nothing, {}, {refusal}), user.Boxes.Select(Function(b) b.Split(ControlChars.Cr)(0)))
        Assert.Equal(saved, File.ReadAllText(Ui.SettingDir & "Settingini.xml"))
    End Sub

    <Fact>
    Public Sub ExitFromTheFileMenuClosesTheMainWindow()
        ' The test passes when the program ends within the 60 seconds that Run waits.
        Ui.SaveSettings(dest, 1, Folder("a/Docs"))
        ' Start returns only once the program has ended, as it does when its main window closes.
        Call New Ui().Start({}, AddressOf ClickExit)
    End Sub

    <Fact>
    Public Sub DirectorySizeTotalsTheFolderTree()
        Directory.CreateDirectory(Path.Combine(dir, "x/y/z"))
        ' 10 bytes at the top plus 100 two levels down give 110; the empty z and the empty dest
        ' folder add nothing.
        File.WriteAllBytes(Path.Combine(dir, "a.bin"), New Byte(9) {})
        File.WriteAllBytes(Path.Combine(dir, "x/y/b.bin"), New Byte(99) {})
        Assert.Equal(110L, GetDirectorySize(New DirectoryInfo(dir)))
    End Sub
End Class

' One test for each job, through the window or dialog that offers it.
Public Class JobTests

    ''' <summary>
    ''' OpenMain sets cIni.INIT_FOLDER before the form is built, so the node the form selects on
    ''' start, turned back into a disk path by DiskPath, should be exactly the inner "site" folder
    ''' rather than the folder NewFolder returned.
    ''' </summary>
    <Fact>
    Public Sub Start_SelectsTheStartFolderFromTheIni()
        Dim site As String = NewFolder("site")
        Dim form As MainForm = OpenMain(Path.Combine(site, "site"))

        Assert.Equal(Path.Combine(site, "site"), DiskPath(form.TreeViewForFolder.SelectedNode))
        form.Hide()
    End Sub

    <Fact>
    Public Sub Browse_ExpandingANodeListsItsSubfoldersButNotHiddenOnes()
        ' The start folder is top, so the selected node is top and "site" is one of its children;
        ' ".hidden" starts with a dot, which FolderAttribute reports as 1 in RuleTests.
        Dim top As String = NewFolder("site", Path.Combine("site", "a"), Path.Combine("site", "b"), Path.Combine("site", ".hidden"))
        Dim form As MainForm = OpenMain(top)
        ' Single throws unless exactly one child is named "site", so the lookup itself checks that
        ' the folder is listed once.
        Dim site As TreeNode = form.TreeViewForFolder.SelectedNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "site")

        site.Expand()

        ' Sorting makes the check independent of the order in which the tree adds the subfolders.
        Assert.Equal({"a", "b"}, site.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).OrderBy(Function(s) s))
        form.Hide()
    End Sub

    <Fact>
    Public Sub Thumbnails_ListTheFoldersJpegsAndLeaveDamagedAndLockedOnesOut()
        ' Five files, one of each kind: a.jpg carries a record, b.jpg has no comment record,
        ' broken.jpg is text under a JPEG name, notes.txt is not a JPEG, and locked.jpg is held
        ' open below; only the first two may appear.
        Dim site As String = NewFolder()
        MakePhoto(Path.Combine(site, "a.jpg"))
        MakePhoto(Path.Combine(site, "b.jpg"), prefix:=Nothing)
        File.WriteAllText(Path.Combine(site, "broken.jpg"), "not a picture")
        File.WriteAllText(Path.Combine(site, "notes.txt"), "")
        MakePhoto(Path.Combine(site, "locked.jpg"))

        Dim form As MainForm
        ' FileShare.None keeps locked.jpg unopenable only while OpenMain loads the folder, and the
        ' lock is released before the assertions run.
        Using lock As New FileStream(Path.Combine(site, "locked.jpg"), FileMode.Open, FileAccess.Read, FileShare.None)
            form = OpenMain(site)
        End Using

        Assert.Equal({"a.jpg", "b.jpg"}, form.ListViewForImage.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s))
        ' Skipping the broken and locked files must still leave the list enabled once loading
        ' ends.
        Assert.True(form.ListViewForImage.Enabled)
        form.Hide()
    End Sub

    <Fact>
    Public Sub SelectAll_SelectsEveryPhotoAndDeselectAllNone()
        Dim site As String = NewFolder()
        MakePhoto(Path.Combine(site, "a.jpg"))
        MakePhoto(Path.Combine(site, "b.jpg"))
        Dim form As MainForm = OpenMain(site)

        ' The menu items are driven with PerformClick, so the counts test the menu handlers rather
        ' than the ListView alone.
        form.Menu_File_SelectAll.PerformClick()
        Assert.Equal(2, form.ListViewForImage.SelectedItems.Count)

        form.Menu_File_NonSelectAll.PerformClick()
        Assert.Equal(0, form.ListViewForImage.SelectedItems.Count)
        form.Hide()
    End Sub

    <Fact>
    Public Sub Refresh_ShowsAPhotoAddedSince()
        Dim site As String = NewFolder()
        MakePhoto(Path.Combine(site, "a.jpg"))
        Dim form As MainForm = OpenMain(site)
        ' new.jpg is written after the form has loaded, so only Menu_File_ReNew can bring it into
        ' the list.
        MakePhoto(Path.Combine(site, "new.jpg"))

        form.Menu_File_ReNew.PerformClick()

        Assert.Contains("new.jpg", form.ListViewForImage.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        ' Refreshing must keep the same folder selected in the tree.
        Assert.Equal(site, DiskPath(form.TreeViewForFolder.SelectedNode))
        form.Hide()
    End Sub

    <Fact>
    Public Sub Check_MovesEachPhotoByItsResultLogsItAndShowsTheCounts()
        Dim site As String = NewFolder()
        ' A fresh log folder means the single file found there later belongs to this check.
        cIni.LOG_FOLDER = NewFolder()
        MakePhoto(Path.Combine(site, "ok.jpg"))
        ' Each photo is built to land in one place: ok and ks (another prefix) pass, image's extra
        ' byte breaks its hash, date's record is a day after its EXIF date, none has no record,
        ' and png.jpg holds PNG bytes.
        MakePhoto(Path.Combine(site, "ks.jpg"), prefix:="KS")
        MakePhoto(Path.Combine(site, "image.jpg"), damaged:=True)
        MakePhoto(Path.Combine(site, "date.jpg"), recordDate:="2026:12:02 09:30:00")
        MakePhoto(Path.Combine(site, "none.jpg"), prefix:=Nothing)
        Using png As New Bitmap(20, 20)
            png.Save(Path.Combine(site, "png.jpg"), Imaging.ImageFormat.Png)
        End Using
        Dim form As MainForm = OpenMain(site)
        form.Menu_File_SelectAll.PerformClick()

        ' WithDialogs closes each message box and keeps its text, so Single below asserts that the
        ' check showed exactly one box, the summary.
        Dim messages As List(Of String) = WithDialogs(Sub() form.Menu_File_Check.PerformClick())

        ' Single asserts that one run makes exactly one HashCheck_ folder inside the checked
        ' folder.
        Dim result As String = Directory.GetDirectories(site, "HashCheck_*").Single()
        Dim names = Function(folder As String) Directory.GetFiles(Path.Combine(result, folder)).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s)
        Assert.Equal({"ks.jpg", "ok.jpg"}, names("OK"))
        Assert.Equal({"png.jpg"}, names("NG"))
        Assert.Equal({"image.jpg"}, names(Path.Combine("NG", "画像")))
        Assert.Equal({"date.jpg"}, names(Path.Combine("NG", "撮影日時")))
        ' A photo without a record is not moved anywhere; it stays in the checked folder.
        Assert.True(File.Exists(Path.Combine(site, "none.jpg")))

        Dim rows As String() = File.ReadAllLines(Directory.GetFiles(cIni.LOG_FOLDER).Single())
        ' Seven rows are the header plus one row for each of the six selected files, none.jpg
        ' included under NT.
        Assert.Equal(7, rows.Length)
        ' The row holds the path as the tree gives it: "/home/wt1" is "/home\wt1".
        Assert.Contains(rows, Function(r) r.EndsWith(",NT," & Path.GetFileName(site) & ",/" & site.Substring(1).Replace("/", "\") & "\none.jpg"))

        ' The counts trace the files above: 6 checked, 2 passed (ok, ks), 1 plain failure (png), 1
        ' image failure, 1 date failure, and 1 out of scope (none).
        Dim summary As String = messages.Single()
        Assert.Contains("チェックファイル数　　　　　　　　：6 ファイル", summary)
        Assert.Contains("チェック正常ファイル数　　　　　　：2 ファイル", summary)
        Assert.Contains("チェック異常ファイル数　　　　　　：1 ファイル", summary)
        Assert.Contains("チェック異常（画像）ファイル数　　：1 ファイル", summary)
        Assert.Contains("チェック異常（撮影日付）ファイル数：1 ファイル", summary)
        Assert.Contains("チェック対象外ファイル数　　　　　：1 ファイル", summary)
        form.Hide()
    End Sub

    <Fact>
    Public Sub Check_WithNothingSelectedAsksForAPhotoAndMakesNoFolder()
        Dim site As String = NewFolder()
        MakePhoto(Path.Combine(site, "ok.jpg"))
        Dim form As MainForm = OpenMain(site)

        ' SelectAll is not clicked here, so the check has no photo to work on.
        Dim messages As List(Of String) = WithDialogs(Sub() form.Menu_File_Check.PerformClick())

        Assert.Equal({MESSAGE_GUIDE_002}, messages)
        ' No subfolder at all may appear, so no HashCheck_ folder was made.
        Assert.Empty(Directory.GetDirectories(site))
        form.Hide()
    End Sub

    <Fact>
    Public Sub Check_APhotoGoneBeforeItsMoveIsReportedAndTheWindowTakesInputAgain()
        Dim site As String = NewFolder()
        cIni.LOG_FOLDER = NewFolder()
        MakePhoto(Path.Combine(site, "gone.jpg"))
        Dim form As MainForm = OpenMain(site)
        form.Menu_File_SelectAll.PerformClick()
        ' gone.jpg is still listed and selected but missing on disk, so the check meets the
        ' failure only when it reaches that file.
        File.Delete(Path.Combine(site, "gone.jpg"))

        Dim messages As List(Of String) = WithDialogs(Sub() form.Menu_File_Check.PerformClick())

        ' The exception must be shown as a message box by the check itself; had it reached
        ' Application.ThreadException, the failure kept by Helpers would fail this test in
        ' WithDialogs.
        Assert.StartsWith("System.IO.FileNotFoundException", messages.Single())
        ' After the failure the menu must be enabled again and the progress window closed.
        Assert.True(form.MenuBar.Enabled)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is Progress)
        form.Hide()
    End Sub

    <Fact>
    Public Sub Settings_ShowTheIniFoldersAndSaveTheEditedOnes()
        Dim start As String = NewFolder()
        Dim form As MainForm = OpenMain(start)
        ' Set after OpenMain so the dialog must read the value when it opens.
        cIni.LOG_FOLDER = "/var/log/site"
        Dim shown As String() = Nothing

        Dim messages As List(Of String) = WithDialogs(
            Sub() form.Menu_Setting_Setting.PerformClick(),
            Sub(dialog)
                Dim setting As Setting = DirectCast(dialog, Setting)
                ' Read before editing, this captures what the dialog loaded from the ini.
                shown = {setting.TxtInitFolder.Text, setting.TxtLogFolder.Text}
                ' The spaces around the path check that Save trims it, as the assertion on
                ' INIT_FOLDER below expects.
                setting.TxtInitFolder.Text = " /srv/photos "
                setting.TxtLogFolder.Text = "/srv/logs"
                setting.BTNSave.PerformClick()
            End Sub)

        Assert.Equal({start, "/var/log/site"}, shown)
        Assert.Equal({MESSAGE_GUIDE_001}, messages)
        Assert.Equal("/srv/photos", cIni.INIT_FOLDER)
        Assert.Equal("/srv/logs", cIni.LOG_FOLDER)
        ' The main window must be enabled again once the dialog closes.
        Assert.True(form.Enabled)

        WithDialogs(Sub() form.Menu_Setting_Setting.PerformClick(),
                    Sub(dialog)
                        Dim setting As Setting = DirectCast(dialog, Setting)
                        setting.TxtInitFolder.Text = "/srv/other"
                        ' Cancel must discard the edit, so INIT_FOLDER keeps the saved value.
                        setting.BTNCancel.PerformClick()
                    End Sub)

        Assert.Equal("/srv/photos", cIni.INIT_FOLDER)
        Assert.True(form.Enabled)
        form.Hide()
    End Sub

    <Fact>
    Public Sub Help_HandsTheManualNextToTheExeToTheOpener()
        Dim form As MainForm = OpenMain(NewFolder())
        ' AppPath ends in "/" because the expected path below is AppPath joined directly to the
        ' manual's file name.
        AppPath = Path.GetDirectoryName(GetType(MainForm).Assembly.Location) & "/"
        Dim bin As String = NewFolder(), record As String = Path.Combine(bin, "opened")
        ' A fake xdg-open placed first on PATH writes its first argument to record, showing which
        ' path the help item handed to the opener.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "printf %s ""$1"" > '" & record & "'" & vbLf)
        Process.Start("chmod", "+x " & bin & "/xdg-open").WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            form.Menu_Help_Help.PerformClick()
            ' The opener runs as a separate process, so the test polls for up to 50 times 100 ms,
            ' five seconds.
            For i As Integer = 1 To 50
                If File.Exists(record) Then Exit For
                Threading.Thread.Sleep(100)
            Next
        Finally
            ' PATH is restored in Finally so later tests never see the fake opener.
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try

        Assert.Equal(AppPath & "マニュアル.pdf", File.ReadAllText(record))
        form.Hide()
    End Sub

    <Fact>
    Public Sub Help_WithoutTheManualSaysItIsMissing()
        Dim form As MainForm = OpenMain(NewFolder())
        ' A new empty folder holds no manual, so the help item must report it missing.
        AppPath = NewFolder() & "/"

        Dim messages As List(Of String) = WithDialogs(Sub() form.Menu_Help_Help.PerformClick())

        Assert.Equal({MESSAGE_ERROR_002}, messages)
        form.Hide()
    End Sub

    <Fact>
    Public Sub Version_ShowsTheTitleAndALineForEachListedFile()
        Dim form As MainForm = OpenMain(NewFolder())
        Dim title As String = Nothing, lines As String() = Nothing

        WithDialogs(Sub() form.Menu_Help_Splash.PerformClick(),
                    Sub(dialog)
                        Dim splash As Splash = DirectCast(dialog, Splash)
                        title = splash.LBLTitle.Text
                        ' LBLVersion holds one line per listed file, split on Environment.NewLine.
                        lines = splash.LBLVersion.Text.Split({Environment.NewLine}, StringSplitOptions.None)
                        ' Closing the splash ends the modal dialog, which lets PerformClick and
                        ' WithDialogs return.
                        splash.Close()
                    End Sub)

        Assert.Equal("(TELREDOR)チェックツール Ver. 1.11", title)
        Assert.Equal(3, lines.Length)
        Assert.StartsWith("WelbeMex.exe ", lines(0))
        Assert.StartsWith("TELREDOR_CheckHash.dll ", lines(1))
        Assert.Equal("msvcr100.dll は見つかりませんでした。", lines(2))
        form.Hide()
    End Sub

    ' End stops the whole process, so the program runs as a process of its own here.
    <Fact>
    Public Sub Exit_CtrlEEndsTheProgram()
        ' The program is expected beside the test assembly and is run under mono without a shell.
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(MainForm).Assembly.Location), "WelbeMex.exe")
        Using program As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
            Try
                ' The test's own main windows are hidden, so the visible one is the program's.
                Dim shown As Boolean = False
                ' xdotool prints window ids for visible windows whose name matches TELREDOR; any
                ' output means the program's window is up, and the test waits up to 60 times 500
                ' ms, thirty seconds.
                For i As Integer = 1 To 60
                    Using search As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name TELREDOR") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                        shown = search.StandardOutput.ReadToEnd().Trim() <> ""
                    End Using
                    If shown Then Exit For
                    Threading.Thread.Sleep(500)
                Next
                Assert.True(shown)
                ' The extra second lets the window settle before the key is sent to whatever
                ' window holds the focus.
                Threading.Thread.Sleep(1000)

                Process.Start("xdotool", "key ctrl+e").WaitForExit()

                ' WaitForExit returns False if the program is still running after 20 seconds.
                Assert.True(program.WaitForExit(20000))
            Finally
                ' Killing in Finally keeps a failed test from leaving the program running.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

End Class

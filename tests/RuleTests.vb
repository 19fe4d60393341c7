Imports System.Text.RegularExpressions

' The rules that the jobs rest on.
Public Class RuleTests

    <Fact>
    Public Sub Ini_ReadsTheDefaultReplacesAValueAndDeletesAKey()
        ' Deleting the ini first makes the read fall back to its default, an empty string.
        File.Delete(cIni.FILE_ID)
        Assert.Equal("", cIni.LOG_FOLDER)

        cIni.LOG_FOLDER = "/a"
        cIni.INIT_FOLDER = "/start"
        ' Writing LOG_FOLDER again, with another key written in between, must replace its value
        ' rather than add a second one.
        cIni.LOG_FOLDER = "/b"
        Assert.Equal("/b", cIni.LOG_FOLDER)

        ' Nothing removes the key from the file while the other key keeps its value.
        cIni.LOG_FOLDER = Nothing
        Assert.Equal("", cIni.LOG_FOLDER)
        Assert.Equal("/start", cIni.INIT_FOLDER)
        Assert.DoesNotContain("LOG_FOLDER", File.ReadAllText(cIni.FILE_ID))
    End Sub

    <Fact>
    Public Sub LogFileName_IsTheFoldersLastPartAndATimestamp()
        SetLogFileName("C:\Photos\SiteA")
        Assert.Matches("^SiteA_HashCheck_\d{14}\.csv$", LOG_FILE_NAME)

        ' With a trailing backslash the last part is empty, so the name starts with the
        ' underscore.
        SetLogFileName("C:\Photos\")
        Assert.Matches("^_HashCheck_\d{14}\.csv$", LOG_FILE_NAME)
    End Sub

    <Fact>
    Public Sub Log_WritesItsHeaderOnceAndTurnsCommasFullWidth()
        cIni.LOG_FOLDER = NewFolder()
        SetLogFileName("site")

        ' The header is written once for both rows, commas become full-width "，" so each row keeps
        ' four columns, and the site column is the path's parent folder, "si，te" here.
        SystemLog("OK", "/tmp\si,te\a.jpg")
        SystemLog("N,G", "/tmp\\site\b.jpg")

        Dim rows As String() = File.ReadAllLines(Path.Combine(cIni.LOG_FOLDER, LOG_FILE_NAME))
        Assert.Equal(3, rows.Length)
        Assert.Equal("チェック日時,チェック結果,工事名,ファイルパス", rows(0).TrimStart(ChrW(&HFEFF)))
        Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d,OK,si，te,/tmp\\si，te\\a\.jpg$", rows(1))
        ' The doubled backslash in the second path comes out single in the logged path.
        Assert.EndsWith(",N，G,site,/tmp\site\b.jpg", rows(2))
    End Sub

    <Fact>
    Public Sub Summary_CountsEachResultWithThousandsSeparators()
        ' The arguments are, in order, checked, passed, failed, image failures, date failures and
        ' out of scope; 1234 is shown as "1,234".
        Dim summary As String() = GetResultMessage(1234, 1000, 2, 3, 4, 225).Split({vbCrLf}, StringSplitOptions.None)

        Assert.Equal({"【信憑性チェックの実行結果】",
                      "チェックファイル数　　　　　　　　：1,234 ファイル",
                      "チェック正常ファイル数　　　　　　：1,000 ファイル",
                      "チェック異常ファイル数　　　　　　：2 ファイル",
                      "チェック異常（画像）ファイル数　　：3 ファイル",
                      "チェック異常（撮影日付）ファイル数：4 ファイル",
                      "チェック対象外ファイル数　　　　　：225 ファイル"}, summary)
    End Sub

    <Fact>
    Public Sub SpecialFolderPath_BecomesTheSystemPath()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\a", ChangeSpecialFolderPath("デスクトップ\a"))
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\b", ChangeSpecialFolderPath("マイドキュメント\b"))
        ' The leading "/\" of a disk node's path collapses to "/".
        Assert.Equal("/tmp\site", ChangeSpecialFolderPath("/\tmp\site"))
    End Sub

    <Fact>
    Public Sub Thumbnail_KeepsTheAspectRatioCentredInItsBox()
        Using photo As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(photo)
            g.Clear(Color.Red)
            ' 400x300 scaled to the 150 width is 0.375, giving 112 rows after truncating 112.5;
            ' (170 - 112) / 2 = 29, so rows 29 to 140 are red and rows 27 and 142 stay
            ' transparent.
            Using thumb As Bitmap = DirectCast(MainForm.CreateThumbnail(photo, 150, 170), Bitmap)
                Assert.Equal(New Size(150, 170), thumb.Size)
                ' 150x112 drawn at (0, 29): empty above and below, red within.
                Assert.Equal(0, thumb.GetPixel(75, 27).A)
                Assert.Equal(Color.Red.ToArgb(), thumb.GetPixel(75, 31).ToArgb())
                Assert.Equal(Color.Red.ToArgb(), thumb.GetPixel(75, 138).ToArgb())
                Assert.Equal(0, thumb.GetPixel(75, 142).A)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Tree_HasTheSpecialFoldersAndTheDiskAndMarksOnlyFoldersWithVisibleSubfolders()
        Dim top As String = NewFolder("leaf", "branch", Path.Combine("branch", "inner"), ".hidden")
        Dim form As MainForm = OpenMain(top)

        Dim roots As String() = form.TreeViewForFolder.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
        ' The two special folders come first, with the disk's root "/" among the roots.
        Assert.Equal({FolderMyDocument, FolderDeskTop}, roots.Take(2))
        Assert.Contains("/", roots)
        Dim children As TreeNodeCollection = form.TreeViewForFolder.SelectedNode.Nodes
        ' A folder with a visible subfolder gets a "dummy" child so it can be expanded; a folder
        ' with none gets no child.
        Assert.Equal("dummy", children.Cast(Of TreeNode)().Single(Function(n) n.Text = "branch").Nodes(0).Text)
        Assert.Equal(0, children.Cast(Of TreeNode)().Single(Function(n) n.Text = "leaf").Nodes.Count)
        Assert.Equal(1, FolderAttribute(Path.Combine(top, ".hidden")))
        Assert.Equal(0, FolderAttribute(Path.Combine(top, "leaf")))
        form.Hide()
    End Sub

End Class

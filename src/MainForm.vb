' Lets the user browse to a folder of JPEG photos, view them as thumbnails, check the selected
' files' hash values and move each checked file into a result folder stamped with the time of the
' run. The folder tree is built lazily: InitTree adds root nodes that carry a placeholder child,
' and BeforeExpand replaces that placeholder through ViewAdd. DspFolder rebuilds the tree and
' walks down to a target path through SelectNodeFocus. SelectNodeFocus sets bInitFlag only at the
' last level, so AfterSelect loads thumbnails through DspImage for that folder alone.
' Menu_File_Check runs TELREDOR_CheckHashValue and, for other return codes, KS_CheckHashValue. It
' then moves each file into an OK or NG subfolder and redraws the folder.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Timers

''' <summary>
''' The main window. Its handlers share the tree selection, the thumbnail list and the bInitFlag
''' field. Load, refresh and check all end in DspFolder, so the tree is rebuilt from scratch rather
''' than patched after files are moved.
''' </summary>
Public Class MainForm

    '▲定数定義
    Private Const FORM_TITLE As String = "TELREDOR（デジタル工事写真の信憑性確認）チェックツール"

    '■フォームイベント関連
#Region "フォームイベント関連"

    '▲イニシャライズ
    Dim bInitFlag As Boolean

    '==========================================================================================
    '　機能：フォームのロードを処理する
    '　引数：sender　：オブジェクトを参照する変数(イベント発生元)
    '　　　：e　　　 : イベントハンドラデータを含んだクラス
    '　戻値：無し
    '　備考：
    '==========================================================================================
    Private Sub MainForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sInitFolder As String = ""
        ' bInitFlag must start False so that the node selections DspFolder makes on its way down
        ' to the start folder do not each load thumbnails.
        bInitFlag = False
        Me.Text = FORM_TITLE
        ' The start folder comes from cIni.INIT_FOLDER. DspFolder falls back to the desktop when
        ' that path does not exist.
        sInitFolder = cIni.INIT_FOLDER
        DspFolder(sInitFolder)
        Me.Show()
    End Sub

    '==========================================================================================
    '   機能　：フォームクロージングを処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> ＣｌｏｓｉｎｇＥｖｅｎｔＡＲｇｓ型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：フォームが閉じようとしているときに発生する。
    '==========================================================================================
    Private Overloads Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Dispose releases the form, then End stops the whole process at once, so nothing runs
        ' after this handler.
        Dispose()
        End
    End Sub


#End Region

    '■メニューイベント関連
#Region "メニューイベント関連"

    '==========================================================================================
    '   機能　：すべてを選択を処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：すべて選択のメニューをクリックした際のイベントプロシージャ。
    '==========================================================================================
    Private Sub Menu_File_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_SelectAll.Click
        ' Selects every thumbnail item, so a following check treats all files in the folder as
        ' targets.
        List2Select(True)
    End Sub

    '==========================================================================================
    '   機能　：すべて選択解除を処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：すべて選択解除のメニューをクリックした際のイベントプロシージャ。
    '==========================================================================================
    Private Sub Menu_File_NonSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_NonSelectAll.Click
        List2Select(False)
    End Sub

    '==========================================================================================
    '   機能　：最新の情報に更新を処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：最新の情報に更新のメニューをクリックした際のイベントプロシージャ。
    '==========================================================================================
    Private Sub Menu_File_ReNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_ReNew.Click
        ' Rebuilds the whole tree and walks back to the current node's path. Reaching that node
        ' reloads the thumbnail list from disk, which drops files moved away since.
        DspFolder(TreeViewForFolder.SelectedNode.FullPath)
    End Sub

    '==========================================================================================
    '   機能　：信憑性チェックの実行を処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：ファイルのチェックが押された際のイベントプロシージャ。
    '==========================================================================================
    Private Sub Menu_File_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_Check.Click
        Dim bRetVal As Boolean
        Dim OkDirInfo As DirectoryInfo
        Dim ErrorDirInfo As DirectoryInfo
        Dim ErrorImageDir As DirectoryInfo
        Dim ErrorDateDir As DirectoryInfo
        Dim ResultDir As DirectoryInfo
        Dim lCount, lOk, lNg, lErrImage, lErrDate, lOther, lRetTELREDOR As Integer ' 件数
        Dim iSelectCount As Integer
        Dim clsProg As Progress = Nothing
        Dim sMovePath As String
        Dim sBasePath As String
        Dim sTargetPath As String
        Dim sOutPutFolder As String
        Dim sResultFolder As String
        Dim sMsg As String
        Dim strHash As StringBuilder
        Dim strFName() As String
        Dim strResult() As String
        Dim strPath() As StringBuilder
        Dim itm As ListViewItem
        Dim sCheckFileName As String
        Dim iTelredorResult As Integer

        '例外処理の開始
        Try

            ' Every counter and path is reset on each run. lCount is later reused to hold the last
            ' checked index rather than a count.
            lCount = 0
            lOk = 0
            lNg = 0
            lErrImage = 0
            lErrDate = 0
            lOther = 0
            iSelectCount = 0
            sMovePath = ""
            bRetVal = False
            sBasePath = ""
            strHash = New StringBuilder()
            sTargetPath = ""
            sResultFolder = ""
            sMsg = ""
            ResultDir = Nothing
            OkDirInfo = Nothing
            ErrorDirInfo = Nothing
            ErrorDateDir = Nothing
            ErrorImageDir = Nothing
            sOutPutFolder = ""

            '選択された画像ファイルの数を取得
            iSelectCount = ListViewForImage.SelectedItems.Count

            'チェック対象が選択されていない場合に終了
            If iSelectCount = 0 Then
                ' With no thumbnail selected, the guide message is shown and the handler returns
                ' before any result folder is created. Finally still runs, with clsProg still
                ' Nothing.
                TELREDOR_MessageBox(MsgBoxType.GUIDE_MESSAGE, MESSAGE_GUIDE_002, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            'チェック対象のフォルダパスを取得
            sTargetPath = ChangeSpecialFolderPath(TreeViewForFolder.SelectedNode.FullPath)

            'チェック対象ファイルのベースパスを取得
            sBasePath = Replace(sTargetPath, "\\", "\") & IIf(sTargetPath.EndsWith("\"), "", "\")

            '格納するチェックフォルダ名を生成（タイムスタンプ付きフォルダ）
            sResultFolder = "\HashCheck_" & Format(Now, "yyyyMMddHHmmss")

            'チェック結果を格納するフォルダを生成
            'チェック対象フォルダ配下にタイムスタンプ付き「HASHCheck_YYYYMMDDHHMMSS」を生成
            ResultDir = Directory.CreateDirectory(sTargetPath & sResultFolder)
            'チェック結果用フォルダの配下にOK,NGフォルダを生成
            'チェック結果　OK：HashCheck_YYYYMMDDHHMMSS(\OK)
            OkDirInfo = Directory.CreateDirectory(sTargetPath & sResultFolder & "\OK")
            'チェック結果　NG：HashCheck_YYYYMMDDHHMMSS(\NG)
            ErrorDirInfo = Directory.CreateDirectory(sTargetPath & sResultFolder & "\NG")
            'チェック結果(NG)　画像エラー/撮影日時エラー用格納フォルダ：HashCheck_YYYYMMDDHHMMSS(\NG\画像、\NG\撮影日時)
            ErrorImageDir = Directory.CreateDirectory(sTargetPath & sResultFolder & "\NG\画像")
            ErrorDateDir = Directory.CreateDirectory(sTargetPath & sResultFolder & "\NG\撮影日時")

            'ログファイル名をセット
            SetLogFileName(TreeViewForFolder.SelectedNode.Text)

            'プログレスバーインスタンス生成
            clsProg = New Progress

            '選択ファイルがある時
            If iSelectCount > 0 Then
                ' Menu, tree and list stay disabled for the whole run, so the folder and selection
                ' cannot change while the parallel arrays are filled and used. Finally re-enables
                ' them even after an exception.
                EnableFormControl(False)
                ' CHECK_PROGRESS is set True here and tested after each file. Once it reads False,
                ' the check loop stops early and only the files already checked are moved.
                CHECK_PROGRESS = True
                'プログレスバー表示
                clsProg.Start(Me, "チェック中...", iSelectCount, 1)
                Dim iIdx As Integer = 0
                ' The three arrays are parallel and indexed by selection order. strFName holds the
                ' bare name used for the move target, strPath the full path given to the check
                ' functions, and strResult the result text.
                ReDim strPath(ListViewForImage.SelectedItems.Count - 1)
                ReDim strResult(ListViewForImage.SelectedItems.Count - 1)
                ReDim strFName(ListViewForImage.SelectedItems.Count - 1)

                '選択された数分ループ
                For Each itm In ListViewForImage.SelectedItems
                    'ファイル名を取得
                    strFName(iIdx) = itm.Text
                    'フルパス作成
                    sCheckFileName = sBasePath & strFName(iIdx)
                    ' Each file gets a fresh builder, so every strPath slot holds its own path. One
                    ' shared builder would leave every slot with the last path. Its room holds
                    ' the whole path, so the library gets it in one piece.
                    strHash = New StringBuilder(sCheckFileName.Length)
                    'フルパスをセット
                    strHash.Append(sCheckFileName)
                    'StringBuilder を配列に格納
                    strPath(iIdx) = strHash
                    '結果配列を初期化
                    strResult(iIdx) = CHECK_RESULT_NT
                    iIdx = iIdx + 1
                Next

                'ファイル数分ループ
                For iIdx = 0 To strPath.Length - 1
                    'StringBuilder を String へ変換
                    sCheckFileName = strPath(iIdx).ToString()

                    'JACICダウンロードファイルをチェック
                    lRetTELREDOR = TELREDOR_CheckHashValue(strPath(iIdx))

                    '戻り値が 1=OK 0=NG -1=画像が違う -2=撮影日時が違う 以外の時、KSファイルのチェックを行う
                    If ((lRetTELREDOR <> CheckReturn.JC_OK) And (lRetTELREDOR <> CheckReturn.JC_NG) And (lRetTELREDOR <> CheckReturn.JC_NG_IMAGE) And (lRetTELREDOR <> CheckReturn.JC_NG_DATE)) Then
                        ' Only codes outside 1, 0, -1, -2 reach the KS check. If it throws, the
                        ' TELREDOR code is kept. Any code still outside the four is counted in
                        ' lOther.
                        Try
                            iTelredorResult = lRetTELREDOR
                            'KSアップロードファイルをチェック
                            lRetTELREDOR = KS_CheckHashValue(strPath(iIdx))
                        Catch ex As Exception
                            lRetTELREDOR = iTelredorResult
                        End Try
                    End If

                    'チェック結果に応じて集計
                    Select Case lRetTELREDOR
                        ' Each of the four CheckReturn codes maps to one result string and one
                        ' counter. The result string, not the code, later decides the destination
                        ' folder.
                        Case CheckReturn.JC_OK
                            '結果文字列を更新：OK
                            strResult(iIdx) = CHECK_RESULT_OK
                            lOk = lOk + 1
                        Case CheckReturn.JC_NG
                            '結果文字列を更新：NG
                            strResult(iIdx) = CHECK_RESULT_NG
                            lNg = lNg + 1
                        Case CheckReturn.JC_NG_IMAGE
                            '結果文字列を更新：NG(画像が違う)
                            strResult(iIdx) = CHECK_RESULT_NG_IMAGE
                            lErrImage = lErrImage + 1
                        Case CheckReturn.JC_NG_DATE
                            '結果文字列を更新：NG(撮影日時が違う)
                            strResult(iIdx) = CHECK_RESULT_NG_DATE
                            lErrDate = lErrDate + 1
                        Case Else
                            ' A code matching none of the four leaves strResult at
                            ' CHECK_RESULT_NT. The file is then logged with that text, counted in
                            ' lOther and left in place by the move loop.
                            lOther = lOther + 1
                    End Select
                    '件数カウントアップ
                    lCount = lCount + 1

                    'プログレスバーレポート作成
                    clsProg.ReportProgress(iIdx + 1)
                    'ログ出力（チェック結果： OK/NG＝ファイル名）
                    SystemLog(strResult(iIdx), sCheckFileName)
                    'チェック中断の場合ループを終了
                    If CHECK_PROGRESS = False Then
                        ' このファイルはチェック済みなので移動の対象に含める
                        iIdx = iIdx + 1
                        ' Exit For skips the loop's own increment, so iIdx is raised by hand
                        ' first, and lCount = iIdx - 1 then holds the last checked index. With
                        ' three files, a full pass ends with iIdx 3 and lCount 2. Stopping after
                        ' index 1 gives iIdx 2 and lCount 1, so the move loop runs over 0..lCount
                        ' either way.
                        Exit For
                    End If
                Next
                'チェック件数を再設定
                lCount = iIdx - 1
                'プログレスバーの文言を再設定
                clsProg.Start(Me, "結果出力中...", iSelectCount, 0)

                '選択ファイル数分ループ
                For iIdx = 0 To lCount
                    'チェック結果OKのフラグをリセット
                    bRetVal = False
                    'チェック対象を取得
                    sCheckFileName = strPath(iIdx).ToString()

                    '判定結果に応じてFoloder名をセット
                    If strResult(iIdx) = CHECK_RESULT_OK Then
                        ' Each of the four result strings sets bRetVal and a destination in its
                        ' own subfolder, keeping the original file name. CHECK_RESULT_NT matches
                        ' none of them and leaves bRetVal False, so that file is not moved.
                        bRetVal = True
                        'チェック結果:OK
                        sMovePath = OkDirInfo.FullName & "\" & strFName(iIdx)

                    ElseIf strResult(iIdx) = CHECK_RESULT_NG Then
                        bRetVal = True
                        'チェック結果:NG
                        sMovePath = ErrorDirInfo.FullName & "\" & strFName(iIdx)

                    ElseIf strResult(iIdx) = CHECK_RESULT_NG_IMAGE Then
                        bRetVal = True
                        'チェック結果:NG（画像が違う）
                        sMovePath = ErrorImageDir.FullName & "\" & strFName(iIdx)

                    ElseIf strResult(iIdx) = CHECK_RESULT_NG_DATE Then
                        bRetVal = True
                        'チェック結果:NG（撮影日時が違う）
                        sMovePath = ErrorDateDir.FullName & "\" & strFName(iIdx)

                    End If

                    ' OnlyErrorDialogs shows a dialog only when a move fails. The file leaves the
                    ' checked folder, which is why the DspFolder call at the end shows the list
                    ' without it.
                    If bRetVal = True Then
                        'チェック対象ファイルを判定結果に応じた格納先へ移動
                        My.Computer.FileSystem.MoveFile(sCheckFileName, sMovePath, _
                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs)
                    End If

                    'プログレスバーレポート作成
                    clsProg.ReportProgress(iIdx)
                Next
                '画面表示制御
                EnableFormControl(True)
                ' Closes the progress window on the normal path. Finally closes it again and also
                ' covers the exception path.
                clsProg.Dispose()
            End If

            'チェック終了時のメッセージ
            sMsg = ""
            '結果メッセージ用関数からメッセージの文字列を取得
            sMsg = GetResultMessage(iSelectCount, lOk, lNg, lErrImage, lErrDate, lOther)
            ' The summary gets iSelectCount, the number selected, together with the per-result
            ' counters. After an early stop, the counters can add up to fewer than iSelectCount.
            TELREDOR_MessageBox(MsgBoxType.GUIDE_MESSAGE, sMsg, MsgBoxStyle.OkOnly)

        Catch ex As UnauthorizedAccessException
            ' Access denial and overlong paths, such as from creating the result folders or moving
            ' a file, get fixed messages. Any other exception shows its full text.
            TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, MESSAGE_ERROR_001, MsgBoxStyle.OkOnly)
        Catch ex As PathTooLongException
            TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, MESSAGE_ERROR_004, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, ex.ToString, MsgBoxStyle.OkOnly)
        Finally
            ' 例外で中断した時も画面を操作可能に戻し、プログレスバーを閉じる
            EnableFormControl(True)
            If clsProg IsNot Nothing Then clsProg.Dispose()
        End Try
        '例外処理の終了

        'フォルダを再表示する
        DspFolder(TreeViewForFolder.SelectedNode.FullPath)
    End Sub

    '==========================================================================================
    '   機能　：終了を処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：終了のメニューをクリックした際のイベントプロシージャ。
    '==========================================================================================
    Private Sub Menu_File_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_File_End.Click
        ' Same shutdown as closing the window: Dispose, then End stops the process.
        Dispose()
        End
    End Sub

    '==========================================================================================
    '   機能　：各種設定を処理する
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：各種設定のメニューをクリックした際のイベントプロシージャ。
    '==========================================================================================
    Private Sub Menu_Setting_Setting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Setting_Setting.Click
        Dim fsedlg As New Setting

        fsedlg.Start(Me)
        ' The settings dialog is disposed as soon as its Start call returns.
        fsedlg.Dispose()
    End Sub

    '==========================================================================================
    '   機能　：ヘルプボタンのメニューをクリックした際のイベントプロシージャ
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：マニュアルを表示する
    '==========================================================================================
    Private Sub Menu_Help_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Help_Help.Click
        'ヘルプがある場合
        If File.Exists(AppPath & PDF_FILENAME) Then
            'ヘルプを表示する (Unix では関連付けを xdg-open に任せる)
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' On Unix the PDF path is wrapped in quotes and passed to xdg-open, so a path with
                ' spaces stays one argument. Elsewhere the PDF path itself goes to Process.Start.
                System.Diagnostics.Process.Start("xdg-open", """" & AppPath & PDF_FILENAME & """")
            Else
                System.Diagnostics.Process.Start(AppPath & PDF_FILENAME)
            End If
        Else
            'ヘルプが無い場合、メッセージを表示して終了
            TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, MESSAGE_ERROR_002, MsgBoxStyle.OkOnly)
        End If
    End Sub

    '==========================================================================================
    '   機能　：バージョン情報のメニューをクリックした際のイベントプロシージャ
    '   引数　：sender -> オブジェクトを参照する変数(イベント発生元)
    '　　　　：ｅ -> EventArgs型の値を参照する変数(EVENT情報)
    '   戻り値：無し
    '   機能説明：バージョン情報のメニューをクリックした際のイベントプロシージャ
    '==========================================================================================
    Private Sub Menu_Help_Splash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Help_Splash.Click
        Dim spldlg As New Splash
        ' The version dialog is shown through Start and disposed right after it returns.
        spldlg.Start(Me)
        spldlg.Dispose()
    End Sub


#End Region

    '==========================================================================================
    '   機能　：フォーム項目の使用可否を制御する
    '   引数　：bSw
    '   戻り値：無し
    '   機能説明：
    '==========================================================================================
    Private Sub EnableFormControl(ByVal bSw As Boolean)
        ' Disabling menu bar, tree and list together blocks new selections, refreshes and menu
        ' commands while a long loop runs. Callers pair each False with a later True.
        With Me
            .MenuBar.Enabled = bSw
            .TreeViewForFolder.Enabled = bSw
            .ListViewForImage.Enabled = bSw
        End With
    End Sub

    '==========================================================================================
    '  機能　：フォルダツリーでフォルダ選択時に画像のサムネイルを表示する
    '  引数　：sender　：オブジェクトを参照する変数(イベント発生元)
    '　　    ：e　　　 : イベントハンドラデータを含んだクラス
    '  戻値　：無し
    '  備考　：
    '==========================================================================================
    Private Sub TVFolder_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewForFolder.AfterSelect
        'イニシャライズ済みの場合
        If bInitFlag Then
            ' Thumbnails load only once bInitFlag is set. During DspFolder's walk that happens
            ' only when the final folder of the path is selected.
            DspImage(TreeViewForFolder.SelectedNode.FullPath)
        End If

        ' A node with no children, not even a placeholder, is filled with its direct subfolders.
        ' These children get no placeholder, so they show an expand button only after they
        ' themselves are selected.
        If e.Node.GetNodeCount(False) = 0 Then
            'サブノードを追加
            AddSubNodes(e.Node)
        End If
    End Sub

    '==========================================================================================
    '  機能　：展開する時に表示を更新
    '  引数　：sender
    '   　　：e
    '  戻値　：無し
    '  備考　：
    '==========================================================================================
    Private Sub TVFolder_BeforeExpand(sender As System.Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeViewForFolder.BeforeExpand
        ' 表示先のパスを強制的に変換してから、表示を更新する。
        ViewAdd(e.Node)
    End Sub

    '==========================================================================================
    '   機能　：Ctrl+A で画像をすべて選択する
    '   引数　：sender　：オブジェクトを参照する変数(イベント発生元)
    '　　　　：e　　　　：イベントハンドラデータを含んだクラス
    '   戻値　：無し
    '   備考　：
    '==========================================================================================
    Private Sub ListViewForImage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListViewForImage.KeyDown
        ' Ctrl+A selects every item in the list, the same as the Select All menu command.
        If e.KeyCode = Keys.A AndAlso e.Control Then
            'すべて選択
            List2Select(True)
        End If
    End Sub

    ''' <summary>
    ''' 初期ツリーを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTree()
        ' Roots are My Documents, Desktop and each logical drive. A root gets a "dummy" child only
        ' so the tree shows an expand button; ViewAdd clears it on first expansion.
        Dim vDrive As String
        Dim vDrives() As String
        Dim iDriveType As Integer
        Dim MgmtObjDrive As System.Management.ManagementObject
        Dim MyTreeNode As TreeNode = New TreeNode

        'ドライブ一覧を取得
        MgmtObjDrive = New System.Management.ManagementObject
        vDrives = Environment.GetLogicalDrives()

        'マイドキュメントを追加
        MyTreeNode = New TreeNode(FolderMyDocument, ItemImage.MyDocument, ItemImage.MyDocument)
        TreeViewForFolder.Nodes.Add(MyTreeNode)
        MyTreeNode.Nodes.Add("dummy")

        'デスクトップを追加
        MyTreeNode = New System.Windows.Forms.TreeNode(FolderDeskTop, ItemImage.DeskTop, ItemImage.DeskTop)
        TreeViewForFolder.Nodes.Add(MyTreeNode)
        MyTreeNode.Nodes.Add("dummy")

        'ドライブを追加
        For Each vDrive In vDrives

            ' The WMI key for Win32_LogicalDisk has the form "C:", so the trailing backslash of
            ' the drive string is trimmed before building the path.
            MgmtObjDrive.Path = New System.Management.ManagementPath _
                               ("Win32_LogicalDisk='" + vDrive.TrimEnd("\"c) + "'")
            iDriveType = System.Convert.ToInt32(MgmtObjDrive.Properties("DriveType").Value)
            MyTreeNode = New TreeNode
            Select Case iDriveType

                ' Drives of type 0 or 1 get no node at all. Types 2 to 6 all use the hard-disk
                ' icon.
                Case 0 ' Unknown
                    Continue For

                Case 1 ' ルートディレクトリなし
                    Continue For

                Case 2 ' 取り外し可能 (フロッピードライブなど)
                    MyTreeNode = New TreeNode(vDrive, ItemImage.HardDiskDrive, ItemImage.HardDiskDrive)
                    Exit Select

                Case 3 ' 固定 (ハードディスクなど)
                    MyTreeNode = New TreeNode(vDrive, ItemImage.HardDiskDrive, ItemImage.HardDiskDrive)
                    Exit Select

                Case 4 ' ネットワーク
                    MyTreeNode = New TreeNode(vDrive, ItemImage.HardDiskDrive, ItemImage.HardDiskDrive)
                    Exit Select

                Case 5 ' CD-ROM
                    MyTreeNode = New TreeNode(vDrive, ItemImage.HardDiskDrive, ItemImage.HardDiskDrive)
                    Exit Select

                Case 6 ' RAMディスク
                    MyTreeNode = New TreeNode(vDrive, ItemImage.HardDiskDrive, ItemImage.HardDiskDrive)
                    Exit Select

            End Select

            'ドライブノードを追加
            TreeViewForFolder.Nodes.Add(MyTreeNode)

            ' A drive that is not ready, such as an empty disc drive, gets no placeholder, and
            ' neither does one whose root cannot be listed. The exception is ignored so the
            ' remaining drives are still added.
            Try
                Dim di As New DriveInfo(vDrive)

                'ドライブが有効でサブフォルダがある場合
                If di.IsReady AndAlso Directory.GetDirectories(MyTreeNode.FullPath).Length > 0 Then
                    'ダミーノードを追加
                    MyTreeNode.Nodes.Add("dummy")
                End If
            Catch ex As Exception
            End Try

        Next

    End Sub

    '==========================================================================================
    '   機能　：フォルダのディレクトリ内容をツリーに表示する
    '   引数　：sSelectFolder　：選択するディレクトリ
    '   戻値　：無し
    '   備考　：
    '==========================================================================================
    Private Sub DspFolder(ByVal sSelectFolder As String)
        Dim iloop As Integer
        Dim sFolderName As String
        Dim sParentFolder As String
        Dim sParentFolderList() As String

        'ノードを追加しているとき、描画を停止する
        TreeViewForFolder.BeginUpdate()
        '対象フォルダをセット
        sParentFolder = sSelectFolder

        ' The tree is cleared and rebuilt through InitTree on every call, so earlier expansion
        ' state is lost. BeginUpdate above keeps the rebuild from redrawing node by node.
        With Me.TreeViewForFolder
            '全ノードを削除
            .Nodes.Clear()
            'フォルダ表示
            .Dock = System.Windows.Forms.DockStyle.Fill
            'ImageListセット
            .ImageList = ImageListForFolder
            'Sortedプロパティをオフにする
            .Sorted = False
            'フォーカスを外した時、選択状態を表示しない
            .HideSelection = True

        End With

        '初期ツリーを表示
        Call InitTree()
        'フォルダパスを特殊フォルダ表記に変換
        sParentFolder = ChangeSpecialFolderPath(sParentFolder)
        '対象フォルダが存在しない場合
        If Directory.Exists(sParentFolder) = False Then
            'デスクトップを対象にする
            sParentFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If
        'フォルダの区切り文字を変換する。(IOクラスでパスとして認識しないための対処・・・)
        sParentFolder = Replace(Replace(sParentFolder, "/", "\"), "\\", "\")
        '末尾の"\"を削除 配列処理用
        sParentFolder = IIf(sParentFolder.EndsWith("\"), sParentFolder.Substring(0, sParentFolder.Length - 1), sParentFolder)
        '対象フォルダを"\"区切りの文字列配列にする
        sParentFolderList = Split(sParentFolder, "\")
        ' For "C:\Users\me\Photos" the parts are "C:", "Users", "me" and "Photos". sFolderName
        ' grows as "C:\", "C:\Users", "C:\Users\me", "C:\Users\me\Photos", and the levels left run
        ' 3, 2, 1, 0. Part 0 gets its "\" back to match the drive node's text. A bare "C:\"
        ' becomes "C:" and yields one part at level 0.
        sFolderName = ""
        '配列で取得したフォルダ名から順次対象フォルダを取得する
        For iloop = 0 To sParentFolderList.Length - 1
            Select Case iloop
                Case 0
                    sFolderName = sParentFolderList(iloop) & "\"
                Case 1
                    sFolderName += sParentFolderList(iloop)
                Case Else
                    sFolderName += "\" & sParentFolderList(iloop)
            End Select

            'Nodeを選択に変更する
            SelectNodeFocus(sFolderName, sParentFolderList.Length - 1 - iloop)

        Next
        '再描画再開
        TreeViewForFolder.EndUpdate()
        '選択されているノードを表示
        TreeViewForFolder.SelectedNode.EnsureVisible()
    End Sub

    '==========================================================================================
    '   機能　：Nodeを追加する
    '   引数　：ParentNode        ：追加するディレクトリの親ノード
    '   戻値　：無し
    '   備考　：
    '==========================================================================================
    Private Sub AddSubNodes(ByVal ParentNode As TreeNode)
        Dim FolderName As String
        Dim DirInfo As DirectoryInfo
        Dim MyTreeNode As TreeNode
        Dim dirlist As DirectoryInfo

        ' Any exception from listing the folder is ignored and leaves the node without new
        ' children. Unlike ViewAdd, there is no FolderAttribute filter here and no placeholders
        ' are added.
        Try
            ' 親フォルダ名を取得
            FolderName = ParentNode.FullPath & "\"
            ' フォルダパスを特殊フォルダ表記に変換
            FolderName = ChangeSpecialFolderPath(FolderName)

            '  ディレクトリ情報の取得
            DirInfo = New DirectoryInfo(FolderName)
            '  子ディレクトリの個数だけ処理を行う
            For Each dirlist In DirInfo.GetDirectories
                MyTreeNode = New TreeNode(dirlist.Name, ItemImage.Folder, ItemImage.Folder)
                ParentNode.Nodes.Add(MyTreeNode)
            Next

        Catch err As Exception

        End Try
    End Sub

    '==========================================================================================
    '   機能　：サムネイル画像の選択状態をすべて設定する
    '   引数　：bFlag　：選択する場合 True
    '   戻値　：無し
    '   備考　：
    '==========================================================================================
    Private Sub List2Select(ByVal bFlag As Boolean)
        Dim itm As ListViewItem

        ' Setting Selected on each item is what the check reads back through SelectedItems.
        For Each itm In ListViewForImage.Items
            itm.Selected = bFlag
        Next

        'ListViewにフォーカスを移す
        ListViewForImage.Focus()
    End Sub

    '==========================================================================================
    '   機能　：イメージファイルをサムネイルにして表示する
    '   引数　：sFolder　：対象のディレクトリ
    '   戻値　：無し
    '   備考　：
    '==========================================================================================
    Private Sub DspImage(ByVal sFolder As String)
        '宣言
        Dim Imginfos() As String
        Dim sParentFolder As String
        Dim iLp As Integer
        Dim iCnt As Integer
        Dim clsProg As Progress
        Dim sFile As String
        Dim w, h As Integer
        Dim sName As String
        Dim fs As FileStream = Nothing

        ' The image list and item list are cleared first, so a folder with no JPEG files, or one
        ' that cannot be listed, ends up showing nothing.
        Try
            '初期化
            sParentFolder = sFolder
            ImageListForImage.Images.Clear()
            With ListViewForImage
                .Items.Clear()
                .LargeImageList = ImageListForImage
            End With

            'フォルダパスを特殊フォルダ表記に変換
            sParentFolder = ChangeSpecialFolderPath(sParentFolder)
            'フォルダの区切り文字を変換する。(IOクラスでパスとして認識しないための対処・・・)
            sParentFolder = Replace(sParentFolder, "\\", "\")
            'ディレクトリ内の画像ファイルを取得
            Imginfos = Directory.GetFiles(sParentFolder, "*.jpg")
            '画像ファイルが存在しない場合は終わり
            If IsNothing(Imginfos) = True Or Imginfos.Length = 0 Then
                Exit Sub
            End If

            'サムネイル画像の幅・高さ
            w = 150
            ' Every thumbnail is 150 by 170 pixels. CreateThumbnail fits each photo into that box,
            ' and the ImageList size set next must match it.
            h = 170

            'イメージリストのサイズを設定
            ImageListForImage.ImageSize = New System.Drawing.Size(w, h)
            ' With its handle made, each Add copies the thumbnail, which is disposed right after.
            ImageListForImage.Handle.ToInt64()
            'プログレスバーインスタンス生成
            clsProg = New Progress

            'サムネイル描画中は操作不能にする
            EnableFormControl(False)
            'ファイル数
            If (Imginfos.Length - 1) > 0 Then
                'プログレスバー表示
                clsProg.Start(Me, "読み込み中...", Imginfos.Length, 0)
            End If

            ' All items are added first with image index iLp, so item n expects the nth image in
            ' ImageListForImage. The next loop must therefore add exactly one image per file, in
            ' the same order.
            ListViewForImage.BeginUpdate()

            ' 画像ファイル配列数分ループ（0～件数）
            For iLp = 0 To Imginfos.Length - 1
                'ListViewItemのKeyを取得
                sName = Path.GetFileName(Imginfos(iLp))
                'ListViewItemに追加
                ListViewForImage.Items.Add(sName, sName, iLp)
            Next

            ' iCnt counts processed files for the progress bar, successes and failures alike.
            iCnt = 0
            For Each sFile In Imginfos
                'ファイルオペンしてサムネイルを取得する
                ' The image reads from fs, so the stream stays open until the thumbnail has been
                ' added; Finally then disposes it. A file that cannot be opened gets a blank too.
                Try
                    '読み込み専用で開く
                    fs = System.IO.File.OpenRead(sFile)
                    'ファイルからイメージを作成する
                    Using bmpOriginal As Image = Image.FromStream(fs, False, False)

                        'サムネイルを作成 幅w 高さhの縮小画像を作る
                        Using thImage As Image = CreateThumbnail(bmpOriginal, w, h)

                            'ImageListに追加
                            ImageListForImage.Images.Add(thImage)
                            iCnt = iCnt + 1
                            clsProg.ReportProgress(iCnt)
                        End Using
                    End Using
                Catch ex As Exception
                    'サムネイルの描画でエラーが発生した場合
                    'Listから該当画像のListViewItemを除外する
                    ListViewForImage.Items.RemoveByKey(Path.GetFileName(sFile))
                    '後続の画像のインデックスを保つため空の画像を追加
                    Using blank As New Bitmap(w, h)
                        ImageListForImage.Images.Add(blank)
                    End Using
                    iCnt = iCnt + 1
                    'プログレスバーレポート表示
                    clsProg.ReportProgress(iCnt)
                Finally
                    If fs IsNot Nothing Then fs.Dispose()
                End Try
            Next

            ListViewForImage.EndUpdate()

            'サムネイル描画終了
            EnableFormControl(True)
            ' The progress window is started only when there is more than one file, yet it is
            ' reported to and disposed either way.
            clsProg.Dispose()
            'フォーカス処理
            TreeViewForFolder.Focus()

        Catch ex As UnauthorizedAccessException
            ' Access denial while listing the folder shows a fixed message. Any other exception
            ' outside the per-file Try is ignored.
            TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, MESSAGE_ERROR_005, MsgBoxStyle.OkOnly)

        Catch ex As Exception
        End Try
    End Sub

    '==========================================================================================
    ' 機能    :サムネイル作成関数
    ' 返却値  :サムネイルのイメージ
    ' 機能説明:指定されたイメージから指定されたサイズのサムネイルイメージを作成する
    ' 備考    :なし
    '==========================================================================================
    Public Shared Function CreateThumbnail(ByVal orig As Image, ByVal w As Integer, ByVal h As Integer) As Image

        '縮小比率を求める
        Dim rw As Double = w / orig.Width
        ' Taking the smaller ratio fits the whole photo inside the box. For a 3000×2000 photo, rw
        ' is 0.05 and rh is 0.085, so r is 0.05.
        Dim rh As Double = h / orig.Height
        Dim r As Double = Math.Min(rw, rh)

        ' With r 0.05, tw is 150 and th is 100. DrawImage then centres it at (0, 35), leaving
        ' equal bands above and below.
        Dim tw As Integer = CInt(orig.Width * r)
        Dim th As Integer = CInt(orig.Height * r)

        'サムネイルを描画するImageオブジェクトを作成
        Dim dimg As New Bitmap(w, h, PixelFormat.Format32bppArgb)

        'ImageオブジェクトのGraphicsオブジェクトを作成
        Using g As Graphics = Graphics.FromImage(dimg), _
            thumb As Image = orig.GetThumbnailImage(tw, th, AddressOf dummy, System.IntPtr.Zero)

            'サムネイルを描画する
            g.DrawImage(thumb, (w - tw) \ 2, (h - th) \ 2, tw, th)
        End Using

        ' The caller owns the returned bitmap; DspImage disposes it after adding a copy to the
        ' ImageList. Pixels outside the drawn photo stay transparent, as a new 32-bit ARGB bitmap
        ' starts out that way.
        Return dimg

    End Function

    '==========================================================================================
    '   機能　：Nodeをツリービュー下に加算する
    '   引数　：node　　　　：展開するノード
    '   戻値　：無し
    '   備考　：
    '==========================================================================================
    Private Sub ViewAdd(ByVal node As Object)
        '宣言
        Dim DirInfo As DirectoryInfo
        Dim dirlist As DirectoryInfo
        Dim MyTreeNode As TreeNode
        Dim strPath As String

        'フォルダパスを特殊フォルダ表記に変換
        strPath = node.FullPath
        ' node is declared As Object, so FullPath and Nodes are resolved by late binding at run
        ' time.
        strPath = ChangeSpecialFolderPath(strPath)

        ' Existing children, the "dummy" placeholder among them, are removed before listing, so
        ' every expansion lists the folder afresh.
        node.Nodes.Clear()
        '  ディレクトリ情報の取得
        DirInfo = New DirectoryInfo(strPath)
        ' If this folder cannot be listed, the node is left with no children at all, since they
        ' were already cleared.
        Try
            '  子ディレクトリの個数だけ処理を行う
            For Each dirlist In DirInfo.GetDirectories
                ' Only subfolders for which FolderAttribute returns 0 get a node. Each added node
                ' gets a placeholder only if it has subfolders of its own, checked in a separate
                ' Try so one unreadable child does not stop the rest.
                If FolderAttribute(dirlist.FullName) = 0 Then
                    MyTreeNode = New TreeNode(dirlist.Name, ItemImage.Folder, ItemImage.Folder)
                    node.Nodes.Add(MyTreeNode)
                    Try
                        If Directory.Exists(dirlist.FullName) AndAlso Directory.GetDirectories(dirlist.FullName).Length > 0 Then
                            'ダミーノードを追加
                            MyTreeNode.Nodes.Add("dummy")
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next

        Catch err As Exception
        End Try
    End Sub

    '==========================================================================================
    '   機能　：対象のフォルダをツリービューに選択し直す
    '   引数　：sPath          ：選択するフォルダのパス
    '         ：iidx           ：選択対象までの残り階層数
    '   戻り値：無し
    '   備考　：
    '==========================================================================================
    Private Sub SelectNodeFocus(ByVal sPath As String, ByVal iidx As Integer)
        Dim node1 As TreeNode

        ' iidx counts the levels still to go. bInitFlag is True only at 0, so the AfterSelect
        ' fired by this selection loads thumbnails for the final folder alone.
        If iidx = 0 Then
            bInitFlag = True
        Else
            bInitFlag = False
        End If

        ' Searches every node in the tree, placeholders included, and selects the first whose
        ' normalized path equals sPath; with no match, the selection stays as it was. The Expand
        ' that follows fires BeforeExpand, and its ViewAdd creates the child nodes that the next,
        ' deeper call searches for.
        For Each node1 In GetAllNodes(TreeViewForFolder.Nodes)
            ' Drive node text already ends in "\", so a child's FullPath reads like "C:\\Photos".
            ' Collapsing "\\" lets it match the path DspFolder builds, which has "/" as "\" too.
            If sPath.CompareTo(Replace(Replace(node1.FullPath, "/", "\"), "\\", "\")) = 0 Then
                '一致した場合
                TreeViewForFolder.SelectedNode = node1
                Exit For
            End If
        Next

        'フォーカスをセット
        TreeViewForFolder.SelectedNode.Expand()
        TreeViewForFolder.Focus()
    End Sub


    '==========================================================================================
    '   機能　：ツリーの全てのノードをArrayListとして返す
    '   引数　：Nodes
    '   戻値　：List 　ノード
    '   備考　：
    '==========================================================================================
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList

        ' Collects nodes depth first, each node before its children. Roots A, with children A1 and
        ' A2, and B give A, A1, A2, B.
        Dim list As New ArrayList
        Dim node As TreeNode

        For Each node In Nodes
            list.Add(node)
            If node.GetNodeCount(False) > 0 Then
                list.AddRange(GetAllNodes(node.Nodes))
            End If
        Next
        Return list

    End Function

    '==========================================================================================
    ' 機能    ：空関数
    ' 返却値  ：なし
    ' 機能説明：何もしない
    ' 備考    ：なし
    '==========================================================================================
    Public Shared Function dummy() As Boolean
        ' Serves only as the callback that GetThumbnailImage requires, and always returns False.
        Return False
    End Function


End Class

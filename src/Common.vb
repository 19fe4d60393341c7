' Holds the program's shared state and helpers: startup defaults, folder dialogs, message boxes,
' path rewriting, the result summary and the CSV check log. main fills in missing folder settings
' and the application path before MainForm runs, so those values are ready for the rest of the
' program. SetLogFileName must run before SystemLog for each check: it builds LOG_FILE_NAME and
' clears the show-once error flag that SystemLog reads and sets.
Imports System.IO

Module Common
    ''' <summary>
    ''' Each native check takes its data through a StringBuilder, which the runtime passes as a
    ''' writable character buffer, and returns an Integer status.
    ''' </summary>
    Declare Function TELREDOR_CheckHashValue Lib "TELREDOR_CheckHash.dll" (strbData As System.Text.StringBuilder) As Integer
    Declare Function KS_CheckHashValue Lib "KsPhotoCheck.dll" (strbData As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Both objects are created when the module is first used, so main can read cIni's folder
    ''' settings at once.
    ''' </summary>
    Public cApp As AppInfo = New AppInfo()
    Public cIni As IniFileControl = New IniFileControl()
    Public LOG_FILE_NAME As String = ""
    Public Enum CheckReturn As Integer
        ''' <summary>
        ''' Only JC_OK is positive; every NG variant is zero or negative.
        ''' </summary>
        JC_OK = 1
        JC_NG = 0
        JC_NG_IMAGE = -1
        JC_NG_DATE = -2
    End Enum

    Enum ItemImage As Integer
        FloppyDrive = 0         ' フロッピー
        HardDiskDrive = 1       ' ハードディスク
        NetworkDrive = 2        ' ネットワーク
        CDDrive = 3             ' CDドライブ
        Folder = 4              ''' フォルダ
        MyDocument = 5          ''' マイドキュメント
        DeskTop = 6             ''' デスクトップ
    End Enum

    ' メッセージボックスタイプ
    Enum MsgBoxType As Integer
        GUIDE_MESSAGE = 0
        ERROE_MESSAGE = 1
    End Enum

    ' 進捗ダイアログボタン
    ' ブレーク時に押下されたのはどのボタンか判断する
    Enum ProgresType As Integer
        NO_CANCEL = 0           ' cndCANCEL このプログラムのcancel
        ''' <summary>
        ''' With no explicit value this member is 1.
        ''' </summary>
        YES_CANCEL              ' cndESC 途中終了
    End Enum

    Public Const FolderMyDocument As String = "マイドキュメント"
    Public Const FolderDeskTop As String = "デスクトップ"
    Public Const PDF_FILENAME As String = "マニュアル.pdf"

    Public Const MESSAGE_GUIDE_001 As String = "設定を完了しました。"
    Public Const MESSAGE_GUIDE_002 As String = "チェック対象の画像を選択してください。"

    Public Const MESSAGE_ERROR_001 As String = "チェック先フォルダへのアクセスが拒否されました。"
    Public Const MESSAGE_ERROR_002 As String = "マニュアルファイルが見つかりません。再度セットアップを行ってください。"
    Public Const MESSAGE_ERROR_003 As String = "ログ出力フォルダへのアクセスが拒否されました。"
    Public Const MESSAGE_ERROR_004 As String = "指定したパスが長すぎます。"
    Public Const MESSAGE_ERROR_005 As String = "フォルダへのアクセスが拒否されました。"

    Public CHECK_PROGRESS As Boolean

    Public Const CHECK_RESULT_OK As String = "OK"
    Public Const CHECK_RESULT_NG As String = "NG"
    Public Const CHECK_RESULT_NG_IMAGE As String = "NG(IMAGE)"
    Public Const CHECK_RESULT_NG_DATE As String = "NG(DATE)"
    Public Const CHECK_RESULT_NT As String = "NT"

    Public AppPath As String


    ' メイン起動処理
    Sub main()
        ' Trim makes a blank or whitespace-only setting count as unset.
        If Trim(cIni.INIT_FOLDER) = "" Then
            ' 起動時のフォルダパスが未設定なら、メイン機能が参照するフォルダはデスクトップ
            cIni.INIT_FOLDER = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If
        If Trim(cIni.LOG_FOLDER) = "" Then
            ' ログ出力先のフォルダパスが未設定なら、マイドキュメントがログファイルの出力先
            cIni.LOG_FOLDER = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If


        AppPath = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase
        ' AppPath always ends with a separator so that file names can be appended directly.
        If AppPath.EndsWith(Path.DirectorySeparatorChar) <> True Then
            AppPath = AppPath & "\"
        End If

        ' Runs only after the folder defaults and AppPath are set, so the form never sees them
        ' empty.
        Application.Run(New MainForm)
    End Sub
    Public Function GetFolderPath(ByVal sDefPath As String) As String
        Dim dlg As New FolderBrowserDialog
        dlg.Description = "フォルダを指定してください。"
        dlg.RootFolder = System.Environment.SpecialFolder.Desktop
        dlg.SelectedPath = sDefPath
        dlg.ShowNewFolderButton = True

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the chosen path is trimmed; on cancel the default comes back unchanged.
            GetFolderPath = Trim(dlg.SelectedPath)
        Else
            GetFolderPath = sDefPath
        End If
    End Function

    Public Function FolderAttribute(ByVal sPath As String) As Integer
        Dim di As New DirectoryInfo(sPath)

        FolderAttribute = 0

        ' Only the Hidden flag is tested, so the result is 1 for a hidden folder and 0 for any
        ' other.
        If (di.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
            FolderAttribute = 1
        End If
    End Function

    ' メッセージボックス表示
    Function TELREDOR_MessageBox(ByVal iMsgBoxType As Integer, ByVal sMessage As String, ByVal iButton As MsgBoxStyle) As MsgBoxResult
        Dim enumMsgIcon As MsgBoxStyle
        Dim sCaption As String = String.Empty


        ' Any other type leaves the caption empty and the icon zero, so the box has no icon.
        Select Case iMsgBoxType
            Case MsgBoxType.GUIDE_MESSAGE
                sCaption = "ガイド"
                enumMsgIcon = vbInformation
            Case MsgBoxType.ERROE_MESSAGE
                sCaption = "エラー"
                enumMsgIcon = vbCritical
        End Select

        ' The icon and the caller's button style are separate bits and are combined with Or.
        TELREDOR_MessageBox = MsgBox(sMessage, enumMsgIcon Or iButton, sCaption)

    End Function

    ' マイドキュメント、デスクトップの特殊フォルダパス表記をシステムパスに置換
    Public Function ChangeSpecialFolderPath(ByVal sPath As String) As String
        Dim sWork As String

        ' The disk root "/" of a tree path such as "/\tmp\site" is joined to its first folder.
        sWork = Replace(sPath, "/\", "/")

        ' Display names are replaced wherever they appear, e.g. "デスクトップ\site" becomes the real
        ' Desktop path followed by "\site".
        sWork = Replace(sWork, FolderDeskTop, System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop))
        sWork = Replace(sWork, FolderMyDocument, System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal))

        ChangeSpecialFolderPath = sWork
    End Function

    Public Function GetResultMessage(ByVal iCheckFileCount As Integer, _
                                     ByVal iCheckResultOKCount As Integer, _
                                     ByVal iCheckResultNGCount As Integer, _
                                     ByVal iCheckResultNG_IMAGE_Count As Integer, _
                                     ByVal iCheckResultNG_DATE_Count As Integer, _
                                     ByVal iCheckResultNTCount As Integer) As String

        Dim sResultMessage As String = ""

        sResultMessage &= "【信憑性チェックの実行結果】" & vbCrLf
        ' The "#,##0" format adds thousands separators, e.g. 1234 becomes "1,234" and 0 stays "0";
        ' the full-width spaces line up the colons.
        sResultMessage &= "チェックファイル数　　　　　　　　：" & Format(iCheckFileCount, "#,##0") & " " & "ファイル" & vbCrLf
        sResultMessage &= "チェック正常ファイル数　　　　　　：" & Format(iCheckResultOKCount, "#,##0") & " " & "ファイル" & vbCrLf
        sResultMessage &= "チェック異常ファイル数　　　　　　：" & Format(iCheckResultNGCount, "#,##0") & " " & "ファイル" & vbCrLf
        sResultMessage &= "チェック異常（画像）ファイル数　　：" & Format(iCheckResultNG_IMAGE_Count, "#,##0") & " " & "ファイル" & vbCrLf
        sResultMessage &= "チェック異常（撮影日付）ファイル数：" & Format(iCheckResultNG_DATE_Count, "#,##0") & " " & "ファイル" & vbCrLf
        ' The last line has no trailing vbCrLf, so the message ends without a blank line.
        sResultMessage &= "チェック対象外ファイル数　　　　　：" & Format(iCheckResultNTCount, "#,##0") & " " & "ファイル"

        GetResultMessage = sResultMessage

    End Function

    ''' <summary>
    ''' 0 until SystemLog shows an error, then 1.
    ''' </summary>
    Private iLogOutFirstError As Integer

    ''' <summary>
    ''' LOGファイル名を初期化する
    ''' </summary>
    ''' <param name="sPath">チェック対象のフォルダパス</param>
    ''' <remarks></remarks>
    Public Sub SetLogFileName(ByVal sPath As String)
        ' ログファイル名に使用するパス
        '   チェック対象パスの最後の要素に年月日時秒+".csv"をつける
        Dim sPathArray() As String

        sPathArray = sPath.Split("\"c)

        ' For "C:\work\siteA" the name is "siteA_HashCheck_" plus the yyyyMMddHHmmss timestamp
        ' plus ".csv"; a trailing "\" makes the last element empty, so the name starts with
        ' "_HashCheck_".
        LOG_FILE_NAME = sPathArray(sPathArray.Length - 1) & "_" & "HashCheck" & "_" & Format(Now, "yyyyMMddHHmmss") & ".csv"

        ' 初異常保持変数も初期化
        iLogOutFirstError = 0
    End Sub


    ' シスログ出力
    Public Sub SystemLog(ByVal sResult As String, ByVal sFullPath As String)
        Dim sw As StreamWriter
        Dim bMakeHead As Boolean
        Dim sReport As String
        Dim fatr As FileAttribute
        Dim sLogFile As String = ""

        Try
            ' An empty LOG_FOLDER falls back to My Documents; because Right("",1) is not "\", the
            ' separator is still added before the file name.
            sLogFile = IIf(cIni.LOG_FOLDER = "", System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), cIni.LOG_FOLDER) & IIf(Right(cIni.LOG_FOLDER, 1) <> "\", "\", "") & LOG_FILE_NAME
            fatr = FolderAttribute(cIni.LOG_FOLDER)
            ' Once an error has been shown, every later call returns at once without
            ' writing. Only SetLogFileName resets this, so the user sees the message once per log
            ' file.
            If iLogOutFirstError = 0 Then
                ' FolderAttribute returns 1 for a hidden folder, and FileAttribute.ReadOnly also
                ' has the value 1, so a hidden log folder is the case that takes this branch.
                If (fatr And FileAttribute.ReadOnly) = FileAttribute.ReadOnly Then
                    TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, MESSAGE_ERROR_003, vbOKOnly)
                    iLogOutFirstError = 1
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            ' Checked before the writer opens, because opening in append mode creates the file.
            bMakeHead = Not File.Exists(sLogFile)

            ' Append mode adds each result to the same file, and Encoding.Default writes with the
            ' system's ANSI code page.
            sw = New StreamWriter(sLogFile, True, System.Text.Encoding.Default)
            sw.AutoFlush = True

            If bMakeHead = True Then
                ' The header is written only when the file is new, so each log has exactly one
                ' header row.
                sw.WriteLine("チェック日時,チェック結果,工事名,ファイルパス")
                sw.Flush()
            End If

            sReport = ""

            sReport = sReport & Format(Now, "yyyy/MM/dd HH:mm:ss") & ","
            ' Half-width commas become full-width "，" so a value cannot split into extra CSV
            ' columns.
            sReport = sReport & Replace(sResult, ",", "，") & ","
            ' The project name column is the file's parent folder name, e.g. "C:\site\a.jpg" gives
            ' "site".
            sReport = sReport & Replace(System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(Replace(sFullPath, "\", System.IO.Path.DirectorySeparatorChar))), ",", "，") & ","
            sReport = sReport & Replace(Replace(sFullPath, ",", "，"), "\\", "\") ''' ”\\”を”\”に変換

            sw.WriteLine(sReport)
            sw.Flush()
            sw.Close()


        Catch ex As UnauthorizedAccessException
            ' Access denied while opening or writing shows the same log folder message as the
            ' read-only case, still only once per log file.
            If iLogOutFirstError = 0 Then
                TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, MESSAGE_ERROR_003, vbOKOnly)
                iLogOutFirstError = 1
            End If
        Catch ex As Exception
            ' 書き込めなかったことを一度だけ知らせる
            If iLogOutFirstError = 0 Then
                ' Any other failure shows the exception's own text instead of a fixed message.
                TELREDOR_MessageBox(MsgBoxType.ERROE_MESSAGE, ex.Message, vbOKOnly)
                iLogOutFirstError = 1
            End If
        End Try

    End Sub


End Module

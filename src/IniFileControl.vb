' Stores and reads two folder paths, an initial folder and a log folder, in one section of an INI
' file under the user's roaming application-data folder, through the Win32 ANSI profile-string
' functions. The properties call RegRead and RegWrite, which pass FILE_ID as the file name.
' FILE_ID calls ConfirmIniFilePath, so every read or write first makes sure the folder exists.
Imports System.IO
Imports System.Text

Public Class IniFileControl

    '** イニファイルのベースパス
    Private Const IniFileBasePath As String = "\TELREDOR\JACIC信憑性チェックツール"

    '** イニファイルのＩＤ
    Private Const IniFileID As String = "\WelbeMex.ini"

    '** セクション
    Private Const IniSection As String = "TELREDOR"

    '** フォルダ情報キー
    Private Const IniKey_INIT_FOLDER As String = "INIT_FOLDER"
    Private Const IniKey_LOG_FOLDER As String = "LOG_FOLDER"

    Private sIniFile As String = ""
    '*****************************************************************
    '**  Windows API宣言（GetPrivateProfileString）
    '*****************************************************************
    Declare Function GetPrivateProfileString Lib "kernel32" _
      Alias "GetPrivateProfileStringA" _
      (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, _
       <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
       <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, _
       ByVal lpReturnedString As StringBuilder, _
       ByVal nSize As Integer, _
       <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    '*****************************************************************
    '**  Windows API宣言（WritePrivateProfileString）
    '*****************************************************************
    Declare Function WritePrivateProfileString Lib "kernel32" _
      Alias "WritePrivateProfileStringA" _
      (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, _
       <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
       <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
       <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    '****************************************************************
    '**  イニファイルのパスを取得する
    '****************************************************************
    Public ReadOnly Property FILE_ID()
        Get
            ' Every access creates the folder if it is missing, so reads create it too. The
            ' file itself is created only by a write.
            ' IniFileID starts with a backslash, so plain concatenation gives a valid file
            ' path.
            Return ConfirmIniFilePath() & IniFileID
        End Get
    End Property

    '****************************************************************
    '**  初期フォルダをイニファイルから取り出す
    '****************************************************************
    Public Property INIT_FOLDER()
        Get
            Dim txt As String = ""

            ' RegRead fills txt through its ByRef parameter from a 4096-character buffer, so
            ' longer values come back truncated. When the key or the file is absent, the API
            ' copies the empty default, so the getter returns an empty string rather than Nothing.
            RegRead(IniSection, IniKey_INIT_FOLDER, txt, "")

            Return txt
        End Get
        Set(Value)
            ' Value is untyped and is converted to String for the ANSI call. The API creates the
            ' file or section if it is missing, and the success flag from RegWrite is discarded.
            RegWrite(IniSection, IniKey_INIT_FOLDER, Value)
        End Set
    End Property


    '****************************************************************
    '**  ログフォルダをイニファイルから取り出す
    '****************************************************************
    Public Property LOG_FOLDER()
        Get
            Dim txt As String = ""

            ' Same lookup as INIT_FOLDER, but under the LOG_FOLDER key in the same section.
            RegRead(IniSection, IniKey_LOG_FOLDER, txt, "")

            Return txt
        End Get
        Set(value)
            ' Characters outside the system ANSI code page may not survive the round trip, since
            ' the A-suffixed API is used.
            RegWrite(IniSection, IniKey_LOG_FOLDER, value)
        End Set
    End Property

    '****************************************************************
    '**
    '**  Desc: .iniファイルのパス(フォルダ)が存在しない場合は作成
    '**
    '**  Inputs: none
    '**  Returns: strFolder (ベースパス)
    '**
    '****************************************************************
    Public Function ConfirmIniFilePath() As String

        Dim strConfFolder As String
        Dim strFolder As String

        ' DoNotVerify returns the roaming application-data path without checking that it exists,
        ' leaving creation to the step below.
        strConfFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData, Environment.SpecialFolderOption.DoNotVerify)

        ' The base path begins with a backslash, so plain concatenation yields a path two folders
        ' deep.
        strFolder = strConfFolder & IniFileBasePath

        '** フォルダの存在チェック／ない場合は作成
        If Not Directory.Exists(strFolder) Then
            ' CreateDirectory also creates any missing parent, so both nested folders appear in
            ' one call. If it throws, the exception reaches whichever property triggered it.
            Directory.CreateDirectory(strFolder)
        End If

        ' The returned path has no trailing separator, which FILE_ID relies on when it appends the
        ' file name.
        ConfirmIniFilePath = strFolder

    End Function

    '****************************************************************
    '**  イニファイル読み込み
    '****************************************************************
    Private Function RegRead _
      (ByVal sSection As String, _
       ByVal sKey As String, _
       ByRef sVal As String, _
       ByVal sDefValue As String) As String

        '** バッファの設定
        Dim tmp As New StringBuilder(4096)

        '** 取得実行
        Dim result As Integer = GetPrivateProfileString _
            (sSection, sKey, sDefValue, tmp, tmp.Capacity, FILE_ID)

        '** 戻り値の設定
        sVal = tmp.ToString

        ' This is the count of characters copied, excluding the terminator, converted to the
        ' String return type. The shown callers ignore it and use sVal instead.
        Return result
    End Function

    '****************************************************************
    '**  イニファイル書き込み
    '****************************************************************
    Private Function RegWrite _
      (ByVal sSection As String, _
       ByVal sKey As String, _
       ByVal sValue As String) As Integer

        '** イニファイル書き込み
        Return WritePrivateProfileString _
            (sSection, sKey, sValue, FILE_ID)
    End Function
End Class

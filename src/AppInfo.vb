' Builds two display strings: a title joining fixed labels with a major.minor version, and a
' report on the files in ApplicationFiles, resolved against the executable's folder. VERSION runs
' that list through a pipeline that joins each name to the folder, wraps it in FileInfo, formats
' it with CreateInfoText and joins the lines with newlines.
Imports System.IO
Imports System.Collections.ObjectModel

Public Class AppInfo
    Private APP_TITLE = "デジタル工事写真の信憑性確認"
    Private TOOL_TITLE = "チェックツール"
    Private CUSTOMER_COMPANY = "TELREDOR"
    Private VERSION_MAJOR = 1
    Private VERSION_MINOR = 11
    Private ReadOnly ApplicationFiles As ReadOnlyCollection(Of String) = Array.AsReadOnly(New String() {"WelbeMex.exe", "TELREDOR_CheckHash.dll", "msvcr100.dll"})

    Public ReadOnly Property TITLE()
        Get
            ' The minor number is padded to two digits, so 1 and 11 give "Ver. 1.11", and a minor
            ' of 5 would give "1.05".
            Return "(" & CUSTOMER_COMPANY & ")" & TOOL_TITLE & " Ver. " & Format(VERSION_MAJOR, "#0") & "." & Format(VERSION_MINOR, "00")
        End Get
    End Property

    Public ReadOnly Property VERSION()
        Get
            Return VersionInfo()
        End Get
    End Property

    Private Function VersionInfo() As String
        Return ApplicationFiles.
            Select(Function(filePath) Path.Combine(My.Application.Info.DirectoryPath, filePath)).
            Select(Function(fullPath) New FileInfo(fullPath)).
            Select(Function(fileInfo) CreateInfoText(fileInfo)).
            Aggregate(Function(str1, str2) (str1 & Environment.NewLine) & str2)
    End Function

    Private Function CreateInfoText(fileInfo As FileInfo) As String
        Dim fileName = fileInfo.Name

        ' A missing file yields a message line instead of an exception, keeping one line per
        ' listed file.
        If Not fileInfo.Exists() Then
            Return fileName & " は見つかりませんでした。"
        End If

        Dim lastWriteTimeString = fileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm")
        Dim fileSizeString = fileInfo.Length.ToString("#,0")

        Return fileName & " (" & lastWriteTimeString & ") " & fileSizeString & "バイト"
    End Function
End Class

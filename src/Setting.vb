''' <summary>
''' Modal dialog for editing the two folder paths held in cIni. Start copies the current values into
''' the text boxes, centres the dialog over the base form and blocks in ShowDialog until it closes.
''' Each browse button passes the trimmed box text to GetFolderPath and replaces the box only when a
''' different path comes back. Save writes both trimmed texts back to cIni, shows a guidance message
''' and closes. Cancel closes without writing, so cIni keeps its earlier values.
''' </summary>
Public Class Setting

    Private Const FORM_TITLE As String = "各種設定"

    Public Sub Start(ByVal oBaseForm As Form)

        Me.Text = FORM_TITLE

        ' パスを表示
        Me.TxtInitFolder.Text = cIni.INIT_FOLDER
        Me.TxtLogFolder.Text = cIni.LOG_FOLDER

        '** フォーム表示位置をベースフォームの中央へ移動
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New System.Drawing.Point( _
            CInt(oBaseForm.Location.X + (oBaseForm.Width - Me.Width) / 2), _
            CInt(oBaseForm.Location.Y + (oBaseForm.Height - Me.Height) / 2))

        ' Modal; returns once Save or Cancel closes the form, which the caller then disposes.
        Me.ShowDialog()

    End Sub

    Private Sub BTNInitFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNInitFolder.Click

        Dim sWork As String
        Dim sFullPath As String

        sWork = Trim(Me.TxtInitFolder.Text)

        ' フォルダ選択ダイアログでフォルダを取得する
        sFullPath = GetFolderPath(sWork)

        ' A nonzero result means the returned path differs from the current text; an equal result
        ' leaves the box exactly as typed.
        If sFullPath.CompareTo(sWork) <> 0 Then
            ' パスが異なるなら更新
            Me.TxtInitFolder.Text = sFullPath
        End If

    End Sub

    Private Sub BTNLogFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNLogFolder.Click

        Dim sWork As String
        Dim sFullPath As String

        sWork = Trim(Me.TxtLogFolder.Text)

        ' フォルダ選択ダイアログでフォルダを取得する
        sFullPath = GetFolderPath(sWork)

        If sFullPath.CompareTo(sWork) <> 0 Then
            ' パスが異なるなら更新
            Me.TxtLogFolder.Text = sFullPath
        End If

    End Sub

    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click

        ' The edits live only in the text boxes until this point; trimming keeps stray leading or
        ' trailing spaces out of cIni.
        cIni.INIT_FOLDER = Trim(Me.TxtInitFolder.Text)
        cIni.LOG_FOLDER = Trim(Me.TxtLogFolder.Text)

        TELREDOR_MessageBox(MsgBoxType.GUIDE_MESSAGE, MESSAGE_GUIDE_001, MsgBoxStyle.OkOnly)

        Me.Close()

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Nothing is written back, so cIni keeps the values it had when Start filled the boxes.
        Me.Close()
    End Sub

End Class

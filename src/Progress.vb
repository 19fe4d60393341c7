''' <summary>
''' Shows a progress window centred over a caller's form and updates a count label and bar while
''' work runs. Start must be called first: it picks the layout from the mode, stores the maximum,
''' sets up the bar and shows the window without blocking. ReportProgress then updates the label and
''' bar and pumps pending messages, so the window repaints and its input is handled during the
''' caller's loop. The cancel button and the Escape key both set the shared CHECK_PROGRESS flag to
''' False.
''' </summary>
Public Class Progress
    ' ---------------------------------------------------------------------------------
    ' FUNCTION : Start
    ' 機能     : 
    '
    ' 戻り値   : True / False
    ' 機能説明 : 
    ' 備考     : 
    ' ---------------------------------------------------------------------------------
    Dim iMax As Integer

    ''' <summary>
    ''' iMode 0 gives a smaller window with no way to cancel; any other value shows the cancel
    ''' button and turns on key preview.
    ''' </summary>
    Public Sub Start(ByVal oBaseForm As Form, ByVal sTitle As String, _
                                                       ByVal iMaxValue As Integer, _
                                                       ByVal iMode As Integer)

        If iMode = 0 Then
            Me.BtnCancel.Visible = False ' キャンセルボタン表示非表示
            Me.Height = 78 ' フォームサイズ変更
            Me.KeyPreview = False
        Else
            Me.BtnCancel.Visible = True
            Me.Height = 111
            'キャンセルボタンによるユーザーキャンセルが有効の場合は、キーイベントの取得を有効に
            Me.KeyPreview = True
        End If

        ' フォーム表示位置をベースフォームの中央へ移動
        Me.StartPosition = FormStartPosition.Manual
        ' Centres against the base form using the height chosen above, e.g. base X=100, width 600
        ' and this width 200 gives X = 100 + 400 / 2 = 300.
        Me.Location = New System.Drawing.Point( _
            CInt(oBaseForm.Location.X + (oBaseForm.Width - Me.Width) / 2), _
            CInt(oBaseForm.Location.Y + (oBaseForm.Height - Me.Height) / 2))

        ' 最前面へ表示
        Me.TopMost = True

        ' パラメータ格納
        iMax = iMaxValue

        ' プログレスバーの設定
        Me.PGS.Minimum = 0
        ' ReportProgress values must stay within 0 to iMaxValue, or setting Value throws.
        Me.PGS.Maximum = iMaxValue
        Me.PGS.Style = ProgressBarStyle.Continuous

        ' 表示文言
        Me.LBL_Text.Text = sTitle
        ' With iMaxValue 1234 the label starts as "0/1,234", because the format adds thousands
        ' separators.
        Me.messageLabel.Text = Format(Me.PGS.Minimum, "#,##0") & "/" & Format(iMax, "#,##0")

        ' プロセスバー表示
        Me.Show()

    End Sub

    Public Sub ReportProgress(ByVal iValue As Integer)

        Me.messageLabel.Text = Format(iValue, "#,##0") & "/" & Format(iMax, "#,##0")
        Me.PGS.Value = iValue
        Me.messageLabel.Refresh()
        ' Lets the cancel click or Escape key run between the caller's steps; without it those
        ' handlers could not fire until the caller's loop returned.
        Application.DoEvents()

    End Sub

    ' ---------------------------------------------------------------------------------
    ' FUNCTION : プログレスバーでのキー入力を制御
    ' 機能     : 
    '
    ' 機能説明 : 
    ' 備考     : ESCキー押下時にチェック処理中断
    Private Sub ProgressCheck_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Start turns on KeyPreview only when cancelling is allowed, so Escape reaches this
        ' form-level handler even while a child control has focus.
        If e.KeyCode = Keys.Escape Then
            CHECK_PROGRESS = False
        End If

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        CHECK_PROGRESS = False ' ユーザーキャンセルしたことを通知するフラグを立てる
    End Sub
End Class

''' <summary>
''' Dialog form that shows the application title and version, centred over a form passed in by the
''' caller.
''' </summary>
Public Class Splash

    '** --------------------------------------------------------
    '** スプラッシュ画面を表示
    '** --------------------------------------------------------

    Public Sub Start(ByVal oBaseForm As Form)

        ' All setup happens before ShowDialog blocks. The "/" yields a Double, which CInt rounds
        ' half to even: with base X 0, a width gap of 301 gives 150.5, which becomes 150.
        With Me

            .LBLTitle.Text = cApp.TITLE
            .LBLVersion.Text = cApp.VERSION

            ' フォーム表示位置をベースフォームの中央へ移動
            .StartPosition = FormStartPosition.Manual
            ' Base Y=50, height 600, this height 150 gives Y=275.
            .Location = New System.Drawing.Point( _
                CInt(oBaseForm.Location.X + (oBaseForm.Width - .Width) / 2), _
                CInt(oBaseForm.Location.Y + (oBaseForm.Height - .Height) / 2))

            ' Blocks until the user closes the window.
            .ShowDialog()

        End With

    End Sub

    Private Sub Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class

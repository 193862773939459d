''' <summary>
''' Chooses the video configuration file. After OK, strVideoConfFilePath holds the path typed or
''' browsed to; Cancel means no video.
''' </summary>
Public Class frmSelectVideoConfFile
    Public strVideoConfFilePath As String                   'ビデオコンフィグファイルパス

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
    ' Feature      : ファイル選択ダイアログでビデオコンフィグファイルを選ぶ
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.Filter = "video config file(*.vcnf)|*.vcnf|all files(*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Feature      : 選択したパスを渡す
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        strVideoConfFilePath = txtPath.Text
    End Sub
End Class

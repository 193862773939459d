''' <summary>
''' Utility licence check dialog. It answers Yes only when the licence file is there; without it,
''' it tells the user so and answers No, and frmMain then ends the program.
''' </summary>
Public Class frmLicence
    Private Shared ReadOnly LicenceFilePath As String = _
        System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "utility.lic")

    '-----------------------------------------------------------------------
    ' Function     : Private Sub frmLicence_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    ' Feature      : ユーティリティライセンスファイルの確認
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub frmLicence_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If System.IO.File.Exists(LicenceFilePath) Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        Else
            MsgBox("ユーティリティライセンスファイルが見つかりません。" & vbCrLf & LicenceFilePath, _
            MsgBoxStyle.Critical, "ライセンスエラー")
            Me.DialogResult = Windows.Forms.DialogResult.No
        End If
    End Sub
End Class

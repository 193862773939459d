''' <summary>
''' Main form. AxFvxImage1 always holds the current image, and AxFvxImage2 is the scratch buffer
''' that each affine step writes into.
''' </summary>
Public Class frmMain
    Private m_ExeRegion As New FVDATASLib.FvRectangle   '　処理領域
    Private m_blnVideoOpened As Boolean                 'ビデオのオープンフラグ
    Private m_strVideoConfFilePath As String            'ビデオコンフィグファイルパス
    ''' <summary>
    ''' The directory is captured once at load and used as the starting folder of both file dialogs.
    ''' </summary>
    Private m_strDirectory As String                    'フォームロード時のディレクトリ

    '-----------------------------------------------------------------------
    ' Function     : Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Feature      : フォームロード時の処理　ユーティリティライセンスチェック/ディスプレイの作成/
    '              : 画像ファイルまたはビデオから画像読込
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dlgKey As New frmLicence                            '　ユーティリティライセンス確認ダイアログ
        Dim dlgSelectConf As New frmSelectVideoConfFile         '　ビデオコンフィグファイル選択ダイアログ

        Dim lngErrCode As Integer                               'エラーコード用領域

        m_blnVideoOpened = False                            '　ビデオオープンフラグを初期化
        btnGrab.Enabled = False                             '　取込ボタンを無効化
        m_ExeRegion.xs = -1                                 '　処理領域を設定
        m_ExeRegion.xe = -1
        m_ExeRegion.ys = -1
        m_ExeRegion.ye = -1
        AxFvxDisplayEx1.CreateDisplay()                     '　ディスプレイの作成
        m_strDirectory = System.IO.Directory.GetCurrentDirectory()  'カレントディレクトリー取得
        ' Any result other than Yes ends the whole program with End.
        If dlgKey.ShowDialog() = Windows.Forms.DialogResult.Yes Then '　ユーティリティライセンスの確認
            'ビデオコンフィグファイルの選択
            m_strVideoConfFilePath = ""
            ' The path stays empty unless this dialog returns OK, and an empty path skips the
            ' capture board entirely.
            If dlgSelectConf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                m_strVideoConfFilePath = dlgSelectConf.strVideoConfFilePath
            End If
            If m_strVideoConfFilePath.Length <> 0 Then      '　ビデオコンフィグファイルの選択確認
                AxFvxVideo1.VideoConfFile = m_strVideoConfFilePath '　ビデオコンフィグファイルパスを設定
                '　ボードのオープン
                Try
                    ' The device must open before the buffer is sized and the first grab is taken.
                    ' If either step fails, the handler exits with the grab button still disabled
                    ' and nothing drawn, leaving only file loading.
                    AxFvxVideo1.OpenDevice()
                Catch ex As Exception
                    AxFvxVideo1.GetErrReport(lngErrCode)
                    MsgBox("キャプチャボードのオープンに失敗しました｡ " _
                    & "ErrCode = " & lngErrCode.ToString() _
                    & vbCrLf & "画像ファイルのみの利用になります。", MsgBoxStyle.Exclamation, "エラー")
                    Exit Sub
                End Try
                ' The flag is set as soon as the device is open, so that FormClosed closes it even
                ' when the first grab below fails.
                m_blnVideoOpened = True                             '　ビデオオープンフラグを設定
                ' The board is opened before this wait, and the buffer is sized and grabbed after
                ' it. Keep the three steps in this order.
                Threading.Thread.Sleep(350)
                AxFvxVideo1.ChangeImageSize(AxFvxImage1.GetOcx())         '　ビデオコンフィグファイルで設定されている通りに
                'バッファを設定する
                'ビデオから画像を取込む
                Try
                    AxFvxVideo1.GrabSync(AxFvxImage1.GetOcx())
                Catch ex As Exception
                    AxFvxVideo1.GetErrReport(lngErrCode)
                    MsgBox("ビデオの取込に失敗しました｡ " _
                    & "ErrCode = " & lngErrCode.ToString() _
                    & vbCrLf & "画像ファイルのみの利用になります。", MsgBoxStyle.Exclamation, "エラー")
                    Exit Sub
                End Try
                btnGrab.Enabled = True                              '　取込ボタンを有効化
            End If
            ' This also runs when no video configuration was chosen, and then it draws AxFvxImage1
            ' as it stands.
            AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())         '　前面画像の表示
        Else
            End                                                     '　ライセンスファイルが無い場合はプログラムを終了
        End If
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnGrab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrab.Click
    ' Feature      : ビデオからから画像を取込み表示する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnGrab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrab.Click
        Dim lngErrCode As Integer                               'エラーコード用領域
        '　ビデオ コンフィグ ファイル="\rs170(ntsc).vcnf"
        AxFvxVideo1.ChangeImageSize(AxFvxImage1.GetOcx())         '　ビデオコンフィグファイルで設定されている通りに
        'バッファを設定する
        'ビデオから画像を取込む
        Try
            ' The buffer was resized to the video configuration just above because file loading
            ' and the transforms also write into AxFvxImage1.
            AxFvxVideo1.GrabSync(AxFvxImage1.GetOcx())
        Catch ex As Exception
            AxFvxVideo1.GetErrReport(lngErrCode)
            MsgBox("ビデオの取込に失敗しました｡" _
            & "ErrCode=" & lngErrCode.ToString(), MsgBoxStyle.Exclamation, "エラー")
        End Try
        ' This line is reached even when the grab fails. In that case the display shows whatever
        ' AxFvxImage1 already held.
        AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())         '　前面画像の表示
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnLoadImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadImage.Click
    ' Feature      : 画像ファイルから画像を読込み表示する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnLoadImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadImage.Click
        Dim lngErrCode As Integer                       'エラーコード用領域

        OpenFileDialog1.InitialDirectory = m_strDirectory   '　起動時のディレクトリをオープンダイアログに設定
        OpenFileDialog1.Filter = "bitmap file(*.bmp)|*.bmp" '　bitmap形式のファイルを読み込む
        OpenFileDialog1.DefaultExt = "*.bmp"                '　デフォルトの拡張子をbmpとする
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub '　ダイアログを開き、ファイルパスを選択
        ' Loading happens only when OK was pressed and a file name is set. A failed load exits
        ' before anything is drawn.
        If OpenFileDialog1.FileName.Length > 0 Then         '　ファイルパスが設定されているか確認
            AxFvxFileAccess1.FilePath = OpenFileDialog1.FileName    '　ファイルパスをファイルアクセスオブジェクトに設定する
            Try
                AxFvxFileAccess1.LoadBitmap(AxFvxImage1.GetOcx())   '　画像ファイルを読む
            Catch ex As Exception
                AxFvxFileAccess1.GetErrReport(lngErrCode)
                MsgBox("読込みに失敗しました。" & "(ErrCode=" & lngErrCode.ToString() & ")", _
                MsgBoxStyle.Exclamation, "読み込み失敗")
                Exit Sub
            End Try

            ' A bitmap that is not 8-bit grayscale is reported. AxFvxImage1 is then set back to
            ' 8-bit gray at 512 x 480 before it is drawn.
            If AxFvxImage1.BitPerPixel <> 8 Or AxFvxImage1.ImageType <> FVXCOMIMAGELib.FVXIMAGE_IMAGE_TYPE.FVXIMAGE_GRAY Then
                MsgBox("8bitグレイの画像ではありません", MsgBoxStyle.OkOnly, "error")
                AxFvxImage1.BitPerPixel = 8
                AxFvxImage1.ImageType = FVXCOMIMAGELib.FVXIMAGE_IMAGE_TYPE.FVXIMAGE_GRAY
                AxFvxImage1.ImageWidth = 512
                AxFvxImage1.ImageHeight = 480
            End If
            AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())     '　前面画像の表示
        End If
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveImage.Click
    ' Feature      : 画像ファイルに保存する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveImage.Click
        Dim lngErrCode As Integer                       'エラーコード用領域

        'ダイアログの初期ディレクトリ、フィルター、画像の種類などを設定する
        SaveFileDialog1.InitialDirectory = m_strDirectory
        SaveFileDialog1.Filter = "bitmap file(*.bmp)|*.bmp"
        SaveFileDialog1.DefaultExt = "*.bmp"
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub '　ダイアログを開き、ファイルパスを選択
        If SaveFileDialog1.FileName.Length > 0 Then             '　ファイルパスが設定されているか確認
            AxFvxFileAccess1.FilePath = SaveFileDialog1.FileName    '　ファイルパスをファイルアクセスオブジェクトに設定する
            Try
                ' AxFvxImage1 is the image saved, because every transform leaves its result there.
                AxFvxFileAccess1.SaveBitmap(AxFvxImage1.GetOcx())   '　前面画像をファイルに保存
            Catch ex As Exception
                AxFvxFileAccess1.GetErrReport(lngErrCode)
                MsgBox("保存に失敗しました。" & "(ErrCode=" & lngErrCode.ToString() & ")", _
                MsgBoxStyle.Exclamation, "保存失敗")
            End Try
        End If
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnEnlarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnlarge.Click
    ' Feature      : 画像を2倍に拡大する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnEnlarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnlarge.Click
        'アフィン移動量を設定する
        Dim FvPoint As New FVDATASLib.FvPoint
        ' The result goes to AxFvxImage2 and is copied back into AxFvxImage1, so repeated clicks
        ' apply to the previous result.
        FvPoint.x = 0
        FvPoint.y = 0
        '2倍に拡大する
        AxFvxAffine1.Magnification(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), 2.0, 2.0, FvPoint)
        'CopyTo()メソッドは、すでに存在しているImageオブジェクトにコピーするときに使用する
        '拡大した画像を元画像のImageオブジェクトへコピーする
        AxFvxImage2.CopyTo(AxFvxImage1.GetOcx())
        '表示する
        AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnReduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReduction.Click
    ' Feature      : 画像を1/2に縮小する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnReduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReduction.Click
        'アフィン移動量を設定する
        Dim FvPoint As New FVDATASLib.FvPoint
        ' 4点分縮小してつなげる
        ' １．左上の点を元画像の（0,0）に、この方向へ1/2縮小する
        FvPoint.x = 0
        FvPoint.y = 0
        ' All four calls read the same AxFvxImage1 and write into AxFvxImage2, changing only the
        ' point. The CopyTo below must come after all four, because it overwrites AxFvxImage1,
        ' which every call uses as its source.
        AxFvxAffine1.Magnification(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), 0.5, 0.5, FvPoint)
        ' ２．右上の点を元画像（幅の半分,0）に、この方向へ1/2縮小する
        FvPoint.x = AxFvxImage1.ImageWidth / 2
        FvPoint.y = 0
        AxFvxAffine1.Magnification(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), 0.5, 0.5, FvPoint)
        ' ３．左下の点を元画像（0,高さの半分）に、この方向へ1/2縮小する
        FvPoint.x = 0
        FvPoint.y = AxFvxImage1.ImageHeight / 2
        AxFvxAffine1.Magnification(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), 0.5, 0.5, FvPoint)
        ' ４．右下の点を元画像（幅の半分,高さの半分）に、この方向へ1/2縮小する
        FvPoint.x = AxFvxImage1.ImageWidth / 2
        ' For a 512 x 480 image the four points are (0,0), (256,0), (0,240) and (256,240).
        FvPoint.y = AxFvxImage1.ImageHeight / 2
        AxFvxAffine1.Magnification(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), 0.5, 0.5, FvPoint)

        'CopyTo()メソッドは、すでに存在しているImageオブジェクトにコピーするときに使用する
        '縮小した画像を元画像のImageオブジェクトへコピーする
        AxFvxImage2.CopyTo(AxFvxImage1.GetOcx())
        '表示する
        AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnAreaEnlarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAreaEnlarge.Click
    ' Feature      :領域を指定して拡大
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnAreaEnlarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAreaEnlarge.Click
        Dim xMagnify As Double
        Dim yMagnify As Double
        Dim tmp As Double
        Dim lngRetCode As Integer                             'ROIダイアログの戻り値用領域
        Dim dlgRoi As New FVDATASLib.FvRectangle
        Dim dlgPoint As New FVDATASLib.FvPoint
        Dim dlgVel As New FVDATASLib.FvMovement
        ' This is only the preset rectangle shown when the dialog opens. GetRectangle overwrites
        ' it with the region the user picks.
        dlgRoi.xs = 100
        dlgRoi.ys = 100
        dlgRoi.xe = 200
        dlgRoi.ye = 200
        AxFvxROI1.SetRectangle(dlgRoi)
        AxFvxROI1.UsePoint = False             '　点は無効にする
        AxFvxROI1.MakeROIDialog(AxFvxImage1.GetOcx(), lngRetCode)    '　領域設定ダイアログを開く
        ' Both the dialog return code and CheckRectangle must be 1. Otherwise the image is neither
        ' changed nor redrawn.
        If lngRetCode = 1 And AxFvxROI1.CheckRectangle = 1 Then
            AxFvxROI1.GetRectangle(dlgRoi)
            ' The corners are put in order so that xs <= xe and ys <= ye. This keeps the scale
            ' factors and the shift below positive.
            If dlgRoi.xe < dlgRoi.xs Then
                tmp = dlgRoi.xs
                dlgRoi.xs = dlgRoi.xe
                dlgRoi.xe = tmp
            End If
            If dlgRoi.ye < dlgRoi.ys Then
                tmp = dlgRoi.ys
                dlgRoi.ys = dlgRoi.ye
                dlgRoi.ye = tmp
            End If
            '拡大率を求める
            '拡大率＝ウィンドウの大きさ/指定した大きさとする
            xMagnify = AxFvxImage1.ImageWidth / (dlgRoi.xe - dlgRoi.xs)
            yMagnify = AxFvxImage1.ImageHeight / (dlgRoi.ye - dlgRoi.ys)

            '拡大したい所を左上隅へ移動する
            dlgVel.x = dlgRoi.xs
            dlgVel.y = dlgRoi.ys
            AxFvxAffine1.Shift(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), dlgVel)
            '拡大する
            dlgPoint.x = 0
            dlgPoint.y = 0
            AxFvxAffine1.Magnification(AxFvxImage2.GetOcx(), AxFvxImage1.GetOcx(), xMagnify, yMagnify, dlgPoint)
            AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())
        End If

    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShift.Click
    ' Feature      : 画像を平行移動する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShift.Click
        ' The shift amounts are parsed straight from the two input boxes into this structure.
        Dim FvVel As New FVDATASLib.FvMovement      '　アフィン変換の移動量
        Dim x As String                             '　移動量をStringで受け取る変数
        Dim y As String
        '　入力されたパラメータが数値か判断するため
        x = InputBox("X方向の移動量を指定してください")       '　移動量を指定するダイアログを開く
        ' TryParse returns False (0) for empty or non-numeric text. InputBox returns an empty
        ' string on Cancel, so cancelling also shows the error and leaves the image unchanged. On
        ' success the parsed value is written into FvVel.x.
        If Double.TryParse(x, FvVel.x) = 0 Then         '　パラメータが数値かを判断する　数値ならx軸方向の移動量をFvVelの中へ入れる
            MsgBox("パラメータが不正です", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If
        y = InputBox("Y方向の移動量を指定してください")
        If Double.TryParse(y, FvVel.y) = 0 Then         '　y軸方向の移動量をFvVelの中へ入れる
            MsgBox("パラメータが不正です", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If
        '　移動する
        AxFvxAffine1.Shift(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), FvVel)
        'コピーする
        AxFvxImage2.CopyTo(AxFvxImage1.GetOcx())
        '表示する
        AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())

    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub btnRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate.Click
    ' Feature      : 画像を回転する
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub btnRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate.Click
        Dim dblAngle As Double                      '　回転角を0.0〜360.0の範囲で指定する
        Dim FvPoint As New FVDATASLib.FvPoint       '　回転中心座標
        Dim strAngle As String                      '　入力されたパラメータが数値か判断するため

        ' The rotation centre is the image centre, for example (256, 240) for 512 x 480.
        FvPoint.x = AxFvxImage1.ImageWidth / 2      '　回転中心座標の x 座標
        FvPoint.y = AxFvxImage1.ImageHeight / 2     '　回転中心座標の y 座標
        strAngle = InputBox("回転角を指定してください(0.0～360.0)")   '　回転角を指定するダイアログを開く
        ' Cancel and non-numeric input fail here the same way. Both 0 and 360 are accepted.
        If Double.TryParse(strAngle, dblAngle) = 0 Or dblAngle < 0 Or dblAngle > 360 Then   '　パラメータが数値かを判断する
            MsgBox("回転角は0.0～360.0の範囲で設定してください", MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If
        '　回転する
        AxFvxAffine1.Rotation(AxFvxImage1.GetOcx(), AxFvxImage2.GetOcx(), dblAngle, FvPoint)
        'コピーする
        AxFvxImage2.CopyTo(AxFvxImage1.GetOcx())
        '表示する
        AxFvxDisplayEx1.DrawImage(AxFvxImage1.GetOcx())
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    ' Feature      : 「フォームが閉じられた」イベントの処理
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If m_blnVideoOpened = True Then
            AxFvxVideo1.CloseDevice()                       '　ビデオをクローズする
        End If
    End Sub

    '-----------------------------------------------------------------------
    ' Function     : Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ' Feature      : 「フォームサイズ変更時」イベントの処理
    ' Declaration  : Argument sender As System.Object : コントロールオブジェクト
    '              : Argument e As System.EventArgs : イベントオブジェクト
    ' Return Value :
    '-----------------------------------------------------------------------
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A minimized window is skipped, so the display is never resized from the minimized size.
        ' Subtracting 140 from the width leaves room for the button column, which ends at x 120
        ' while the display starts at 126. For example, an 800 x 600 form gives a 660 x 550
        ' display.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Or Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Dim FrmSize As New System.Drawing.Size

            FrmSize.Width = Me.Size.Width - 140
            FrmSize.Height = Me.Size.Height - 50

            AxFvxDisplayEx1.Size = FrmSize

        End If
    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnGrab = New System.Windows.Forms.Button
        Me.AxFvxFileAccess1 = New AxFVXCOMFILEACCESSLib.AxFvxFileAccess
        Me.AxFvxPerformanceCounter1 = New AxFVXCOMPERFORMANCECOUNTERLib.AxFvxPerformanceCounter
        Me.AxFvxImage2 = New AxFVXCOMIMAGELib.AxFvxImage
        Me.AxFvxImage1 = New AxFVXCOMIMAGELib.AxFvxImage
        Me.AxFvxAffine1 = New AxFVXCOMAFFINELib.AxFvxAffine
        Me.AxFvxVideo1 = New AxFVXCOMVIDEOLib.AxFvxVideo
        Me.AxFvxDisplayEx1 = New AxFVXCOMDISPLAYEXLib.AxFvxDisplayEx
        Me.btnLoadImage = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnSaveImage = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnEnlarge = New System.Windows.Forms.Button
        Me.btnReduction = New System.Windows.Forms.Button
        Me.btnAreaEnlarge = New System.Windows.Forms.Button
        Me.btnShift = New System.Windows.Forms.Button
        Me.btnRotate = New System.Windows.Forms.Button
        Me.AxFvxROI1 = New AxFVXCOMROILib.AxFvxROI
        CType(Me.AxFvxFileAccess1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxPerformanceCounter1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxImage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxAffine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxVideo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxDisplayEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxFvxROI1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnGrab
        '
        Me.btnGrab.Location = New System.Drawing.Point(12, 12)
        Me.btnGrab.Name = "btnGrab"
        Me.btnGrab.Size = New System.Drawing.Size(108, 43)
        Me.btnGrab.TabIndex = 1
        Me.btnGrab.Text = "取込"
        Me.btnGrab.UseVisualStyleBackColor = True
        '
        'AxFvxFileAccess1
        '
        Me.AxFvxFileAccess1.Enabled = True
        Me.AxFvxFileAccess1.Location = New System.Drawing.Point(88, 463)
        Me.AxFvxFileAccess1.Name = "AxFvxFileAccess1"
        Me.AxFvxFileAccess1.OcxState = CType(resources.GetObject("AxFvxFileAccess1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxFileAccess1.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxFileAccess1.TabIndex = 7
        '
        'AxFvxPerformanceCounter1
        '
        Me.AxFvxPerformanceCounter1.Enabled = True
        Me.AxFvxPerformanceCounter1.Location = New System.Drawing.Point(50, 463)
        Me.AxFvxPerformanceCounter1.Name = "AxFvxPerformanceCounter1"
        Me.AxFvxPerformanceCounter1.OcxState = CType(resources.GetObject("AxFvxPerformanceCounter1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxPerformanceCounter1.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxPerformanceCounter1.TabIndex = 6
        '
        'AxFvxImage2
        '
        Me.AxFvxImage2.Enabled = True
        Me.AxFvxImage2.Location = New System.Drawing.Point(88, 441)
        Me.AxFvxImage2.Name = "AxFvxImage2"
        Me.AxFvxImage2.OcxState = CType(resources.GetObject("AxFvxImage2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxImage2.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxImage2.TabIndex = 5
        '
        'AxFvxImage1
        '
        Me.AxFvxImage1.Enabled = True
        Me.AxFvxImage1.Location = New System.Drawing.Point(50, 441)
        Me.AxFvxImage1.Name = "AxFvxImage1"
        Me.AxFvxImage1.OcxState = CType(resources.GetObject("AxFvxImage1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxImage1.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxImage1.TabIndex = 4
        '
        'AxFvxAffine1
        '
        Me.AxFvxAffine1.Enabled = True
        Me.AxFvxAffine1.Location = New System.Drawing.Point(12, 463)
        Me.AxFvxAffine1.Name = "AxFvxAffine1"
        Me.AxFvxAffine1.OcxState = CType(resources.GetObject("AxFvxAffine1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxAffine1.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxAffine1.TabIndex = 3
        '
        'AxFvxVideo1
        '
        Me.AxFvxVideo1.Enabled = True
        Me.AxFvxVideo1.Location = New System.Drawing.Point(12, 441)
        Me.AxFvxVideo1.Name = "AxFvxVideo1"
        Me.AxFvxVideo1.OcxState = CType(resources.GetObject("AxFvxVideo1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxVideo1.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxVideo1.TabIndex = 2
        '
        'AxFvxDisplayEx1
        '
        Me.AxFvxDisplayEx1.Enabled = True
        Me.AxFvxDisplayEx1.Location = New System.Drawing.Point(126, 12)
        Me.AxFvxDisplayEx1.Name = "AxFvxDisplayEx1"
        Me.AxFvxDisplayEx1.OcxState = CType(resources.GetObject("AxFvxDisplayEx1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxDisplayEx1.Size = New System.Drawing.Size(529, 497)
        Me.AxFvxDisplayEx1.TabIndex = 0
        '
        'btnLoadImage
        '
        Me.btnLoadImage.Location = New System.Drawing.Point(12, 61)
        Me.btnLoadImage.Name = "btnLoadImage"
        Me.btnLoadImage.Size = New System.Drawing.Size(108, 36)
        Me.btnLoadImage.TabIndex = 8
        Me.btnLoadImage.Text = "画像ファイル読込"
        Me.btnLoadImage.UseVisualStyleBackColor = True
        '
        'btnSaveImage
        '
        Me.btnSaveImage.Location = New System.Drawing.Point(12, 103)
        Me.btnSaveImage.Name = "btnSaveImage"
        Me.btnSaveImage.Size = New System.Drawing.Size(108, 36)
        Me.btnSaveImage.TabIndex = 9
        Me.btnSaveImage.Text = "画像ファイル保存"
        Me.btnSaveImage.UseVisualStyleBackColor = True
        '
        'btnEnlarge
        '
        Me.btnEnlarge.Location = New System.Drawing.Point(12, 177)
        Me.btnEnlarge.Name = "btnEnlarge"
        Me.btnEnlarge.Size = New System.Drawing.Size(108, 44)
        Me.btnEnlarge.TabIndex = 10
        Me.btnEnlarge.Text = "2倍拡大"
        Me.btnEnlarge.UseVisualStyleBackColor = True
        '
        'btnReduction
        '
        Me.btnReduction.Location = New System.Drawing.Point(12, 227)
        Me.btnReduction.Name = "btnReduction"
        Me.btnReduction.Size = New System.Drawing.Size(108, 44)
        Me.btnReduction.TabIndex = 11
        Me.btnReduction.Text = "1/2縮小"
        Me.btnReduction.UseVisualStyleBackColor = True
        '
        'btnAreaEnlarge
        '
        Me.btnAreaEnlarge.Location = New System.Drawing.Point(12, 277)
        Me.btnAreaEnlarge.Name = "btnAreaEnlarge"
        Me.btnAreaEnlarge.Size = New System.Drawing.Size(108, 44)
        Me.btnAreaEnlarge.TabIndex = 12
        Me.btnAreaEnlarge.Text = "領域指定して拡大"
        Me.btnAreaEnlarge.UseVisualStyleBackColor = True
        '
        'btnShift
        '
        Me.btnShift.Location = New System.Drawing.Point(12, 350)
        Me.btnShift.Name = "btnShift"
        Me.btnShift.Size = New System.Drawing.Size(108, 44)
        Me.btnShift.TabIndex = 13
        Me.btnShift.Text = "平行移動"
        Me.btnShift.UseVisualStyleBackColor = True
        '
        'btnRotate
        '
        Me.btnRotate.Location = New System.Drawing.Point(12, 400)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(108, 44)
        Me.btnRotate.TabIndex = 14
        Me.btnRotate.Text = "回転"
        Me.btnRotate.UseVisualStyleBackColor = True
        '
        'AxFvxROI1
        '
        Me.AxFvxROI1.Enabled = True
        Me.AxFvxROI1.Location = New System.Drawing.Point(12, 488)
        Me.AxFvxROI1.Name = "AxFvxROI1"
        Me.AxFvxROI1.OcxState = CType(resources.GetObject("AxFvxROI1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFvxROI1.Size = New System.Drawing.Size(32, 32)
        Me.AxFvxROI1.TabIndex = 15
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 518)
        Me.Controls.Add(Me.AxFvxROI1)
        Me.Controls.Add(Me.btnRotate)
        Me.Controls.Add(Me.btnShift)
        Me.Controls.Add(Me.btnAreaEnlarge)
        Me.Controls.Add(Me.btnReduction)
        Me.Controls.Add(Me.btnEnlarge)
        Me.Controls.Add(Me.btnSaveImage)
        Me.Controls.Add(Me.btnLoadImage)
        Me.Controls.Add(Me.AxFvxFileAccess1)
        Me.Controls.Add(Me.AxFvxPerformanceCounter1)
        Me.Controls.Add(Me.AxFvxImage2)
        Me.Controls.Add(Me.AxFvxImage1)
        Me.Controls.Add(Me.AxFvxAffine1)
        Me.Controls.Add(Me.AxFvxVideo1)
        Me.Controls.Add(Me.btnGrab)
        Me.Controls.Add(Me.AxFvxDisplayEx1)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FVXサンプル - 拡大・縮小・移動"
        CType(Me.AxFvxFileAccess1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxPerformanceCounter1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxImage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxImage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxAffine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxVideo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxDisplayEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxFvxROI1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxFvxDisplayEx1 As AxFVXCOMDISPLAYEXLib.AxFvxDisplayEx
    Friend WithEvents btnGrab As System.Windows.Forms.Button
    Friend WithEvents AxFvxVideo1 As AxFVXCOMVIDEOLib.AxFvxVideo
    Friend WithEvents AxFvxAffine1 As AxFVXCOMAFFINELib.AxFvxAffine
    Friend WithEvents AxFvxImage1 As AxFVXCOMIMAGELib.AxFvxImage
    Friend WithEvents AxFvxImage2 As AxFVXCOMIMAGELib.AxFvxImage
    Friend WithEvents AxFvxPerformanceCounter1 As AxFVXCOMPERFORMANCECOUNTERLib.AxFvxPerformanceCounter
    Friend WithEvents AxFvxFileAccess1 As AxFVXCOMFILEACCESSLib.AxFvxFileAccess
    Friend WithEvents btnLoadImage As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnSaveImage As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnEnlarge As System.Windows.Forms.Button
    Friend WithEvents btnReduction As System.Windows.Forms.Button
    Friend WithEvents btnAreaEnlarge As System.Windows.Forms.Button
    Friend WithEvents btnShift As System.Windows.Forms.Button
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents AxFvxROI1 As AxFVXCOMROILib.AxFvxROI

End Class

Imports System.Reflection

Public Class VideoJobTests
    ' A configuration of 64 x 48 whose camera sees frame.bmp beside it.
    Private Shared Function Board() As String
        Dim conf As String = TempPath("board.vcnf")
        IO.File.WriteAllLines(conf, {"width=64", "height=48", "bitmap=frame.bmp"})
        Return conf
    End Function

    Private Shared Function FramePath(ByVal conf As String) As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(conf), "frame.bmp")
    End Function

    ' frmMain with the board opened as frmMain_Load does it behind the licence check.
    Private Shared Function OpenedForm(ByVal conf As String) As frmMain
        Dim frm As New frmMain
        ' Opens the board directly, then sets the private flag by reflection so that frmMain takes
        ' the board as opened; the closing test turns this flag off.
        frm.AxFvxVideo1.VideoConfFile = conf
        frm.AxFvxVideo1.OpenDevice()
        Return SetField(frm, "m_blnVideoOpened", True)
    End Function

    <Fact>
    Public Sub GrabShowsWhatTheCameraSeesEachTime()
        Dim conf As String = Board()
        ' An 80 by 40 frame fed into a 64 by 48 board: columns past 63 are cut and rows 40 to 47
        ' stay zero, so (63, 39) reads 102.
        WriteGrayBitmap(FramePath(conf), 80, 40, Function(x, y) x + y)
        Dim frm As frmMain = OpenedForm(conf)
        Click(frm.btnGrab)
        AssertPixels(Buffer(frm.AxFvxImage1), 64, 48, Function(x, y) If(y < 40, x + y, 0))
        ' Rewriting the frame must change the next grab, so each grab reads the frame afresh.
        WriteGrayBitmap(FramePath(conf), 64, 48, Function(x, y) 200 - x)
        Click(frm.btnGrab)
        AssertPixels(Buffer(frm.AxFvxImage1), 64, 48, Function(x, y) 200 - x)
    End Sub

    <Fact>
    Public Sub FailedGrabReportsItsCodeAndKeepsTheImage()
        Dim conf As String = Board()
        WriteGrayBitmap(FramePath(conf), 64, 48, Function(x, y) x * 2)
        Dim frm As frmMain = OpenedForm(conf)
        Click(frm.btnGrab)
        ' With the frame gone, the second grab must fail with exactly one message carrying a
        ' nonzero code, and the first grab's x * 2 image must stay.
        IO.File.Delete(FramePath(conf))
        Dim texts As New List(Of String)
        Click(frm.btnGrab, Message(texts))
        Assert.StartsWith("ビデオの取込に失敗しました｡ErrCode=", texts.Single())
        Assert.DoesNotContain("ErrCode=0", texts.Single())
        AssertPixels(Buffer(frm.AxFvxImage1), 64, 48, Function(x, y) x * 2)
    End Sub

    <Fact>
    Public Sub ClosingTheFormClosesAnOpenedBoardOnly()
        Dim conf As String = Board()
        WriteGrayBitmap(FramePath(conf), 64, 48, Function(x, y) y)
        ' Raising FormClosed by reflection runs frmMain's handler without closing the form.
        Dim onFormClosed As MethodInfo = GetType(Form).GetMethod("OnFormClosed", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim closing As New FormClosedEventArgs(CloseReason.UserClosing)

        Dim unflagged As frmMain = SetField(OpenedForm(conf), "m_blnVideoOpened", False)
        ' With the flag off, the board must stay open, so the grab that follows must not throw.
        onFormClosed.Invoke(unflagged, {closing})
        unflagged.AxFvxVideo1.GrabSync(unflagged.AxFvxImage1.GetOcx())

        Dim frm As frmMain = OpenedForm(conf)
        ' With the flag on, closing the form must close the board, so the next grab throws.
        onFormClosed.Invoke(frm, {closing})
        Assert.ThrowsAny(Of Exception)(Sub() frm.AxFvxVideo1.GrabSync(frm.AxFvxImage1.GetOcx()))
    End Sub

    <Fact>
    Public Sub VideoConfigurationDialogHandsBackThePathOnOkOnly()
        ' Only btnOK_Click sets the path, so OK gives back the typed path and Cancel gives
        ' Nothing.
        Assert.Equal("/tmp/board.vcnf", Choose(Function(dlg) dlg.btnOK, DialogResult.OK))
        Assert.Null(Choose(Function(dlg) dlg.btnCancel, DialogResult.Cancel))
    End Sub

    ' Types a path into the dialog, presses the button, and gives back the path it hands back.
    Private Shared Function Choose(ByVal button As Func(Of frmSelectVideoConfFile, Button), ByVal expected As DialogResult) As String
        Using dlg As New frmSelectVideoConfFile
            Dim result As DialogResult
            Answering(Sub() result = dlg.ShowDialog(),
                      Sub(f)
                          ' Acts on the dialog under test itself, and the result is whatever
                          ' DialogResult pressing its button ends with.
                          dlg.txtPath.Text = "/tmp/board.vcnf"
                          button(dlg).PerformClick()
                      End Sub)
            Assert.Equal(expected, result)
            Return dlg.strVideoConfFilePath
        End Using
    End Function
End Class

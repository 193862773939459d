Imports System.Drawing
Imports FVDATASLib
Imports FVXCOMIMAGELib

Public Class ImageJobTests
    <Fact>
    Public Sub LoadShowsAnEightBitGrayBitmap()
        ' Each TempPath call makes its own folder, so this file cannot clash with another test's
        ' files.
        Dim path As String = TempPath("gray.bmp")
        WriteGrayBitmap(path, 300, 200, Function(x, y) (x + 2 * y) Mod 256)
        Dim frm As New frmMain
        Click(frm.btnLoadImage, Choosing(path))
        AssertPixels(Buffer(frm.AxFvxImage1), 300, 200, Function(x, y) (x + 2 * y) Mod 256)
        Click(frm.btnEnlarge)
        Click(frm.btnLoadImage, Cancelling())
        ' Cancelling the second file dialog must keep the enlarged image, where (x, y) holds the
        ' loaded value at (x \ 2, y \ 2): (5, 3) reads (2, 1), which is 2 + 2 = 4.
        AssertPixels(Buffer(frm.AxFvxImage1), 300, 200, Function(x, y) (x \ 2 + 2 * (y \ 2)) Mod 256)
    End Sub

    <Fact>
    Public Sub LoadRejectsWhatIsNotAnEightBitGrayBitmap()
        Dim colour As String = TempPath("colour.bmp")
        Using bitmap As New Bitmap(64, 32, Imaging.PixelFormat.Format24bppRgb)
            bitmap.SetPixel(1, 1, Color.Red)
            bitmap.Save(colour, Imaging.ImageFormat.Bmp)
        End Using
        ' Both failed loads append to one list, so each check reads only its newest message.
        Dim texts As New List(Of String)
        Dim frm As frmMain = PatternForm()
        Click(frm.btnLoadImage, Choosing(colour), Message(texts))
        Assert.Equal("8bitグレイの画像ではありません", texts.Last())
        ' Once the colour file is refused, the buffer must still be 512 by 480 but all zeros,
        ' whereas the unreadable file below leaves the pattern.
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) 0)

        Dim text As String = TempPath("text.bmp")
        IO.File.WriteAllText(text, "not a bitmap")
        frm = PatternForm()
        Click(frm.btnLoadImage, Choosing(text), Message(texts))
        Assert.StartsWith("読込みに失敗しました。(ErrCode=", texts.Last())
        ' The reported error code must not be zero.
        Assert.DoesNotContain("ErrCode=0", texts.Last())
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, AddressOf Pattern)
    End Sub

    <Fact>
    Public Sub SaveWritesTheShownImage()
        Dim path As String = TempPath("saved.bmp")
        Dim shown As frmMain = PatternForm()
        Click(shown.btnSaveImage, Choosing(path))
        Using bitmap As New Bitmap(path)
            Assert.Equal(New Size(512, 480), bitmap.Size)
            ' Samples every seventh row and fifth column, comparing each gray level as an
            ' equal-channel colour read back through System.Drawing.
            For y As Integer = 0 To 479 Step 7
                For x As Integer = 0 To 511 Step 5
                    Assert.Equal(Color.FromArgb(Pattern(x, y), Pattern(x, y), Pattern(x, y)).ToArgb(), bitmap.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
        ' Enlarging and then cancelling the save must leave the file as first written; the Using
        ' above has already released the file before the reload.
        Click(shown.btnEnlarge)
        Click(shown.btnSaveImage, Cancelling())
        Dim frm As New frmMain
        Click(frm.btnLoadImage, Choosing(path))
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, AddressOf Pattern)
    End Sub

    <Fact>
    Public Sub EnlargeFillsTheImageWithItsTopLeftQuarter()
        Dim frm As frmMain = PatternForm()
        Click(frm.btnEnlarge)
        ' Enlarging twice compounds: (9, 5) first reads Pattern(4, 2), then reads the first result
        ' at (4, 2), which is Pattern(2, 1) = 27.
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) Pattern(x \ 2, y \ 2))
        Click(frm.btnEnlarge)
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) Pattern(x \ 4, y \ 4))
    End Sub

    <Fact>
    Public Sub ReductionShowsFourHalfSizeCopies()
        Dim frm As frmMain = PatternForm()
        Click(frm.btnReduction)
        ' Each 256 by 240 quadrant keeps every other pixel: (300, 250) is (44, 10) of the lower
        ' right copy and reads Pattern(88, 20) = 123.
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) Pattern(2 * (x Mod 256), 2 * (y Mod 240)))
    End Sub

    ' Sets the region dialog's corners and presses OK.
    Private Shared Function Region(ByVal xs As Integer, ByVal ys As Integer, ByVal xe As Integer, ByVal ye As Integer) As Action(Of Form)
        ' Corners are found by control name; a Value outside a NumericUpDown's Minimum to Maximum
        ' throws, so every corner used must fit that range.
        Return Sub(dialog)
                   Dim values() As Integer = {xs, ys, xe, ye}
                   Dim names() As String = {"xs", "ys", "xe", "ye"}
                   For i As Integer = 0 To 3
                       DirectCast(dialog.Controls(names(i)), NumericUpDown).Value = values(i)
                   Next
                   DirectCast(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub RegionEnlargeFillsTheImageWithTheRegion()
        Dim frm As frmMain = PatternForm()
        Click(frm.btnAreaEnlarge, Region(100, 100, 200, 200))
        ' The 100 by 100 region stretches to 512 by 480, so column x reads 100 + floor(x / 5.12)
        ' and row y reads 100 + floor(y / 4.8); (511, 479) reads (199, 199).
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) Pattern(100 + CInt(Math.Floor(x / (512 / 100))), 100 + CInt(Math.Floor(y / (480 / 100)))))
    End Sub

    <Fact>
    Public Sub RegionEnlargeTakesCornersInEitherOrderAndLeavesTheImageOnCancelOrAnEmptyRegion()
        Dim ordered As frmMain = PatternForm()
        Dim reversed As frmMain = PatternForm()
        Click(ordered.btnAreaEnlarge, Region(20, 30, 220, 150))
        Click(reversed.btnAreaEnlarge, Region(220, 150, 20, 30))
        Assert.Equal(Buffer(ordered.AxFvxImage1).Pixels, Buffer(reversed.AxFvxImage1).Pixels)

        Dim frm As frmMain = PatternForm()
        ' Cancel, a zero-width region and one running past column 511 must each leave the pattern,
        ' and Answering also requires exactly one dialog per click.
        Click(frm.btnAreaEnlarge, Cancelling())
        Click(frm.btnAreaEnlarge, Region(100, 100, 100, 200))
        Click(frm.btnAreaEnlarge, Region(400, 100, 600, 200))
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, AddressOf Pattern)
    End Sub

    <Fact>
    Public Sub ShiftBringsTheGivenPointToTheTopLeft()
        Dim frm As frmMain = PatternForm()
        ' The two boxes take x, then y: Pattern(x + 100, y + 50) lands at (x, y), and the columns
        ' from 412 and the rows from 430 are zero.
        Click(frm.btnShift, Typing("100"), Typing("50"))
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) If(x < 412 AndAlso y < 430, Pattern(x + 100, y + 50), 0))
    End Sub

    <Fact>
    Public Sub ShiftRefusesWhatIsNotANumber()
        Dim texts As New List(Of String)
        Dim frm As frmMain = PatternForm()
        ' A bad x, Cancel on x, and an empty y each give the same parameter message; Answering
        ' fails on extra dialogs, so the first two cases must not ask for y.
        Click(frm.btnShift, Typing("abc"), Message(texts))
        Click(frm.btnShift, Cancelling(), Message(texts))
        Click(frm.btnShift, Typing("10"), Typing(""), Message(texts))
        Assert.Equal(Enumerable.Repeat("パラメータが不正です", 3), texts)
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, AddressOf Pattern)
    End Sub

    <Fact>
    Public Sub RotateTurnsTheImageAQuarterAboutItsCentre()
        Dim frm As frmMain = PatternForm()
        Click(frm.btnRotate, Typing("90"))
        ' A quarter turn about (256, 240), which reads Pattern(256, 240) again; columns 17 to 496
        ' hold the 480 source rows, and the rest stay zero.
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, Function(x, y) If(x > 16 AndAlso x < 497, Pattern(y + 16, 496 - x), 0))
    End Sub

    <Fact>
    Public Sub RotateAcceptsZeroToThreeSixtyOnly()
        Dim texts As New List(Of String)
        Dim frm As frmMain = PatternForm()
        ' 400, -1 and text each get the range message; 0 and 360 are accepted and must leave the
        ' pattern as it was.
        Click(frm.btnRotate, Typing("400"), Message(texts))
        Click(frm.btnRotate, Typing("-1"), Message(texts))
        Click(frm.btnRotate, Typing("abc"), Message(texts))
        Assert.Equal(Enumerable.Repeat("回転角は0.0～360.0の範囲で設定してください", 3), texts)
        Click(frm.btnRotate, Typing("0"))
        Click(frm.btnRotate, Typing("360"))
        AssertPixels(Buffer(frm.AxFvxImage1), 512, 480, AddressOf Pattern)
    End Sub

    <Fact>
    Public Sub ResizingTheWindowResizesTheDisplay()
        Dim frm As New frmMain
        frm.Size = New Size(800, 600)
        Assert.Equal(New Size(660, 550), frm.AxFvxDisplayEx1.Size)
    End Sub

    <Fact>
    Public Sub AffineHandsItsOtherCallsOn()
        Dim frm As frmMain = PatternForm()
        Dim affine As AxFVXCOMAFFINELib.AxFvxAffine = frm.AxFvxAffine1
        Dim src As FvxImage = Buffer(frm.AxFvxImage1)
        Dim dst As FvxImage = Buffer(frm.AxFvxImage2)
        Dim area As New FvRectangle With {.xs = 10, .ys = 20, .xe = 110, .ye = 70}
        affine.SetInspectArea(area)
        Dim read As New FvRectangle
        affine.GetInspectArea(read)
        Assert.Equal({10, 20, 110, 70}, {read.xs, read.ys, read.xe, read.ye})

        ' MagnificationEx fills the 50 by 25 destination from the 100 by 50 inspection area,
        ' taking every second pixel: (49, 24) reads Pattern(108, 68).
        dst.ImageWidth = 50
        dst.ImageHeight = 25
        affine.MagnificationEx(src, dst)
        AssertPixels(dst, 50, 25, Function(x, y) Pattern(10 + 2 * x, 20 + 2 * y))

        ' Each reversal brings the destination back to 512 by 480, and the whole reversal flips
        ' both axes.
        affine.ReversedImage(src, dst, FVXCOMAFFINELib.AFFINE_REVERSED_IMAGE_TYPE.AFFINE_TOP_AND_BOTTOM)
        AssertPixels(dst, 512, 480, Function(x, y) Pattern(x, 479 - y))
        affine.ReversedImage(src, dst, FVXCOMAFFINELib.AFFINE_REVERSED_IMAGE_TYPE.AFFINE_WHOLE)
        AssertPixels(dst, 512, 480, Function(x, y) Pattern(511 - x, 479 - y))

        ' The 10 by 10 block at the origin lands at (5, 5) over the whole-flip result; the check
        ' treats xe and ye as exclusive.
        affine.RegionCopy(src, dst, New FvRectangle With {.xs = 0, .ys = 0, .xe = 10, .ye = 10}, New FvPoint With {.x = 5, .y = 5})
        AssertPixels(dst, 512, 480, Function(x, y) If(x >= 5 AndAlso x < 15 AndAlso y >= 5 AndAlso y < 15, Pattern(x - 5, y - 5), Pattern(511 - x, 479 - y)))

        Dim code As Integer
        ' These Magnification arguments must throw and leave a nonzero error code, and a zero
        ' Shift that succeeds must set the code back to 0.
        Assert.ThrowsAny(Of Exception)(Sub() affine.Magnification(src, dst, 0, 1, New FvPoint))
        affine.GetErrReport(code)
        Assert.NotEqual(0, code)
        affine.Shift(src, dst, New FvMovement)
        affine.GetErrReport(code)
        Assert.Equal(0, code)
    End Sub
End Class

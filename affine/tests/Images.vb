Imports System.Drawing
Imports System.Drawing.Imaging
Imports FVXCOMIMAGELib

''' <summary>
''' Test images: a position pattern in frmMain's image buffers, and gray bitmap files written and
''' read with System.Drawing, apart from the program's own file access.
''' </summary>
Friend Module Images
    ''' <summary>
    ''' Values (7x + 13y) mod 251 fit a Byte and change along every row and column; for example,
    ''' Pattern(511, 479) = 9804 mod 251 = 15.
    ''' </summary>
    Public Function Pattern(ByVal x As Integer, ByVal y As Integer) As Byte
        Return CByte((x * 7 + y * 13) Mod 251)
    End Function

    ''' <summary>
    ''' Gives the control's underlying COM image, and DirectCast throws if GetOcx returns anything
    ''' else.
    ''' </summary>
    Public Function Buffer(ByVal image As AxFVXCOMIMAGELib.AxFvxImage) As FvxImage
        Return DirectCast(image.GetOcx(), FvxImage)
    End Function

    ' frmMain as the program has it behind the licence check, its image holding the pattern.
    Public Function PatternForm() As frmMain
        Dim frm As New frmMain
        Dim img As FvxImage = Buffer(frm.AxFvxImage1)
        ' Fills the buffer row by row at index y * width + x, taking its size from the fresh form.
        For y As Integer = 0 To img.ImageHeight - 1
            For x As Integer = 0 To img.ImageWidth - 1
                img.Pixels(y * img.ImageWidth + x) = Pattern(x, y)
            Next
        Next
        Return frm
    End Function

    ' Checks every pixel of an 8-bit gray image against expected(x, y).
    Public Sub AssertPixels(ByVal img As FvxImage, ByVal width As Integer, ByVal height As Integer, ByVal expected As Func(Of Integer, Integer, Integer))
        ' Size and depth are checked first, because the pixel index assumes rows of exactly width
        ' bytes.
        Assert.Equal({width, height, 8}, {img.ImageWidth, img.ImageHeight, img.BitPerPixel})
        Assert.Equal(FVXIMAGE_IMAGE_TYPE.FVXIMAGE_GRAY, img.ImageType)
        For y As Integer = 0 To height - 1
            For x As Integer = 0 To width - 1
                If img.Pixels(y * width + x) <> expected(x, y) Then
                    ' Fails at the first wrong pixel, naming its position and both values.
                    Assert.True(False, String.Format("pixel ({0}, {1}) is {2}, not {3}", x, y, img.Pixels(y * width + x), expected(x, y)))
                End If
            Next
        Next
    End Sub

    Public Sub WriteGrayBitmap(ByVal path As String, ByVal width As Integer, ByVal height As Integer, ByVal gray As Func(Of Integer, Integer, Integer))
        Using bitmap As New Bitmap(width, height, PixelFormat.Format8bppIndexed)
            ' Palette returns a copy, so the gray ramp takes effect only once it is assigned back.
            Dim palette As ColorPalette = bitmap.Palette
            For i As Integer = 0 To 255
                palette.Entries(i) = Color.FromArgb(i, i, i)
            Next
            bitmap.Palette = palette
            Dim data As BitmapData = bitmap.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
            ' Rows lie Stride bytes apart, padded to a multiple of four, and the padding bytes
            ' stay zero.
            Dim bytes(data.Stride * height - 1) As Byte
            For y As Integer = 0 To height - 1
                For x As Integer = 0 To width - 1
                    ' CByte throws for a gray value outside 0 to 255.
                    bytes(y * data.Stride + x) = CByte(gray(x, y))
                Next
            Next
            Runtime.InteropServices.Marshal.Copy(bytes, 0, data.Scan0, bytes.Length)
            bitmap.UnlockBits(data)
            bitmap.Save(path, ImageFormat.Bmp)
        End Using
    End Sub

    Public Function TempPath(ByVal name As String) As String
        ' A new folder for each call keeps the tests' files apart, and these folders are not
        ' removed.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "affine-tests-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return IO.Path.Combine(folder, name)
    End Function
End Module

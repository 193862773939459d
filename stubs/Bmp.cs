// Reading and writing of uncompressed BMP files for the file access and video stand-ins,
// and the error report that those stand-ins keep.
namespace Stubs
{
    using System;
    using System.IO;
    using System.Runtime.InteropServices;
    using FVXCOMIMAGELib;

    public static class Bmp
    {
        // An 8-bit file loads as 8-bit gray (each palette entry by its luminance); a 24- or
        // 32-bit one keeps its bits per pixel as a colour image.
        public static void Read(string path, FvxImage image)
        {
            byte[] file = File.ReadAllBytes(path);
            if (file.Length < 54 || file[0] != 'B' || file[1] != 'M')
            {
                throw new InvalidDataException("not a bitmap file: " + path);
            }
            int offBits = BitConverter.ToInt32(file, 10);
            int headerSize = BitConverter.ToInt32(file, 14);
            int width = BitConverter.ToInt32(file, 18);
            int height = BitConverter.ToInt32(file, 22);
            int bits = BitConverter.ToUInt16(file, 28);
            int compression = BitConverter.ToInt32(file, 30);
            int colours = BitConverter.ToInt32(file, 46);
            int rows = Math.Abs(height);
            int stride = (width * bits + 31) / 32 * 4;
            // The BMP format also allows files that this reader refuses: 1-, 4- and 16-bit pixels,
            // RLE or bit-field compression (so a 32-bit file with channel masks fails as well) and
            // the 12-byte OS/2 core header.
            if (headerSize < 40 || compression != 0 || width <= 0 || rows == 0 || (bits != 8 && bits != 24 && bits != 32)
                || (long)offBits + (long)stride * rows > file.Length)
            {
                throw new InvalidDataException("unsupported bitmap: " + path);
            }
            var gray = new byte[256];
            for (int i = 0; i < (colours == 0 ? 256 : Math.Min(colours, 256)) && bits == 8; i++)
            {
                int p = 14 + headerSize + i * 4;
                gray[i] = (byte)((file[p] * 114 + file[p + 1] * 587 + file[p + 2] * 299) / 1000);
            }
            image.Reshape(width, rows, bits, bits == 8 ? FVXIMAGE_IMAGE_TYPE.FVXIMAGE_GRAY : FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR);
            for (int y = 0; y < rows; y++)
            {
                int src = offBits + (height > 0 ? rows - 1 - y : y) * stride;
                Buffer.BlockCopy(file, src, image.Pixels, y * image.Stride, image.Stride);
                for (int x = 0; x < width && bits == 8; x++)
                {
                    image.Pixels[y * image.Stride + x] = gray[file[src + x]];
                }
            }
        }

        // Writes an 8-bit gray image with a gray palette, bottom-up, as other programs expect.
        public static void Write(string path, FvxImage image)
        {
            if (image.BitPerPixel != 8)
            {
                throw new InvalidDataException("only 8-bit gray images are saved");
            }
            int stride = (image.ImageWidth + 3) / 4 * 4;
            int offBits = 14 + 40 + 1024;
            var file = new byte[offBits + stride * image.ImageHeight];
            file[0] = (byte)'B';
            file[1] = (byte)'M';
            Put(file, 2, file.Length);
            Put(file, 10, offBits);
            Put(file, 14, 40);
            Put(file, 18, image.ImageWidth);
            Put(file, 22, image.ImageHeight);
            Put(file, 26, 1 | (8 << 16));
            Put(file, 34, stride * image.ImageHeight);
            Put(file, 46, 256);
            for (int i = 0; i < 256; i++)
            {
                Put(file, 54 + i * 4, i * 0x010101);
            }
            for (int y = 0; y < image.ImageHeight; y++)
            {
                Buffer.BlockCopy(image.Pixels, y * image.Stride, file, offBits + (image.ImageHeight - 1 - y) * stride, image.ImageWidth);
            }
            File.WriteAllBytes(path, file);
        }

        private static void Put(byte[] file, int offset, int value)
        {
            Array.Copy(BitConverter.GetBytes(value), 0, file, offset, 4);
        }
    }

    // The last error of a control: 0 when its last call succeeded.
    public class ErrorReport
    {
        public int Code { get; private set; }

        public void Clear()
        {
            this.Code = 0;
        }

        public Exception Fail(int code, string message)
        {
            this.Code = code;
            return new COMException(message, code);
        }
    }
}

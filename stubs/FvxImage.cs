// Stand-in for the vendor's image control (AxFVXCOMIMAGELib) and its image object
// (FVXCOMIMAGELib): a plain pixel buffer that every other control reads or writes.
namespace FVXCOMIMAGELib
{
    using System;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.Runtime.InteropServices;

    public enum FVXIMAGE_IMAGE_TYPE
    {
        FVXIMAGE_GRAY = 0,
        FVXIMAGE_COLOR = 1
    }

    // A new image is 512 x 480, 8-bit gray and black. Setting its width, height, bits or type
    // makes a new blank buffer of that shape. Colour pixels are kept in BMP order (B, G, R).
    [Guid("5A0E2F39-7E1B-4C39-9C34-2C3A8A1D6F01")]
    public class FvxImage
    {
        private int width = 512;
        private int height = 480;
        private int bits = 8;
        private FVXIMAGE_IMAGE_TYPE type = FVXIMAGE_IMAGE_TYPE.FVXIMAGE_GRAY;

        public FvxImage()
        {
            this.Pixels = new byte[this.Stride * this.height];
        }

        public int ImageWidth { get { return this.width; } set { this.Reshape(value, this.height, this.bits, this.type); } }

        public int ImageHeight { get { return this.height; } set { this.Reshape(this.width, value, this.bits, this.type); } }

        public int BitPerPixel { get { return this.bits; } set { this.Reshape(this.width, this.height, value, this.type); } }

        public FVXIMAGE_IMAGE_TYPE ImageType { get { return this.type; } set { this.Reshape(this.width, this.height, this.bits, value); } }

        public byte[] Pixels { get; private set; }

        public int BytesPerPixel { get { return (this.bits + 7) / 8; } }

        public int Stride { get { return this.width * this.BytesPerPixel; } }

        public void Reshape(int newWidth, int newHeight, int newBits, FVXIMAGE_IMAGE_TYPE newType)
        {
            this.width = newWidth;
            this.height = newHeight;
            this.bits = newBits;
            this.type = newType;
            this.Pixels = new byte[this.Stride * this.height];
        }

        // Gives this image that shape, blank, unless it has that shape already.
        public void MakeShape(int newWidth, int newHeight, int newBits, FVXIMAGE_IMAGE_TYPE newType)
        {
            if (this.width != newWidth || this.height != newHeight || this.bits != newBits || this.type != newType)
            {
                this.Reshape(newWidth, newHeight, newBits, newType);
            }
        }

        public void MakeLike(FvxImage other)
        {
            this.MakeShape(other.width, other.height, other.bits, other.type);
        }

        public void CopyTo(FvxImage dst)
        {
            dst.Reshape(this.width, this.height, this.bits, this.type);
            Buffer.BlockCopy(this.Pixels, 0, dst.Pixels, 0, this.Pixels.Length);
        }

        // The gray level of a pixel; colour pixels by their luminance.
        public byte Gray(int x, int y)
        {
            int i = y * this.Stride + x * this.BytesPerPixel;
            if (this.BytesPerPixel < 3)
            {
                return this.Pixels[i];
            }
            return (byte)((this.Pixels[i] * 114 + this.Pixels[i + 1] * 587 + this.Pixels[i + 2] * 299) / 1000);
        }

        public Bitmap ToBitmap()
        {
            var argb = new int[this.width * this.height];
            for (int y = 0; y < this.height; y++)
            {
                for (int x = 0; x < this.width; x++)
                {
                    int i = y * this.Stride + x * this.BytesPerPixel;
                    int b = this.Pixels[i];
                    int g = this.BytesPerPixel < 3 ? b : this.Pixels[i + 1];
                    int r = this.BytesPerPixel < 3 ? b : this.Pixels[i + 2];
                    argb[y * this.width + x] = unchecked((int)0xFF000000) | (r << 16) | (g << 8) | b;
                }
            }
            var bitmap = new Bitmap(this.width, this.height, PixelFormat.Format32bppArgb);
            BitmapData data = bitmap.LockBits(new Rectangle(0, 0, this.width, this.height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            for (int y = 0; y < this.height; y++)
            {
                Marshal.Copy(argb, y * this.width, data.Scan0 + y * data.Stride, this.width);
            }
            bitmap.UnlockBits(data);
            return bitmap;
        }
    }
}

namespace AxFVXCOMIMAGELib
{
    using FVXCOMIMAGELib;

    public class AxFvxImage : Stubs.AxHost
    {
        public AxFvxImage()
            : base("5A0E2F39-7E1B-4C39-9C34-2C3A8A1D6F01")
        {
        }

        public int BitPerPixel { get { return this.Image.BitPerPixel; } set { this.Image.BitPerPixel = value; } }

        public FVXIMAGE_IMAGE_TYPE ImageType { get { return this.Image.ImageType; } set { this.Image.ImageType = value; } }

        public int ImageWidth { get { return this.Image.ImageWidth; } set { this.Image.ImageWidth = value; } }

        public int ImageHeight { get { return this.Image.ImageHeight; } set { this.Image.ImageHeight = value; } }

        private FvxImage Image { get { return (FvxImage)this.GetOcx(); } }

        public void CopyTo(object pIDstImage)
        {
            this.Image.CopyTo((FvxImage)pIDstImage);
        }
    }
}

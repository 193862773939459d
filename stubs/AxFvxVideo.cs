// Stand-in for the vendor's video control, which drives a capture board (a device). Its
// configuration file names the image size and a bitmap that stands for what the camera sees;
// each grab reads that bitmap anew. See README.md for the format.
namespace AxFVXCOMVIDEOLib
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using FVXCOMIMAGELib;
    using Stubs;

    public class AxFvxVideo : Stubs.AxHost
    {
        public const int ErrConfig = 1;
        public const int ErrNotOpen = 2;
        public const int ErrGrab = 3;

        private readonly ErrorReport error = new ErrorReport();
        private int width;
        private int height;
        private string bitmapPath;
        private bool opened;

        public AxFvxVideo()
            : base(null)
        {
        }

        public string VideoConfFile { get; set; }

        public void OpenDevice()
        {
            this.error.Clear();
            try
            {
                var settings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                foreach (string line in File.ReadAllLines(this.VideoConfFile))
                {
                    int eq = line.IndexOf('=');
                    if (eq > 0 && !line.TrimStart().StartsWith("#"))
                    {
                        settings[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
                    }
                }
                this.width = int.Parse(settings["width"]);
                this.height = int.Parse(settings["height"]);
                this.bitmapPath = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(this.VideoConfFile)), settings["bitmap"]);
                if (this.width <= 0 || this.height <= 0)
                {
                    throw new FormatException("the image size must be positive");
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException
                || ex is KeyNotFoundException || ex is FormatException || ex is OverflowException)
            {
                throw this.error.Fail(ErrConfig, "cannot open " + this.VideoConfFile + ": " + ex.Message);
            }
            this.opened = true;
        }

        public void CloseDevice()
        {
            this.opened = false;
        }

        // Makes the image the configured size, 8-bit gray; an image of that shape keeps its pixels.
        public void ChangeImageSize(object pIFvxImage)
        {
            this.CheckOpened();
            ((FvxImage)pIFvxImage).MakeShape(this.width, this.height, 8, FVXIMAGE_IMAGE_TYPE.FVXIMAGE_GRAY);
        }

        // Fills the image with the bitmap, in gray, cut or padded with black to the configured size.
        public void GrabSync(object pIFvxImage)
        {
            this.CheckOpened();
            var frame = new FvxImage();
            try
            {
                Bmp.Read(this.bitmapPath, frame);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is InvalidDataException)
            {
                throw this.error.Fail(ErrGrab, "cannot grab: " + ex.Message);
            }
            this.ChangeImageSize(pIFvxImage);
            var image = (FvxImage)pIFvxImage;
            for (int y = 0; y < this.height; y++)
            {
                for (int x = 0; x < this.width; x++)
                {
                    image.Pixels[y * this.width + x] = x < frame.ImageWidth && y < frame.ImageHeight ? frame.Gray(x, y) : (byte)0;
                }
            }
        }

        public void GetErrReport(out int errRep)
        {
            errRep = this.error.Code;
        }

        private void CheckOpened()
        {
            this.error.Clear();
            if (!this.opened)
            {
                throw this.error.Fail(ErrNotOpen, "the device is not open");
            }
        }
    }
}

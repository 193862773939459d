// Stand-in for the vendor's affine control object: the class that AxFvxAffine's CLSID names,
// doing the transforms with nearest-neighbour sampling.
namespace FVXCOMAFFINELib
{
    using System;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using FVDATASLib;
    using FVXCOMIMAGELib;
    using Stubs;

    [Guid("AFC3B4CE-761F-11D5-8E38-00024404787B"), ClassInterface(ClassInterfaceType.None)]
    public class FvxAffine : IFvxAffine3
    {
        public const int ErrArgument = 1;
        public const int ErrParameter = 2;

        private readonly ErrorReport error = new ErrorReport();

        public FvxAffine()
        {
            this.InpArea_SX = this.InpArea_SY = this.InpArea_EX = this.InpArea_EY = -1;
        }

        // The inspect area that MagnificationEx scales; -1 means the whole image.
        public int InpArea_SX { get; set; }

        public int InpArea_SY { get; set; }

        public int InpArea_EX { get; set; }

        public int InpArea_EY { get; set; }

        public void GetErrReport(out int ErrRep)
        {
            ErrRep = this.error.Code;
        }

        public void SetInspectArea(object pIData)
        {
            FvRectangle area = this.Argument<FvRectangle>(pIData);
            this.InpArea_SX = area.xs;
            this.InpArea_SY = area.ys;
            this.InpArea_EX = area.xe;
            this.InpArea_EY = area.ye;
        }

        public void GetInspectArea(object pIData)
        {
            FvRectangle area = this.Argument<FvRectangle>(pIData);
            area.xs = this.InpArea_SX;
            area.ys = this.InpArea_SY;
            area.xe = this.InpArea_EX;
            area.ye = this.InpArea_EY;
        }

        // Turns the image by dAngle degrees about pIPos (clockwise on the screen, whose y axis
        // points down); pixels with no source become 0.
        public void Rotation(object pIFvxSrcImage, object pIFvxDstImage, double dAngle, object pIPos)
        {
            FvPoint c = this.Argument<FvPoint>(pIPos);
            double cos = Math.Cos(dAngle * Math.PI / 180), sin = Math.Sin(dAngle * Math.PI / 180);
            this.MapLike(pIFvxSrcImage, pIFvxDstImage, true, (x, y) => Nearest(
                c.x + (x - c.x) * cos + (y - c.y) * sin,
                c.y - (x - c.x) * sin + (y - c.y) * cos));
        }

        // dst(x, y) = src((x - pos.x) / sx, (y - pos.y) / sy); destination pixels that the scaled
        // source does not cover keep their values.
        public void Magnification(object pIFvxSrcImage, object pIFvxDstImage, double dScaleX, double dScaleY, object pIPos)
        {
            FvPoint pos = this.Argument<FvPoint>(pIPos);
            if (!(dScaleX > 0 && dScaleY > 0))
            {
                throw this.error.Fail(ErrParameter, "the scale must be positive");
            }
            this.MapLike(pIFvxSrcImage, pIFvxDstImage, false, (x, y) => new Point(
                (int)Math.Floor((x - pos.x) / dScaleX),
                (int)Math.Floor((y - pos.y) / dScaleY)));
        }

        // dst(x, y) = src(x + movement.x, y + movement.y); pixels with no source become 0.
        public void Shift(object pIFvxSrcImage, object pIFvxDstImage, object pIMovement)
        {
            FvMovement m = this.Argument<FvMovement>(pIMovement);
            this.MapLike(pIFvxSrcImage, pIFvxDstImage, true, (x, y) => Nearest(x + m.x, y + m.y));
        }

        public void ShowPropertyPage()
        {
            using (var page = new Form { Text = "FvxAffine", Size = new Size(320, 240) })
            {
                page.Controls.Add(new PropertyGrid { SelectedObject = this, Dock = DockStyle.Fill });
                page.ShowDialog();
            }
        }

        // Scales the source's inspect area to the destination's size.
        public void MagnificationEx(object pIFvxSrcImage, object pIFvxDstImage)
        {
            FvxImage src = this.Argument<FvxImage>(pIFvxSrcImage), dst = this.Argument<FvxImage>(pIFvxDstImage);
            Rectangle area = this.InpArea_SX < 0 || this.InpArea_SY < 0 || this.InpArea_EX < 0 || this.InpArea_EY < 0
                ? new Rectangle(0, 0, src.ImageWidth, src.ImageHeight)
                : Rectangle.FromLTRB(this.InpArea_SX, this.InpArea_SY, this.InpArea_EX, this.InpArea_EY);
            if (area.Width <= 0 || area.Height <= 0 || !new Rectangle(0, 0, src.ImageWidth, src.ImageHeight).Contains(area))
            {
                throw this.error.Fail(ErrParameter, "the inspect area is not inside the image");
            }
            dst.MakeShape(dst.ImageWidth, dst.ImageHeight, src.BitPerPixel, src.ImageType);
            this.Map(src, dst, area, false, (x, y) => new Point(
                area.X + x * area.Width / dst.ImageWidth,
                area.Y + y * area.Height / dst.ImageHeight));
        }

        public void ReversedImage(object pIFvxSrcImage, object pIFvxDstImage, AFFINE_REVERSED_IMAGE_TYPE sType)
        {
            FvxImage src = this.Argument<FvxImage>(pIFvxSrcImage);
            bool flipX = sType != AFFINE_REVERSED_IMAGE_TYPE.AFFINE_TOP_AND_BOTTOM;
            bool flipY = sType != AFFINE_REVERSED_IMAGE_TYPE.AFFINE_RIGHT_AND_LEFT;
            this.MapLike(src, pIFvxDstImage, true, (x, y) => new Point(
                flipX ? src.ImageWidth - 1 - x : x,
                flipY ? src.ImageHeight - 1 - y : y));
        }

        // Copies the source's rectangle (xs, ys)-(xe, ye) to the destination with its top-left
        // corner at the point; the destination keeps its size and its other pixels.
        public void RegionCopy(object pISrcFvxImage, object pIDstFvxImage, object pISrcRegion, object pIDstPoint)
        {
            FvxImage src = this.Argument<FvxImage>(pISrcFvxImage), dst = this.Argument<FvxImage>(pIDstFvxImage);
            FvRectangle r = this.Argument<FvRectangle>(pISrcRegion);
            FvPoint p = this.Argument<FvPoint>(pIDstPoint);
            if (dst.BitPerPixel != src.BitPerPixel)
            {
                throw this.error.Fail(ErrParameter, "the images differ in format");
            }
            Rectangle area = Rectangle.Intersect(Rectangle.FromLTRB(r.xs, r.ys, r.xe, r.ye), new Rectangle(0, 0, src.ImageWidth, src.ImageHeight));
            this.Map(src, dst, area, false, (x, y) => Nearest(x - p.x + r.xs, y - p.y + r.ys));
        }

        public void AboutBox()
        {
            MessageBox.Show("FvxAffine stand-in: nearest-neighbour affine transforms.", "About");
        }

        private static Point Nearest(double x, double y)
        {
            return new Point((int)Math.Floor(x + 0.5), (int)Math.Floor(y + 0.5));
        }

        private T Argument<T>(object value) where T : class
        {
            this.error.Clear();
            if (!(value is T))
            {
                throw this.error.Fail(ErrArgument, "a " + typeof(T).Name + " was expected");
            }
            return (T)value;
        }

        // The destination is first made like the source, then mapped.
        private void MapLike(object pIFvxSrcImage, object pIFvxDstImage, bool clearOutside, Func<int, int, Point> sourceOf)
        {
            FvxImage src = this.Argument<FvxImage>(pIFvxSrcImage), dst = this.Argument<FvxImage>(pIFvxDstImage);
            dst.MakeLike(src);
            this.Map(src, dst, new Rectangle(0, 0, src.ImageWidth, src.ImageHeight), clearOutside, sourceOf);
        }

        // Each destination pixel takes the source pixel at sourceOf(x, y) when that lies in the
        // area; otherwise it becomes 0 or keeps its value.
        private void Map(FvxImage src, FvxImage dst, Rectangle area, bool clearOutside, Func<int, int, Point> sourceOf)
        {
            int n = src.BytesPerPixel;
            for (int y = 0; y < dst.ImageHeight; y++)
            {
                for (int x = 0; x < dst.ImageWidth; x++)
                {
                    Point s = sourceOf(x, y);
                    int d = y * dst.Stride + x * n;
                    if (area.Contains(s))
                    {
                        Buffer.BlockCopy(src.Pixels, s.Y * src.Stride + s.X * n, dst.Pixels, d, n);
                    }
                    else if (clearOutside)
                    {
                        Array.Clear(dst.Pixels, d, n);
                    }
                }
            }
        }
    }
}

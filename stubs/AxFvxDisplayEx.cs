// Stand-in for the vendor's display control (a renderer): paints the last image drawn at its
// natural size in the top-left corner of the control, on black.
namespace AxFVXCOMDISPLAYEXLib
{
    using System.Drawing;
    using System.Windows.Forms;
    using FVXCOMIMAGELib;
    using Stubs;

    public class AxFvxDisplayEx : Stubs.AxHost
    {
        private Bitmap picture;

        public AxFvxDisplayEx()
            : base(null)
        {
            this.DoubleBuffered = true;
        }

        public void CreateDisplay()
        {
            this.BackColor = Color.Black;
        }

        public void DrawImage(object pIFvxImage)
        {
            Bitmap old = this.picture;
            this.picture = ((FvxImage)pIFvxImage).ToBitmap();
            old?.Dispose();
            this.Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (this.picture != null)
            {
                e.Graphics.DrawImageUnscaled(this.picture, 0, 0);
            }
        }
    }
}

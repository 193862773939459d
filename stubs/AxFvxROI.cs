// Stand-in for the vendor's region control: keeps a rectangle and lets the user set its corners
// in a modal dialog that shows the image and the rectangle.
namespace AxFVXCOMROILib
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using FVDATASLib;
    using FVXCOMIMAGELib;
    using Stubs;

    public class AxFvxROI : Stubs.AxHost
    {
        private readonly FvRectangle rectangle = new FvRectangle();
        private FvxImage image;

        public AxFvxROI()
            : base(null)
        {
        }

        public bool UsePoint { get; set; }

        public void SetRectangle(object pIRectangle)
        {
            Copy((FvRectangle)pIRectangle, this.rectangle);
        }

        public void GetRectangle(object pIRectangle)
        {
            Copy(this.rectangle, (FvRectangle)pIRectangle);
        }

        // 1 when the rectangle has width and height and lies inside the last image shown, else 0.
        public int CheckRectangle()
        {
            FvRectangle r = this.rectangle;
            bool inside = this.image != null && Math.Min(r.xs, r.xe) >= 0 && Math.Min(r.ys, r.ye) >= 0
                && Math.Max(r.xs, r.xe) <= this.image.ImageWidth && Math.Max(r.ys, r.ye) <= this.image.ImageHeight;
            return inside && r.xs != r.xe && r.ys != r.ye ? 1 : 0;
        }

        // Shows the dialog; OK keeps the corners entered and gives 1, Cancel gives 0.
        public void MakeROIDialog(object pIFvxImage, out int retCode)
        {
            this.image = (FvxImage)pIFvxImage;
            using (var dialog = new Form { Text = "ROI", AutoSize = true, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterParent })
            using (Bitmap bitmap = this.image.ToBitmap())
            {
                var picture = new PictureBox { Image = bitmap, Location = new Point(8, 8), Size = bitmap.Size };
                dialog.Controls.Add(picture);
                var boxes = new NumericUpDown[4];
                string[] names = { "xs", "ys", "xe", "ye" };
                int[] values = { this.rectangle.xs, this.rectangle.ys, this.rectangle.xe, this.rectangle.ye };
                for (int i = 0; i < 4; i++)
                {
                    dialog.Controls.Add(new Label { Text = names[i], Location = new Point(bitmap.Width + 16, 12 + i * 30), Width = 24 });
                    boxes[i] = new NumericUpDown { Name = names[i], Minimum = -99999, Maximum = 99999, Value = values[i], Location = new Point(bitmap.Width + 44, 8 + i * 30), Width = 70 };
                    boxes[i].ValueChanged += (s, e) => picture.Invalidate();
                    dialog.Controls.Add(boxes[i]);
                }
                picture.Paint += (s, e) => e.Graphics.DrawRectangle(
                    Pens.Red,
                    Math.Min((int)boxes[0].Value, (int)boxes[2].Value),
                    Math.Min((int)boxes[1].Value, (int)boxes[3].Value),
                    Math.Abs((int)(boxes[2].Value - boxes[0].Value)),
                    Math.Abs((int)(boxes[3].Value - boxes[1].Value)));
                var ok = new Button { Name = "OK", Text = "OK", DialogResult = DialogResult.OK, Location = new Point(bitmap.Width + 16, 136) };
                var cancel = new Button { Name = "Cancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(bitmap.Width + 16, 166) };
                dialog.Controls.Add(ok);
                dialog.Controls.Add(cancel);
                dialog.AcceptButton = ok;
                dialog.CancelButton = cancel;
                retCode = 0;
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    this.rectangle.xs = (int)boxes[0].Value;
                    this.rectangle.ys = (int)boxes[1].Value;
                    this.rectangle.xe = (int)boxes[2].Value;
                    this.rectangle.ye = (int)boxes[3].Value;
                    retCode = 1;
                }
            }
        }

        private static void Copy(FvRectangle from, FvRectangle to)
        {
            to.xs = from.xs;
            to.ys = from.ys;
            to.xe = from.xe;
            to.ye = from.ye;
        }
    }
}

// Stand-in for AxFVXCOMROILib.AxZenlanoROI, the region-of-interest control of the FAST imaging
// library (an outside ActiveX control that can't be had here). MakeROIDialog shows the image 1:1
// with the shapes in use (rectangle, point, circle) drawn on it and a field for each of their
// values; on OK each shape whose fields all hold numbers is stored and its Check... becomes 1.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using FVDATASLib;
using FVXCOMIMAGELib;

namespace AxFVXCOMROILib
{
    public class AxZenlanoROI : Stubs.AxControl
    {
        private sealed class Shape
        {
            internal readonly string Title;
            internal readonly string[] Fields; // text box name, label; in turn
            internal bool Use;
            internal int Check;
            internal double[] Values; // null until set or given
            internal TextBox[] Boxes; // those of the open dialog

            internal Shape(string title, bool use, params string[] fields)
            {
                Title = title;
                Use = use;
                Fields = fields;
            }

            /// <summary>The values in the dialog's fields, or null when one is empty or not a number.</summary>
            internal double[] Entered()
            {
                var values = new double[Boxes.Length];
                for (int i = 0; i < values.Length; i++)
                    if (!double.TryParse(Boxes[i].Text, NumberStyles.Float, CultureInfo.InvariantCulture, out values[i])) return null;
                return values;
            }

            internal double[] Stored()
            {
                if (Values == null) throw new InvalidOperationException("no " + Title.ToLowerInvariant() + " has been set or given");
                return Values;
            }
        }

        private readonly Shape rectangle = new Shape("Rectangle", true, "txtXs", "xs", "txtYs", "ys", "txtXe", "xe", "txtYe", "ye");
        private readonly Shape point = new Shape("Point", true, "txtPointX", "x", "txtPointY", "y");
        private readonly Shape circle = new Shape("Circle", false, "txtCircleX", "x", "txtCircleY", "y", "txtRadius", "radius");

        public bool UseRectangle { get { return rectangle.Use; } set { rectangle.Use = value; } }
        public bool UsePoint { get { return point.Use; } set { point.Use = value; } }
        public bool UseCircle { get { return circle.Use; } set { circle.Use = value; } }

        public int CheckRectangle { get { return rectangle.Check; } }
        public int CheckPoint { get { return point.Check; } }
        public int CheckCircle { get { return circle.Check; } }

        public void SetRectangle(object FvRectangle)
        {
            var r = (FvRectangle)FvRectangle;
            rectangle.Values = new[] { r.xs, r.ys, r.xe, r.ye };
        }

        public void GetRectangle(object FvRectangle)
        {
            var r = (FvRectangle)FvRectangle;
            double[] v = rectangle.Stored();
            r.xs = v[0];
            r.ys = v[1];
            r.xe = v[2];
            r.ye = v[3];
        }

        public void GetPoint(object FvPoint)
        {
            var p = (FvPoint)FvPoint;
            double[] v = point.Stored();
            p.x = v[0];
            p.y = v[1];
        }

        public void SetCircle(object FvCircle)
        {
            var c = (FvCircle)FvCircle;
            circle.Values = new[] { c.x, c.y, c.radius };
        }

        public void GetCircle(object FvCircle)
        {
            var c = (FvCircle)FvCircle;
            double[] v = circle.Stored();
            c.x = v[0];
            c.y = v[1];
            c.radius = v[2];
        }

        /// <summary>result is 1 on OK, 0 on Cancel or when the window is closed (nothing changes then).</summary>
        public void MakeROIDialog(object image, out int result)
        {
            var shapes = new[] { rectangle, point, circle };
            using (Bitmap bitmap = ZenlanoImage.From(image).ToBitmap())
            using (var form = new Form { Text = "Region setting", StartPosition = FormStartPosition.CenterScreen, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false })
            {
                var canvas = new Panel { Size = bitmap.Size }; // Mono draws no 24-bit bitmap on a double-buffered control
                var view = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
                var side = new Panel { Dock = DockStyle.Right, Width = 180 };
                view.Controls.Add(canvas);
                int y = 8;
                foreach (Shape shape in shapes)
                {
                    shape.Boxes = new TextBox[shape.Fields.Length / 2];
                    if (!shape.Use) continue;
                    side.Controls.Add(new Label { Text = shape.Title, Location = new Point(8, y), AutoSize = true });
                    y += 22;
                    for (int i = 0; i < shape.Boxes.Length; i++, y += 26)
                    {
                        var box = new TextBox { Name = shape.Fields[2 * i], Location = new Point(70, y), Width = 96 };
                        if (shape.Values != null) box.Text = shape.Values[i].ToString("R", CultureInfo.InvariantCulture);
                        box.TextChanged += (s, e) => canvas.Invalidate();
                        shape.Boxes[i] = box;
                        side.Controls.Add(new Label { Text = shape.Fields[2 * i + 1], Location = new Point(16, y + 3), AutoSize = true });
                        side.Controls.Add(box);
                    }
                    y += 8;
                }
                var ok = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK, Location = new Point(8, y + 8) };
                var cancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(92, y + 8) };
                side.Controls.Add(ok);
                side.Controls.Add(cancel);
                canvas.Paint += (s, e) =>
                {
                    e.Graphics.DrawImage(bitmap, 0, 0, bitmap.Width, bitmap.Height);
                    Draw(e.Graphics);
                };
                form.Controls.Add(view);
                form.Controls.Add(side);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                form.ClientSize = new Size(Math.Min(bitmap.Width, 800) + side.Width + 20, Math.Max(Math.Min(bitmap.Height, 700) + 20, y + 48));

                result = form.ShowDialog() == DialogResult.OK ? 1 : 0;
                if (result == 1)
                {
                    foreach (Shape shape in shapes)
                    {
                        double[] values = shape.Use ? shape.Entered() : null;
                        shape.Check = values == null ? 0 : 1;
                        if (values != null) shape.Values = values;
                    }
                }
            }
        }

        /// <summary>Draws the shapes in use as their fields now stand.</summary>
        private void Draw(Graphics g)
        {
            double[] r = rectangle.Use ? rectangle.Entered() : null, p = point.Use ? point.Entered() : null, c = circle.Use ? circle.Entered() : null;
            if (r != null)
                g.DrawRectangle(Pens.Lime, (float)Math.Min(r[0], r[2]), (float)Math.Min(r[1], r[3]), (float)Math.Abs(r[2] - r[0]), (float)Math.Abs(r[3] - r[1]));
            if (p != null)
            {
                g.DrawLine(Pens.Red, (float)p[0] - 5, (float)p[1], (float)p[0] + 5, (float)p[1]);
                g.DrawLine(Pens.Red, (float)p[0], (float)p[1] - 5, (float)p[0], (float)p[1] + 5);
            }
            if (c != null)
                g.DrawEllipse(Pens.Cyan, (float)(c[0] - c[2]), (float)(c[1] - c[2]), (float)(2 * c[2]), (float)(2 * c[2]));
        }
    }
}

// Stand-in for AxFVXCOMDISPLAYEXLib.AxZenlanoDisplayEx, the display control of the FAST imaging
// library (an outside ActiveX control that can't be had here): it shows the image one pixel to
// one pixel at its top-left, with one overlay of shapes and text above it (layers are ignored).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using FVDATASLib;
using FVXCOMIMAGELib;

namespace AxFVXCOMDISPLAYEXLib
{
    public delegate void _IZenlanoDisplayExEvents_MouseDownEventHandler(object sender, _IZenlanoDisplayExEvents_MouseDownEvent e);

    /// <summary>A mouse press at image pixel (x, y).</summary>
    public class _IZenlanoDisplayExEvents_MouseDownEvent
    {
        public int x;
        public int y;

        public _IZenlanoDisplayExEvents_MouseDownEvent(int x, int y)
        {
            this.x = x;
            this.y = y;
        }
    }

    public class AxZenlanoDisplayEx : Stubs.AxControl
    {
        private Bitmap image;
        // The overlay as drawing steps, each holding copies of its values, replayed in OnPaint.
        private readonly List<Action<Graphics>> overlay = new List<Action<Graphics>>();

        public AxZenlanoDisplayEx() : base(true)
        {
            DoubleBuffered = true;
        }

        public event _IZenlanoDisplayExEvents_MouseDownEventHandler MouseDownEvent;

        public Color PenColor { get; set; } = Color.Red;
        public int PenWidth { get; set; } = 1;
        public Color FontColor { get; set; } = Color.Red;

        public void CreateDisplay()
        {
            ClearOverlay();
        }

        /// <summary>Shows a copy of the image, so later changes to it show only when drawn again.</summary>
        public void DrawImage(object pIImage)
        {
            var copy = ZenlanoImage.From(pIImage).ToBitmap();
            image?.Dispose();
            image = copy;
            Invalidate();
        }

        public void ClearOverlay()
        {
            overlay.Clear();
            Invalidate();
        }

        /// <summary>Draws an FvCircle, FvRectangle or FvLineSegment outline, or a cross at an FvSearchResult.</summary>
        public void DrawData(int layer, object data)
        {
            var path = new GraphicsPath();
            if (data is FvCircle c)
                path.AddEllipse((float)(c.x - c.radius), (float)(c.y - c.radius), (float)(2 * c.radius), (float)(2 * c.radius));
            else if (data is FvRectangle r)
                path.AddRectangle(RectangleF.FromLTRB((float)r.xs, (float)r.ys, (float)r.xe, (float)r.ye));
            else if (data is FvLineSegment l)
                path.AddLine((float)l.xs, (float)l.ys, (float)l.xe, (float)l.ye);
            else if (data is FvSearchResult s)
            {
                path.AddLine((float)s.x - 5, (float)s.y, (float)s.x + 5, (float)s.y);
                path.StartFigure();
                path.AddLine((float)s.x, (float)s.y - 5, (float)s.x, (float)s.y + 5);
            }
            else
                throw new ArgumentException("not a shape that the display draws", "data");
            var pen = new Pen(PenColor, PenWidth);
            AddToOverlay(g => g.DrawPath(pen, path));
        }

        /// <summary>Draws text with its top-left at the FvPoint.</summary>
        public void DrawText(int layer, object point, string text)
        {
            var p = (FvPoint)point;
            var at = new PointF((float)p.x, (float)p.y);
            var brush = new SolidBrush(FontColor);
            AddToOverlay(g => g.DrawString(text, Font, brush, at));
        }

        private void AddToOverlay(Action<Graphics> step)
        {
            overlay.Add(step);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (image != null) e.Graphics.DrawImageUnscaled(image, 0, 0);
            foreach (var step in overlay) step(e.Graphics);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            MouseDownEvent?.Invoke(this, new _IZenlanoDisplayExEvents_MouseDownEvent(e.X, e.Y));
        }
    }
}

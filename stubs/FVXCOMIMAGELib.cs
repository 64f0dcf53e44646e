// Stand-in for FVXCOMIMAGELib, the image object of the FAST imaging library (an outside COM
// library that can't be had here): an image in memory, 8 bits a pixel for mono, 24 (B, G, R)
// for colour. It is the object that AxZenlanoImage.GetOcx() hands to the other controls.
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace FVXCOMIMAGELib
{
    public enum FVXIMAGE_IMAGE_TYPE
    {
        FVXIMAGE_COLOR_MONO = 0,
        FVXIMAGE_COLOR_RGB = 1,
    }

    public class ZenlanoImage
    {
        private int width = 512;
        private int height = 480;
        private int bitPerPixel = 8;
        private FVXIMAGE_IMAGE_TYPE imageType = FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO;

        public ZenlanoImage()
        {
            Allocate();
        }

        /// <summary>Rows from the top, each Width * BytesPerPixel bytes.</summary>
        internal byte[] Pixels { get; private set; }

        internal int BytesPerPixel { get { return Math.Max(1, bitPerPixel / 8); } }

        // Setting the size, depth or type gives a blank image of that shape.
        public int ImageWidth { get { return width; } set { width = value; Allocate(); } }
        public int ImageHeight { get { return height; } set { height = value; Allocate(); } }
        public int BitPerPixel { get { return bitPerPixel; } set { bitPerPixel = value; Allocate(); } }
        public FVXIMAGE_IMAGE_TYPE ImageType { get { return imageType; } set { imageType = value; Allocate(); } }

        private void Allocate()
        {
            Pixels = new byte[Math.Max(0, width) * Math.Max(0, height) * BytesPerPixel];
        }

        /// <summary>Replaces the whole image; pixels has the layout of Pixels.</summary>
        internal void SetImage(int newWidth, int newHeight, int newBitPerPixel, FVXIMAGE_IMAGE_TYPE newType, byte[] pixels)
        {
            width = newWidth;
            height = newHeight;
            bitPerPixel = newBitPerPixel;
            imageType = newType;
            Pixels = pixels;
        }

        /// <summary>The gray value at (x, y): the pixel itself for mono, the mean of B, G, R for colour.</summary>
        internal int Gray(int x, int y)
        {
            int n = BytesPerPixel, i = (y * width + x) * n, sum = 0;
            for (int k = 0; k < n; k++) sum += Pixels[i + k];
            return sum / n;
        }

        public void GetPixel(object pIPoint, out int value)
        {
            var p = (FVDATASLib.FvPoint)pIPoint;
            int x = (int)Math.Round(p.x), y = (int)Math.Round(p.y);
            if (x < 0 || y < 0 || x >= width || y >= height)
                throw new ArgumentOutOfRangeException("pIPoint", "the point lies outside the image");
            value = Gray(x, y);
        }

        public void CopyTo(object pIImage)
        {
            From(pIImage).SetImage(width, height, bitPerPixel, imageType, (byte[])Pixels.Clone());
        }

        /// <summary>The image object that a control was handed, as the ActiveX calls take it.</summary>
        internal static ZenlanoImage From(object image)
        {
            var result = image as ZenlanoImage;
            if (result == null) throw new ArgumentException("not an image object", "image");
            return result;
        }

        /// <summary>A 32-bit copy for display (Mono paints 24-bit bitmaps on double-buffered controls blank).</summary>
        internal Bitmap ToBitmap()
        {
            var bitmap = new Bitmap(Math.Max(1, width), Math.Max(1, height), PixelFormat.Format32bppRgb);
            var data = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppRgb);
            var row = new byte[data.Stride];
            for (int y = 0; y < height; y++)
            {
                for (int x = 0; x < width; x++)
                {
                    int i = (y * width + x) * BytesPerPixel;
                    for (int k = 0; k < 3; k++) row[x * 4 + k] = BytesPerPixel == 1 ? Pixels[i] : Pixels[i + k];
                    row[x * 4 + 3] = 255;
                }
                System.Runtime.InteropServices.Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, data.Stride);
            }
            bitmap.UnlockBits(data);
            return bitmap;
        }
    }
}

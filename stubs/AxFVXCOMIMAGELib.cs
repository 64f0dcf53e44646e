// Stand-in for AxFVXCOMIMAGELib.AxZenlanoImage, the image control of the FAST imaging library
// (an outside ActiveX control that can't be had here). It holds one FVXCOMIMAGELib.ZenlanoImage,
// which GetOcx() hands to the other controls.
using FVXCOMIMAGELib;

namespace AxFVXCOMIMAGELib
{
    public class AxZenlanoImage : Stubs.AxControl
    {
        private readonly ZenlanoImage ocx = new ZenlanoImage();

        public object GetOcx()
        {
            return ocx;
        }

        public int ImageWidth { get { return ocx.ImageWidth; } set { ocx.ImageWidth = value; } }
        public int ImageHeight { get { return ocx.ImageHeight; } set { ocx.ImageHeight = value; } }
        public int BitPerPixel { get { return ocx.BitPerPixel; } set { ocx.BitPerPixel = value; } }
        public FVXIMAGE_IMAGE_TYPE ImageType { get { return ocx.ImageType; } set { ocx.ImageType = value; } }

        public void GetPixel(object pIPoint, out int value)
        {
            ocx.GetPixel(pIPoint, out value);
        }

        public void CopyTo(object pIImage)
        {
            ocx.CopyTo(pIImage);
        }
    }
}

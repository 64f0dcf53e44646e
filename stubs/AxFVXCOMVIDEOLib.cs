// Stand-in for AxFVXCOMVIDEOLib.AxZenlanoVideo, the capture board control of the FAST imaging
// library (a device and an outside ActiveX control, neither of which is here). Its settings file
// is a small .ini whose line "Picture=<path>" names the 8-bit gray BMP that the stand-in camera
// sees (a relative path is taken from the .ini's folder). The picture is read again at each grab.
using System;
using System.IO;
using System.Linq;
using FVXCOMIMAGELib;

namespace AxFVXCOMVIDEOLib
{
    public class AxZenlanoVideo : Stubs.AxControl
    {
        private const int ErrOpen = 1;          // settings file or its picture can't be read
        private const int ErrNotOpen = 2;       // the device is not open
        private const int ErrPicture = 3;       // the picture is no longer an 8-bit gray BMP

        private string picturePath;
        private int width, height;              // the picture's size at OpenDevice: the board's image size
        private int errReport;

        public string VideoConfFile { get; set; }

        public void GetErrReport(out int errRep)
        {
            errRep = errReport;
        }

        public void OpenDevice()
        {
            try
            {
                string line = File.ReadAllLines(VideoConfFile)
                    .Select(l => l.Trim())
                    .First(l => l.StartsWith("Picture=", StringComparison.OrdinalIgnoreCase));
                string path = line.Substring("Picture=".Length).Trim();
                string folder = Path.GetDirectoryName(Path.GetFullPath(VideoConfFile));
                path = Path.Combine(folder, path);
                ZenlanoImage picture = ReadPicture(path);
                width = picture.ImageWidth;
                height = picture.ImageHeight;
                picturePath = path;
            }
            catch (Exception ex)
            {
                throw Fail(ErrOpen, "the capture board could not be opened: " + ex.Message);
            }
            errReport = 0;
        }

        public void CloseDevice()
        {
            picturePath = null;
            errReport = 0;
        }

        public void ChangeImageSize(object pIImage)
        {
            if (width == 0) throw Fail(ErrNotOpen, "the capture board has not been opened");
            ZenlanoImage.From(pIImage).SetImage(width, height, 8, FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO, new byte[width * height]);
        }

        public void GrabSync(object pIImage)
        {
            Grab().CopyTo(ZenlanoImage.From(pIImage));
        }

        private ZenlanoImage Grab()
        {
            if (picturePath == null) throw Fail(ErrNotOpen, "the capture board is not open");
            ZenlanoImage picture;
            try
            {
                picture = ReadPicture(picturePath);
            }
            catch (Exception ex)
            {
                throw Fail(ErrPicture, "the camera picture could not be read: " + ex.Message);
            }
            errReport = 0;
            return picture;
        }

        private static ZenlanoImage ReadPicture(string path)
        {
            ZenlanoImage picture = AxFVXCOMFILEACCESSLib.BmpFile.Read(path);
            if (picture.ImageType != FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO)
                throw new InvalidDataException("the camera picture is not an 8-bit gray BMP");
            return picture;
        }

        private Exception Fail(int code, string message)
        {
            errReport = code;
            return new InvalidOperationException(message + " (ErrCode=" + code + ")");
        }
    }
}

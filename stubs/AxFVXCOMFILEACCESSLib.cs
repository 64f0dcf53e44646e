// Stand-in for AxFVXCOMFILEACCESSLib.AxZenlanoFileAccess, the file control of the FAST imaging
// library (an outside ActiveX control that can't be had here): it reads and writes BMP files
// through System.IO streams.
using System;
using System.IO;
using System.Runtime.InteropServices;
using FVXCOMIMAGELib;

namespace AxFVXCOMFILEACCESSLib
{
    public class AxZenlanoFileAccess : Stubs.AxControl
    {
        // Codes for GetErrReport: 0 done, 1 the file can't be opened, read or written,
        // 2 not a BMP or a BMP this reader doesn't take (only uncompressed 8-bit and 24-bit).
        private const int ErrFile = 1, ErrFormat = 2;
        private int errReport;

        public string FilePath { get; set; }

        /// <summary>Reads the BMP at FilePath into image; on failure image is left as it was.</summary>
        public void LoadBitmap(object image)
        {
            var target = ZenlanoImage.From(image);
            ZenlanoImage loaded = null;
            Run(() => loaded = BmpFile.Read(FilePath));
            target.SetImage(loaded.ImageWidth, loaded.ImageHeight, loaded.BitPerPixel, loaded.ImageType, loaded.Pixels);
        }

        public void SaveBitmap(object image)
        {
            var source = ZenlanoImage.From(image);
            Run(() => BmpFile.Write(FilePath, source));
        }

        public void GetErrReport(out int errRep)
        {
            errRep = errReport;
        }

        private void Run(Action fileAccess)
        {
            try
            {
                fileAccess();
                errReport = 0;
            }
            catch (Exception e)
            {
                errReport = e is InvalidDataException ? ErrFormat : ErrFile;
                throw new COMException(e.Message + " (" + FilePath + ")", errReport);
            }
        }
    }

    /// <summary>Uncompressed BMP files: 8-bit (read as gray, palette ignored) and 24-bit.</summary>
    internal static class BmpFile
    {
        /// <summary>Reads a BMP; throws FileNotFoundException/IOException, or InvalidDataException when it is not one.</summary>
        internal static ZenlanoImage Read(string path)
        {
            using (var reader = new BinaryReader(File.OpenRead(path)))
            {
                if (reader.BaseStream.Length < 54 || reader.ReadUInt16() != 0x4D42)
                    throw new InvalidDataException("not a BMP file");
                reader.BaseStream.Seek(10, SeekOrigin.Begin);
                uint offset = reader.ReadUInt32();
                reader.ReadUInt32();
                int width = reader.ReadInt32(), height = reader.ReadInt32();
                reader.ReadUInt16();
                int bits = reader.ReadUInt16();
                uint compression = reader.ReadUInt32();
                if ((bits != 8 && bits != 24) || compression != 0 || width <= 0 || height == 0)
                    throw new InvalidDataException("unsupported BMP format");
                bool bottomUp = height > 0;
                height = Math.Abs(height);
                int bytes = bits / 8, stride = (width * bytes + 3) & ~3;
                var pixels = new byte[width * height * bytes];
                reader.BaseStream.Seek(offset, SeekOrigin.Begin);
                for (int row = 0; row < height; row++)
                {
                    byte[] line = reader.ReadBytes(stride);
                    if (line.Length < width * bytes) throw new InvalidDataException("BMP file is cut short");
                    int y = bottomUp ? height - 1 - row : row;
                    Buffer.BlockCopy(line, 0, pixels, y * width * bytes, width * bytes);
                }
                var image = new ZenlanoImage();
                image.SetImage(width, height, bits, bits == 8 ? FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO : FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_RGB, pixels);
                return image;
            }
        }

        /// <summary>Writes the image's gray values as an 8-bit gray BMP.</summary>
        internal static void Write(string path, ZenlanoImage image)
        {
            int width = image.ImageWidth, height = image.ImageHeight, stride = (width + 3) & ~3;
            using (var writer = new BinaryWriter(File.Create(path)))
            {
                writer.Write((ushort)0x4D42);
                writer.Write(54 + 1024 + stride * height);
                writer.Write(0);
                writer.Write(54 + 1024);
                writer.Write(40);
                writer.Write(width);
                writer.Write(height);
                writer.Write((ushort)1);
                writer.Write((ushort)8);
                writer.Write(0);
                writer.Write(stride * height);
                writer.Write(2835);
                writer.Write(2835);
                writer.Write(256);
                writer.Write(0);
                for (int i = 0; i < 256; i++) writer.Write(new byte[] { (byte)i, (byte)i, (byte)i, 0 });
                var line = new byte[stride];
                for (int y = height - 1; y >= 0; y--)
                {
                    for (int x = 0; x < width; x++) line[x] = (byte)image.Gray(x, y);
                    writer.Write(line);
                }
            }
        }
    }
}

// Stand-in for FVDATASLib, the data objects of the FAST imaging library (an outside COM library
// that can't be had here). Plain classes with the fields that the program and the other
// stand-ins use, all in image pixels.
namespace FVDATASLib
{
    public class FvPoint
    {
        public double x;
        public double y;
    }

    public class FvRectangle
    {
        public double xs;
        public double ys;
        public double xe;
        public double ye;
    }

    public class FvCircle
    {
        public double x;
        public double y;
        public double radius;
    }

    public class FvSearchResult
    {
        public double x;
        public double y;
    }

    /// <summary>A segment, or the line through its two points where a line is meant.</summary>
    public class FvLineSegment
    {
        public double xs;
        public double ys;
        public double xe;
        public double ye;
    }

    /// <summary>An ellipse: centre, the two radii, and the angle of the first radius in degrees.</summary>
    public class FvEllipse
    {
        public double x;
        public double y;
        public double radius1;
        public double radius2;
        public double angle;
    }
}

// The geometry library's calls through AxGarriRel.AxZenlanoCalcData (stand-in: stubs/GarriRel.cs).
using System;
using System.Linq;
using System.Windows.Forms;
using AxGarriRel;
using FVDATASLib;
using GarriRel;
using Xunit;

/// <summary>
/// xUnit creates a new instance for each test, so every test starts with its own control and
/// library state.
/// </summary>
public class ZenlanoCalcDataTests
{
    private readonly AxZenlanoCalcData ax = new AxZenlanoCalcData();

    private static FvPoint P(double x, double y) => new FvPoint { x = x, y = y };
    private static FvLineSegment L(double xs, double ys, double xe, double ye) => new FvLineSegment { xs = xs, ys = ys, xe = xe, ye = ye };
    private static FvCircle C(double x, double y, double r) => new FvCircle { x = x, y = y, radius = r };

    /// <summary>
    /// Passes only when both arrays have the same length and each pair differs by less than 1e-6.
    /// </summary>
    private static void Near(double[] expected, params double[] actual)
    {
        Assert.Equal(expected, actual, (a, b) => Math.Abs(a - b) < 1e-6);
    }

    /// <summary>
    /// Stores the pairs (xy[0],xy[1]), (xy[2],xy[3]) and so on at indices 0, 1, …. The same FvPoint
    /// object is passed for every index, and an odd trailing value is ignored.
    /// </summary>
    private void SetPoints(params double[] xy)
    {
        var p = new FvPoint();
        for (int i = 0; i < xy.Length / 2; i++)
        {
            p.x = xy[2 * i];
            p.y = xy[2 * i + 1];
            ax.SetPoint(i, p);
        }
    }

    private int Err()
    {
        ax.GetErrReport(out int e);
        return e;
    }

    private double[] Line()
    {
        var l = new FvLineSegment();
        ax.CalcLine_GetResult(l);
        return new[] { l.xs, l.ys, l.xe, l.ye };
    }

    private double Angle(ANGLE_TYPE type = ANGLE_TYPE.DEGREE)
    {
        ax.CalcAngle_GetResult(out double a, type);
        return a;
    }

    /// <summary>Points around an ellipse (a circle when r1 = r2) and one far outlier.</summary>
    private void EllipsePoints(int n, double r1, double r2, double degrees, double outX, double outY)
    {
        // Puts n points on an ellipse with radii r1 and r2 around (200,150), turned by the given
        // degrees. The outlier is appended at index n, so fits use n + 1 points.
        double t = degrees * Math.PI / 180, c = Math.Cos(t), s = Math.Sin(t);
        SetPoints(Enumerable.Range(0, n).SelectMany(i =>
        {
            double u = r1 * Math.Cos(2 * Math.PI * i / n), v = r2 * Math.Sin(2 * Math.PI * i / n);
            return new[] { 200 + u * c + v * s, 150 - u * s + v * c };
        }).Concat(new[] { outX, outY }).ToArray());
    }

    [Fact]
    public void Fits_with_an_outlier()
    {
        var c = new FvCircle();
        EllipsePoints(8, 50, 50, 0, 200, 240);
        // With weight 0 the outlier at (200,240) pulls the centre above y = 150, which the
        // assertion checks with y > 152.
        ax.CalcCircle_Robust(9, 0);
        ax.CalcCircle_GetResult(c);
        Assert.True(c.y > 152);
        ax.CalcCircle_Robust(9, 3);
        ax.CalcCircle_GetResult(c);
        Assert.Equal(0, Err());
        Near(new[] { 200, 150, 50.0 }, c.x, c.y, c.radius);

        var e = new FvEllipse();
        EllipsePoints(12, 60, 30, 30, 200, 260);
        ax.CalcEllipse_Robust(13, 0);
        ax.CalcEllipse_GetResult(e);
        Assert.True(Math.Abs(e.radius2 - 30) > 1);
        ax.CalcEllipse_Robust(13, 2);
        ax.CalcEllipse_GetResult(e);
        Assert.Equal(0, Err());
        Near(new[] { 200, 150, 60, 30, 30.0 }, e.x, e.y, e.radius1, e.radius2, e.angle);

        // Nine points on the line from (0,20) to (70,55), except that index 4 is moved from
        // (35,37.5) to (35,80).
        SetPoints(0, 20, 10, 25, 20, 30, 30, 35, 35, 80, 40, 40, 50, 45, 60, 50, 70, 55);
        ax.CalcLine_Robust(9, 0);
        Assert.True(Math.Abs(Line()[1] - 20) > 1);
        ax.CalcLine_Robust(9, 2);
        Near(new double[] { 0, 20, 70, 55 }, Line());
        Assert.Equal(0, Err());
    }

    [Fact]
    public void Crossings()
    {
        // p1 and p2 start at -1 so that unwritten values are visible. Only the first n points are
        // compared with the expected coordinates.
        Action<double[]> check = xy =>
        {
            FvPoint p1 = P(-1, -1), p2 = P(-1, -1);
            ax.CalcPoint_GetResult(out int n, p1, p2);
            Assert.Equal(0, Err());
            Assert.Equal(xy.Length / 2, n);
            Near(xy, new[] { p1.x, p1.y, p2.x, p2.y }.Take(2 * n).ToArray());
        };
        // With a radius-10 circle, the line y = 20 misses it, y = 10 touches it at (0,10), and y =
        // 0 crosses it at (-10,0) and (10,0).
        ax.CalcPoint_CrossCircleLine(C(0, 0, 10), L(-20, 20, 20, 20));
        check(new double[0]);
        ax.CalcPoint_CrossCircleLine(C(0, 0, 10), L(-20, 10, 20, 10));
        check(new double[] { 0, 10 });
        ax.CalcPoint_CrossCircleLine(C(0, 0, 10), L(-20, 0, 20, 0));
        check(new double[] { -10, 0, 10, 0 });
        ax.CalcPoint_CrossCircle(C(0, 0, 5), C(20, 0, 5));
        check(new double[0]);
        ax.CalcPoint_CrossCircle(C(0, 0, 5), C(10, 0, 5));
        check(new double[] { 5, 0 });
        // Centres 6 apart with radius 5 meet at x = 3, where y = ±√(25 − 9) = ±4.
        ax.CalcPoint_CrossCircle(C(0, 0, 5), C(6, 0, 5));
        check(new double[] { 3, -4, 3, 4 });
        ax.CalcPoint_CrossLine(L(0, 0, 10, 10), L(0, 10, 10, 0));
        check(new double[] { 5, 5 });
    }

    [Fact]
    public void Distances()
    {
        ax.CalcDistance_PointToLine(P(3, 4), L(0, 0, 10, 0));
        ax.CalcDistance_GetResult(out double d);
        Assert.Equal(4, d, 9);
        SetPoints(0, 0, 3, 4, 3, 10, 50, 50);
        ax.CalcDistance_PluralPoint(3);
        ax.CalcDistance_GetResult(out d);
        // The sum |(0,0)-(3,4)| + |(3,4)-(3,10)| = 5 + 6; the fourth point is outside the count of
        // 3.
        Assert.Equal(11, d, 9);
    }

    [Fact]
    public void Lines()
    {
        ax.CalcLine_PointToLine(P(3, 4), L(0, 0, 10, 0));
        Near(new double[] { 3, 4, 3, 0 }, Line());
        ax.CalcLine_TwoLineCenter(L(0, 0, 10, 0), L(0, 0, 0, 10));
        Near(new double[] { 0, 0, 5, 5 }, Line());
        ax.CalcLine_TangentLine(P(20, 0), C(0, 0, 10));
        Near(new double[] { 10, -10, 10, 10 }, Line());
        ax.CalcLine_TwoPoint(P(1, 2), P(3, 4));
        Near(new double[] { 1, 2, 3, 4 }, Line());
        Assert.Equal(0, Err());
    }

    [Fact]
    public void Angles()
    {
        // One line read with three directions: R_DIRECT gives 45, L_DIRECT gives -135 and U_DIRECT
        // gives -45.
        ax.CalcAngle_ForLineData(L(0, 0, 10, -10), DIRECT_TYPE.R_DIRECT);
        Assert.Equal(45, Angle(), 9);
        Assert.Equal(Math.PI / 4, Angle(ANGLE_TYPE.RADIAN), 9);
        ax.CalcAngle_ForLineData(L(0, 0, 10, -10), DIRECT_TYPE.L_DIRECT);
        Assert.Equal(-135, Angle(), 9);
        ax.CalcAngle_ForLineData(L(0, 0, 10, -10), DIRECT_TYPE.U_DIRECT);
        Assert.Equal(-45, Angle(), 9);
        ax.CalcAngle_ForLineData(L(0, 0, 10, -10));    // the wrapper's defaults: rightward, in degrees
        ax.CalcAngle_GetResult(out double byDefault);
        Assert.Equal(45, byDefault, 9);
        ax.CalcAngle_ForLineData(L(0, 0, -10, 0), DIRECT_TYPE.R_DIRECT);
        Assert.Equal(180, Angle(), 9);
        ax.CalcAngle_CrossLine(L(0, 0, 10, 0), L(0, 0, -10, -10));
        Assert.Equal(135, Angle(), 9);
        Assert.Equal(0, Err());
    }

    [Fact]
    public void Error_report()
    {
        // Four collinear points. They are too few for a circle at count 2 and degenerate at count
        // 4, yet a valid input for a line fit.
        SetPoints(0, 0, 10, 10, 20, 20, 30, 30);
        ax.CalcCircle_Robust(2, 0);
        Assert.Equal(ZenlanoCalcData.ErrTooFewPoints, Err());
        ax.CalcCircle_Robust(4, 0);
        Assert.Equal(ZenlanoCalcData.ErrDegenerate, Err());
        ax.CalcLine_Robust(4, 0);
        Assert.Equal(0, Err());
        ax.CalcLine_TwoLineCenter(L(0, 0, 10, 0), L(0, 5, 10, 5));
        Assert.Equal(ZenlanoCalcData.ErrParallel, Err());
        ax.CalcLine_TwoPoint(P(1, 1), P(1, 1));
        Assert.Equal(ZenlanoCalcData.ErrCoincident, Err());
        ax.CalcCircle_Robust(4, -1);
        Assert.Equal(ZenlanoCalcData.ErrArgument, Err());
    }

    [Fact]
    public void Form_with_the_control_shows()
    {
        // Checks that the control can be placed on a form and shown, and that messages can be
        // pumped, without creating an ActiveX window.
        using (var form = new Form())
        {
            form.Controls.Add(new AxZenlanoCalcData());
            form.Show();
            Application.DoEvents();
            form.Close();
        }
    }
}

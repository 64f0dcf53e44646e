// Stand-in for the geometry library behind GarriRel.IZenlanoCalcData3 (the COM object that
// AxGarriRel.AxZenlanoCalcData wraps; outside code that can't be had here). Conventions: image
// pixels, y down; a line is the whole line through an FvLineSegment's two points, its direction
// (xs, ys) -> (xe, ye). Angles count counter-clockwise as seen on the image; an ellipse's angle
// is that of its major radius (radius1) from +x, in (-90, 90]. Robust fits drop points, each time
// the one without which the others fit best, until all lie within the weight (0: plain least
// squares). A calculation that can't be done throws nothing and changes no result: GetErrReport
// gives its code (0 after success).
using System;
using System.Collections.Generic;
using System.Linq;
using FVDATASLib;

namespace GarriRel
{
    public class ZenlanoCalcData : IZenlanoCalcData3
    {
        public const int ErrTooFewPoints = 1;   // fewer points than the calculation needs, or one not set
        public const int ErrDegenerate = 2;     // no unique fit, e.g. all points on one line for a circle
        public const int ErrParallel = 3;       // parallel lines: no crossing, no centre line
        public const int ErrCoincident = 4;     // equal points where two are needed, or equal circles
        public const int ErrArgument = 5;       // wrong object type, negative index or weight

        private const double Eps = 1e-9;
        private readonly List<Vec?> points = new List<Vec?>();
        private int err;
        private Vec[] crossings = new Vec[0], line = new Vec[2];
        private Tuple<Vec, double> circle = Tuple.Create(new Vec(), 0.0);
        private FvEllipse ellipse = new FvEllipse();
        private double distance, angle;

        public void GetErrReport(out int errRep) => errRep = err;

        public void SetPoint(int indexNo, object pIPointData)
        {
            Run(() =>
            {
                Vec p = Pt(pIPointData);
                if (indexNo < 0)
                {
                    throw new Fail(ErrArgument);
                }
                while (points.Count <= indexNo)
                {
                    points.Add(null);
                }
                points[indexNo] = p;
            });
        }

        public void CalcPoint_CrossCircleLine(object pICircle, object pILineData)
        {
            Run(() =>
            {
                Vec c = Centre(pICircle, out double r), p = Ln(pILineData, out Vec d), foot = p + d * d.Dot(c - p);
                crossings = Pair(foot, d, r * r - (c - foot).Dot(c - foot), r);
            });
        }

        public void CalcPoint_CrossCircle(object pICircle1, object pICircle2)
        {
            Run(() =>
            {
                Vec c1 = Centre(pICircle1, out double r1), c2 = Centre(pICircle2, out double r2);
                double dist = (c2 - c1).Length, a = (dist * dist + r1 * r1 - r2 * r2) / (2 * dist);
                if (dist == 0 && r1 == r2)
                {
                    throw new Fail(ErrCoincident);
                }
                Vec u = dist == 0 ? new Vec() : (c2 - c1).Unit;
                crossings = dist == 0 ? new Vec[0] : Pair(c1 + u * a, u.Perp, r1 * r1 - a * a, r1);
            });
        }

        public void CalcPoint_CrossLine(object pILineData1, object pILineData2)
        {
            Run(() => crossings = new[] { Crossing(pILineData1, pILineData2, out _, out _) });
        }

        public void CalcPoint_GetResult(out int npCnt, object pIPos1, object pIPos2)
        {
            npCnt = crossings.Length;
            for (int i = 0; i < npCnt; i++)
            {
                var p = (FvPoint)(i == 0 ? pIPos1 : pIPos2);
                p.x = crossings[i].X;
                p.y = crossings[i].Y;
            }
        }

        public void CalcLine_Robust(int num, double dWeight)
        {
            Run(() =>
            {
                List<Vec> pts = Points(num, 2);
                var fit = Robust(pts, dWeight, 2, FitLine, (f, p) => Math.Abs((p - f.Item1).Cross(f.Item2)));
                line = Span(fit.Item1, fit.Item2 * (fit.Item2.Dot(pts[pts.Count - 1] - pts[0]) < 0 ? -1 : 1), pts);
            });
        }

        public void CalcCircle_Robust(int num, double dWeight)
        {
            Run(() => circle = Robust(Points(num, 3), dWeight, 3, FitCircle, (f, p) => Math.Abs((p - f.Item1).Length - f.Item2)));
        }

        public void CalcCircle_GetResult(object pIFvCircle)
        {
            var c = (FvCircle)pIFvCircle;
            c.x = circle.Item1.X;
            c.y = circle.Item1.Y;
            c.radius = circle.Item2;
        }

        public void CalcEllipse_Robust(int num, double dWeight)
        {
            Run(() =>
            {
                Conic k = Robust(Points(num, 5), dWeight, 5, FitConic, (f, p) => f.Distance(p));
                double a = k.K[0], b = k.K[1], c = k.K[2], d = k.K[3], e = k.K[4], det = 4 * a * c - b * b;
                var centre = new Vec((b * e - 2 * c * d) / det, (b * d - 2 * a * e) / det);
                double f0 = (d * centre.X + e * centre.Y) / 2 - 1, root = Math.Sqrt((a - c) * (a - c) + b * b) / 2;
                double rPlus = Math.Sqrt(-f0 / ((a + c) / 2 + root)), rMinus = Math.Sqrt(-f0 / ((a + c) / 2 - root));
                if (det <= 0 || double.IsNaN(rPlus) || double.IsNaN(rMinus))
                {
                    throw new Fail(ErrDegenerate);
                }
                double theta = Math.Atan2(b, a - c) / 2 + (rPlus < rMinus ? Math.PI / 2 : 0);
                Vec x = k.Mean + centre * k.Scale;
                ellipse = new FvEllipse
                {
                    x = x.X,
                    y = x.Y,
                    radius1 = Math.Max(rPlus, rMinus) * k.Scale,
                    radius2 = Math.Min(rPlus, rMinus) * k.Scale,
                    angle = -theta * 180 / Math.PI + (theta >= Math.PI / 2 ? 180 : 0),
                };
            });
        }

        public void CalcEllipse_GetResult(object pIFvEllipse)
        {
            var e = (FvEllipse)pIFvEllipse;
            e.x = ellipse.x;
            e.y = ellipse.y;
            e.radius1 = ellipse.radius1;
            e.radius2 = ellipse.radius2;
            e.angle = ellipse.angle;
        }

        public void CalcDistance_PointToLine(object pIPointData, object pILineData)
        {
            Run(() => distance = Math.Abs((Pt(pIPointData) - Ln(pILineData, out Vec d)).Cross(d)));
        }

        public void CalcDistance_PluralPoint(int count)
        {
            Run(() =>
            {
                List<Vec> pts = Points(count, 2);
                distance = Enumerable.Range(1, count - 1).Sum(i => (pts[i] - pts[i - 1]).Length);
            });
        }

        public void CalcDistance_GetResult(out double dDistance) => dDistance = distance;

        public void CalcLine_PointToLine(object pIPointData, object pILineData)
        {
            Run(() =>
            {
                Vec q = Pt(pIPointData), p = Ln(pILineData, out Vec d);
                line = new[] { q, p + d * d.Dot(q - p) };
            });
        }

        public void CalcLine_TwoLineCenter(object pILineData1, object pILineData2)
        {
            Run(() =>
            {
                Vec x = Crossing(pILineData1, pILineData2, out Vec d1, out Vec d2);
                line = Span(x, (d1 + d2).Unit, new[] { pILineData1, pILineData2 }.Cast<FvLineSegment>()
                    .SelectMany(l => new[] { new Vec(l.xs, l.ys), new Vec(l.xe, l.ye) }));
            });
        }

        public void CalcLine_TangentLine(object pIPointData, object pIFvCircle)
        {
            Run(() =>
            {
                Vec c = Centre(pIFvCircle, out double r), u = Direction(c, Pt(pIPointData)), touch = c + u * r;
                line = new[] { touch - u.Perp * r, touch + u.Perp * r };
            });
        }

        public void CalcLine_GetResult(object pIFvLine)
        {
            var l = (FvLineSegment)pIFvLine;
            l.xs = line[0].X;
            l.ys = line[0].Y;
            l.xe = line[1].X;
            l.ye = line[1].Y;
        }

        public void CalcLine_TwoPoint(object pIPointData1, object pIPointData2)
        {
            Run(() =>
            {
                Vec p1 = Pt(pIPointData1), p2 = Pt(pIPointData2);
                Direction(p1, p2);
                line = new[] { p1, p2 };
            });
        }

        public void CalcAngle_ForLineData(object pILineData, DIRECT_TYPE newDirect)
        {
            Run(() =>
            {
                Ln(pILineData, out Vec d);
                Vec from = newDirect == DIRECT_TYPE.R_DIRECT ? new Vec(1, 0)
                    : newDirect == DIRECT_TYPE.L_DIRECT ? new Vec(-1, 0)
                    : newDirect == DIRECT_TYPE.U_DIRECT ? new Vec(0, -1) : throw new Fail(ErrArgument);
                double a = Math.Atan2(-from.Cross(d), from.Dot(d));
                angle = a <= -Math.PI ? a + 2 * Math.PI : a;
            });
        }

        public void CalcAngle_GetResult(out double dAngle, ANGLE_TYPE newVal)
        {
            dAngle = newVal == ANGLE_TYPE.RADIAN ? angle : angle * 180 / Math.PI;
        }

        public void CalcAngle_CrossLine(object pILineData1, object pILineData2)
        {
            Run(() =>
            {
                Ln(pILineData1, out Vec d1);
                Ln(pILineData2, out Vec d2);
                angle = Math.Atan2(Math.Abs(d1.Cross(d2)), d1.Dot(d2));
            });
        }

        private void Run(Action calc)
        {
            try
            {
                calc();
                err = 0;
            }
            catch (Fail f)
            {
                err = f.Code;
            }
        }

        /// <summary>The 0, 1 or 2 points mid -+ d sqrt(h2), as h2 is below, at or above 0 (relative to r²).</summary>
        private static Vec[] Pair(Vec mid, Vec d, double h2, double r)
        {
            if (Math.Abs(h2) <= Eps * r * r)
            {
                return new[] { mid };
            }
            return h2 < 0 ? new Vec[0] : new[] { mid - d * Math.Sqrt(h2), mid + d * Math.Sqrt(h2) };
        }

        /// <summary>The unit vector from a to b (coincident points: error).</summary>
        private static Vec Direction(Vec a, Vec b)
        {
            return (b - a).Length == 0 ? throw new Fail(ErrCoincident) : (b - a).Unit;
        }

        private List<Vec> Points(int num, int min)
        {
            if (num < min || num > points.Count || points.Take(num).Any(p => p == null))
            {
                throw new Fail(ErrTooFewPoints);
            }
            return points.Take(num).Select(p => p.Value).ToList();
        }

        /// <summary>Fits; while a point lies farther than the weight, drops the one without which the others fit best.</summary>
        private static T Robust<T>(List<Vec> pts, double weight, int min, Func<List<Vec>, T> fit, Func<T, Vec, double> residual)
        {
            if (weight < 0)
            {
                throw new Fail(ErrArgument);
            }
            while (true)
            {
                T f = fit(pts);
                if (weight == 0 || pts.Count <= min || pts.Max(p => residual(f, p)) <= weight)
                {
                    return f;
                }
                pts.RemoveAt(Enumerable.Range(0, pts.Count).OrderBy(i => Cost(pts.Where((p, j) => j != i).ToList(), fit, residual)).First());
            }
        }

        /// <summary>The sum of squared distances of the points from their own fit (infinite if they fix none).</summary>
        private static double Cost<T>(List<Vec> pts, Func<List<Vec>, T> fit, Func<T, Vec, double> residual)
        {
            try
            {
                T f = fit(pts);
                return pts.Sum(p => residual(f, p) * residual(f, p));
            }
            catch (Fail)
            {
                return double.PositiveInfinity;
            }
        }

        private static Tuple<Vec, Vec> FitLine(List<Vec> pts)
        {
            Vec m = Mean(pts, out _);
            double sxx = pts.Sum(p => (p.X - m.X) * (p.X - m.X)), syy = pts.Sum(p => (p.Y - m.Y) * (p.Y - m.Y));
            double sxy = pts.Sum(p => (p.X - m.X) * (p.Y - m.Y)), theta = Math.Atan2(2 * sxy, sxx - syy) / 2;
            return Tuple.Create(m, new Vec(Math.Cos(theta), Math.Sin(theta)));
        }

        /// <summary>Algebraic fit x² + y² + Dx + Ey + F = 0 on centred, scaled points.</summary>
        private static Tuple<Vec, double> FitCircle(List<Vec> pts)
        {
            Vec m = Mean(pts, out double s);
            double[] k = LeastSquares(pts.Select(p => (p - m) * (1 / s)), q => new[] { q.X, q.Y, 1, -q.Dot(q) });
            var centre = new Vec(-k[0] / 2, -k[1] / 2);
            return Tuple.Create(m + centre * s, Math.Sqrt(centre.Dot(centre) - k[2]) * s);
        }

        /// <summary>Conic fit ax² + bxy + cy² + dx + ey = 1 on centred, scaled points.</summary>
        private static Conic FitConic(List<Vec> pts)
        {
            Vec m = Mean(pts, out double s);
            double[] k = LeastSquares(pts.Select(p => (p - m) * (1 / s)), q => new[] { q.X * q.X, q.X * q.Y, q.Y * q.Y, q.X, q.Y, 1 });
            return new Conic { Mean = m, Scale = s, K = k };
        }

        /// <summary>The mean of the points and their RMS distance from it.</summary>
        private static Vec Mean(List<Vec> pts, out double scale)
        {
            var m = new Vec(pts.Average(p => p.X), pts.Average(p => p.Y));
            scale = Math.Sqrt(pts.Average(p => (p - m).Dot(p - m)));
            if (scale == 0)
            {
                throw new Fail(ErrCoincident);
            }
            return m;
        }

        /// <summary>Solves the normal equations of rows [coefficients..., right-hand side] (symmetric, so no pivoting).</summary>
        private static double[] LeastSquares(IEnumerable<Vec> pts, Func<Vec, double[]> row)
        {
            List<double[]> rows = pts.Select(row).ToList();
            int n = rows[0].Length - 1;
            var a = new double[n, n + 1];
            foreach (double[] r in rows)
            {
                for (int i = 0; i < n; i++)
                {
                    for (int j = 0; j <= n; j++)
                    {
                        a[i, j] += r[i] * r[j];
                    }
                }
            }
            double tiny = Eps * Enumerable.Range(0, n).Max(i => a[i, i]);
            for (int col = 0; col < n; col++)
            {
                if (a[col, col] <= tiny)
                {
                    throw new Fail(ErrDegenerate);
                }
                for (int i = 0; i < n; i++)
                {
                    double f = i == col ? 0 : a[i, col] / a[col, col];
                    for (int j = col; j <= n; j++)
                    {
                        a[i, j] -= f * a[col, j];
                    }
                }
            }
            return Enumerable.Range(0, n).Select(i => a[i, n] / a[i, i]).ToArray();
        }

        /// <summary>The segment of the line o + t d that covers the feet of the points.</summary>
        private static Vec[] Span(Vec o, Vec d, IEnumerable<Vec> pts)
        {
            List<double> t = pts.Select(p => d.Dot(p - o)).ToList();
            return new[] { o + d * t.Min(), o + d * t.Max() };
        }

        private static Vec Crossing(object line1, object line2, out Vec d1, out Vec d2)
        {
            Vec p1 = Ln(line1, out d1), p2 = Ln(line2, out d2);
            double den = d1.Cross(d2);
            if (Math.Abs(den) < Eps)
            {
                throw new Fail(ErrParallel);
            }
            return p1 + d1 * ((p2 - p1).Cross(d2) / den);
        }

        private static Vec Pt(object o)
        {
            var p = o as FvPoint ?? throw new Fail(ErrArgument);
            return new Vec(p.x, p.y);
        }

        /// <summary>A line's first point, and its unit direction in d.</summary>
        private static Vec Ln(object o, out Vec d)
        {
            var l = o as FvLineSegment ?? throw new Fail(ErrArgument);
            var p = new Vec(l.xs, l.ys);
            d = Direction(p, new Vec(l.xe, l.ye));
            return p;
        }

        private static Vec Centre(object o, out double r)
        {
            var c = o as FvCircle ?? throw new Fail(ErrArgument);
            r = c.radius;
            return new Vec(c.x, c.y);
        }

        private class Fail : Exception
        {
            public readonly int Code;

            public Fail(int code)
            {
                Code = code;
            }
        }

        private class Conic
        {
            public Vec Mean;
            public double Scale;
            public double[] K;

            /// <summary>Approximate distance of a point from the conic (its value over its gradient).</summary>
            public double Distance(Vec p)
            {
                Vec q = (p - Mean) * (1 / Scale);
                double v = K[0] * q.X * q.X + K[1] * q.X * q.Y + K[2] * q.Y * q.Y + K[3] * q.X + K[4] * q.Y - 1;
                var g = new Vec(2 * K[0] * q.X + K[1] * q.Y + K[3], K[1] * q.X + 2 * K[2] * q.Y + K[4]);
                return Math.Abs(v) / g.Length * Scale;
            }
        }

        private struct Vec
        {
            public readonly double X, Y;

            public Vec(double x, double y)
            {
                X = x;
                Y = y;
            }

            public static Vec operator +(Vec a, Vec b) => new Vec(a.X + b.X, a.Y + b.Y);
            public static Vec operator -(Vec a, Vec b) => new Vec(a.X - b.X, a.Y - b.Y);
            public static Vec operator *(Vec a, double k) => new Vec(a.X * k, a.Y * k);
            public double Dot(Vec b) => X * b.X + Y * b.Y;
            public double Cross(Vec b) => X * b.Y - Y * b.X;
            public double Length => Math.Sqrt(Dot(this));
            public Vec Unit => this * (1 / Length);
            public Vec Perp => new Vec(-Y, X);
        }
    }
}

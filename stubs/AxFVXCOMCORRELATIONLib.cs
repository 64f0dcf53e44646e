// Stand-in for AxFVXCOMCORRELATIONLib.AxZenlanoCorrelation, the gray-level search control of the
// FAST imaging library (an outside ActiveX control that can't be had here). Execute runs a
// normalised correlation of the pattern, its masked pixels left out, over the inspect area; the
// score is the correlation coefficient * 100. It searches coarse to fine: image and pattern are
// reduced 2 to 4 times (by pattern size), the reduced score map's peaks scoring ScoreThresh2 or
// more are refined at full resolution, and matches scoring ScoreThresh or more are kept, best
// first, at most SearchNum, overlapping ones dropped. A result is where the pattern's reference
// point falls; Precision 1 and 2 both add a parabola fit of the neighbouring scores. SearchMode
// (0..3: normal, dark line, light line, unstable pattern) and Condition (1..9) are only
// range-checked: the stand-in runs the same correlation for every mode and condition.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using AxFVXCOMPATTERNLib;
using FVDATASLib;
using FVXCOMCORRELATIONLib;
using FVXCOMIMAGELib;

namespace AxFVXCOMCORRELATIONLib
{
    public class AxZenlanoCorrelation : Stubs.AxControl
    {
        private readonly FvRectangle area = new FvRectangle { xs = -1, ys = -1, xe = -1, ye = -1 };
        private readonly List<double[]> results = new List<double[]>();
        private Template full, coarse;
        private int factor, err;
        private double refX, refY;

        public int SearchMode { get; set; }
        public int Precision { get; set; }
        public int Condition { get; set; } = 1;
        public int ScoreThresh { get; set; } = 70;
        public int ScoreThresh2 { get; set; } = 50;
        public int SearchNum { get; set; } = 1;
        public WINDOW_TOUCH_TYPE WindowTouch { get; set; }

        public void GetErrReport(out int code)
        {
            code = err;
        }

        private COMException Fail(int code)
        {
            err = code;
            return new COMException("correlation error " + code, code);
        }

        /// <summary>Area searched, corners included; all four -1 is the whole image. Checked by Execute.</summary>
        public void SetInspectArea(object rectangle)
        {
            var r = (FvRectangle)rectangle;
            area.xs = r.xs;
            area.ys = r.ys;
            area.xe = r.xe;
            area.ye = r.ye;
            err = 0;
        }

        /// <summary>Takes a copy of the pattern object that AxZenlanoPattern.GetOcx() gives.</summary>
        public void SetPattern(object pattern)
        {
            var p = pattern as PatternData;
            if (p == null) throw Fail(5006);
            if (p.Pixels == null) throw Fail(5001);
            int w = p.Width, h = p.Height;
            float[] pixels = Array.ConvertAll(p.Pixels, v => (float)v), mask = Array.ConvertAll(p.Mask, m => m ? 1f : 0f);
            var t = new Template(pixels, mask, w, h);
            if (t.Norm < 1e-6) throw Fail(5007);
            int f = Math.Max(1, Math.Min(4, Math.Min(w, h) / 10));
            Template c = f == 1 ? t : new Template(Reduce(pixels, w, h, f), Reduce(mask, w, h, f), w / f, h / f);
            if (c.Norm < 1e-6)
            {
                // The pattern's detail is lost at the reduced size: search at full resolution.
                c = t;
                f = 1;
            }
            full = t;
            coarse = c;
            factor = f;
            refX = p.RefX;
            refY = p.RefY;
            err = 0;
        }

        public void Execute(object image, out int count)
        {
            count = 0;
            results.Clear();
            if (full == null) throw Fail(5022);
            var img = ZenlanoImage.From(image);
            bool whole = area.xs == -1 && area.ys == -1 && area.xe == -1 && area.ye == -1;
            int x0 = whole ? 0 : (int)Math.Round(area.xs), y0 = whole ? 0 : (int)Math.Round(area.ys);
            int x1 = whole ? img.ImageWidth - 1 : (int)Math.Round(area.xe), y1 = whole ? img.ImageHeight - 1 : (int)Math.Round(area.ye);
            if (x0 < 0 || y0 < 0 || x1 >= img.ImageWidth || y1 >= img.ImageHeight || x0 > x1 || y0 > y1
                || SearchMode < 0 || SearchMode > 3 || Precision < 0 || Precision > 2 || Condition < 1 || Condition > 9
                || ScoreThresh < 0 || ScoreThresh > 100 || ScoreThresh2 < 0 || ScoreThresh2 > 100 || SearchNum < 1)
                throw Fail(5005);
            err = 0;
            int aw = x1 - x0 + 1, ah = y1 - y0 + 1, uMax = aw - full.W, vMax = ah - full.H;
            if (uMax < 0 || vMax < 0) return;
            var gray = new float[aw * ah];
            for (int y = 0; y < ah; y++)
                for (int x = 0; x < aw; x++) gray[y * aw + x] = img.Gray(x0 + x, y0 + y);

            // Coarse: the reduced score map's peaks at ScoreThresh2 or more, best first, those
            // within half a pattern of a better one dropped, a few more than asked for kept.
            int cw = aw / factor, mw = cw - coarse.W + 1, mh = ah / factor - coarse.H + 1;
            float[] small = factor == 1 ? gray : Reduce(gray, aw, ah, factor);
            int[] coarseOffsets = coarse.Offsets(cw);
            var map = new double[mw * mh];
            for (int v = 0; v < mh; v++)
                for (int u = 0; u < mw; u++) map[v * mw + u] = Ncc(small, coarseOffsets, coarse, v * cw + u);
            var peaks = new List<int>();
            for (int i = 0; i < map.Length; i++)
                if (map[i] * 100 >= ScoreThresh2 && IsPeak(map, mw, mh, i)) peaks.Add(i);
            peaks.Sort((a, b) => map[b].CompareTo(map[a]));
            var candidates = new List<int>();
            foreach (int p in peaks)
            {
                if (candidates.Count == SearchNum + 20) break;
                if (!candidates.Exists(q => Math.Abs(q % mw - p % mw) * 2 < coarse.W && Math.Abs(q / mw - p / mw) * 2 < coarse.H)) candidates.Add(p);
            }

            // Fine: the best full-resolution place within the reduction factor, then uphill.
            int[] offsets = full.Offsets(aw);
            Func<int, int, double> score = (u, v) => u < 0 || v < 0 || u > uMax || v > vMax ? -2 : Ncc(gray, offsets, full, v * aw + u);
            var found = new List<double[]>();
            foreach (int p in candidates)
            {
                int bu = p % mw * factor, bv = p / mw * factor, r = factor;
                double best = score(bu, bv);
                for (bool moved = true; moved; r = 1)
                {
                    moved = false;
                    int cu = bu, cv = bv;
                    for (int dv = -r; dv <= r; dv++)
                        for (int du = -r; du <= r; du++)
                        {
                            double s = score(cu + du, cv + dv);
                            if (s <= best) continue;
                            best = s;
                            bu = cu + du;
                            bv = cv + dv;
                            moved = true;
                        }
                }
                bool touches = bu == 0 || bv == 0 || bu == uMax || bv == vMax;
                if (best * 100 >= ScoreThresh && !(touches && WindowTouch == WINDOW_TOUCH_TYPE.WINDOW_TOUCH_NG)) found.Add(new[] { best, bu, bv });
            }
            found.Sort((a, b) => b[0].CompareTo(a[0]));
            var kept = new List<double[]>();
            foreach (double[] m in found)
            {
                if (kept.Count == SearchNum) break;
                if (kept.Exists(k => Math.Abs(k[1] - m[1]) < full.W && Math.Abs(k[2] - m[2]) < full.H)) continue;
                kept.Add(m);
                int u = (int)m[1], v = (int)m[2];
                double x = x0 + u + refX, y = y0 + v + refY;
                if (Precision > 0)
                {
                    x += Vertex(score(u - 1, v), m[0], score(u + 1, v));
                    y += Vertex(score(u, v - 1), m[0], score(u, v + 1));
                }
                results.Add(new[] { x, y });
            }
            count = results.Count;
        }

        public void GetResult(int index, object result)
        {
            if (index < 0 || index >= results.Count) throw Fail(5005);
            var r = (FvSearchResult)result;
            r.x = results[index][0];
            r.y = results[index][1];
            err = 0;
        }

        private static bool IsPeak(double[] map, int w, int h, int i)
        {
            int x = i % w, y = i / w;
            for (int v = Math.Max(0, y - 1); v <= Math.Min(h - 1, y + 1); v++)
                for (int u = Math.Max(0, x - 1); u <= Math.Min(w - 1, x + 1); u++)
                    if (map[v * w + u] > map[i]) return false;
            return true;
        }

        /// <summary>Offset of the top of the parabola through three neighbouring scores (0 at an edge of the placements).</summary>
        private static double Vertex(double left, double centre, double right)
        {
            double d = left - 2 * centre + right;
            return left < -1 || right < -1 || d >= 0 ? 0 : Math.Max(-0.5, Math.Min(0.5, (left - right) / (2 * d)));
        }

        /// <summary>Means of f x f blocks (the rest at the right and bottom left out).</summary>
        private static float[] Reduce(float[] source, int w, int h, int f)
        {
            int rw = w / f, rh = h / f;
            var result = new float[rw * rh];
            for (int y = 0; y < rh * f; y++)
                for (int x = 0; x < rw * f; x++) result[y / f * rw + x / f] += source[y * w + x] / (f * f);
            return result;
        }

        /// <summary>Correlation coefficient of the pattern with the image (row length matching offsets) placed at index b.</summary>
        private static double Ncc(float[] image, int[] offsets, Template t, int b)
        {
            double sum = 0, sum2 = 0, cross = 0;
            float[] weights = t.Weights;
            for (int k = 0; k < offsets.Length; k++)
            {
                double g = image[b + offsets[k]];
                sum += g;
                sum2 += g * g;
                cross += weights[k] * g;
            }
            double variance = sum2 - sum * sum / offsets.Length;
            return variance > 1e-6 ? cross / (t.Norm * Math.Sqrt(variance)) : 0;
        }

        /// <summary>The unmasked pixels of a pattern (mask above 0.5 = left out), less their mean.</summary>
        private sealed class Template
        {
            internal readonly int W, H;
            internal readonly double Norm;
            internal readonly float[] Weights;
            private readonly int[] xs, ys;

            internal Template(float[] pixels, float[] mask, int w, int h)
            {
                W = w;
                H = h;
                var used = new List<int>();
                double sum = 0, sum2 = 0;
                for (int i = 0; i < w * h; i++)
                {
                    if (mask[i] > 0.5f) continue;
                    used.Add(i);
                    sum += pixels[i];
                }
                double mean = sum / Math.Max(1, used.Count);
                Weights = used.ConvertAll(i => (float)(pixels[i] - mean)).ToArray();
                foreach (float v in Weights) sum2 += v * v;
                Norm = Math.Sqrt(sum2);
                xs = used.ConvertAll(i => i % w).ToArray();
                ys = used.ConvertAll(i => i / w).ToArray();
            }

            internal int[] Offsets(int stride)
            {
                var result = new int[xs.Length];
                for (int k = 0; k < result.Length; k++) result[k] = ys[k] * stride + xs[k];
                return result;
            }
        }
    }
}

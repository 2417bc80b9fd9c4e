using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace BelviVex
{
    /// <summary>
    /// Progress callback of the long routines: it receives the percent done after each row. The
    /// return value is not read.
    /// </summary>
    public delegate int FuncProgress(int percent);

    /// <summary>
    /// The routines the editor calls. Conventions: a pixel is B,G,R[,A] as LockBits gives it (24
    /// or 32 bpp; other formats are locked as 32 bpp ARGB). A channel number follows the
    /// editor's ChannelMask: 0 all three colour channels, 1 blue, 2 green, 3 red. A mask keeps
    /// its value in the blue channel: 0 hides, 255 shows. Rectangles are clipped to every bitmap
    /// they touch.
    /// </summary>
    public partial class ClassBitmapFunctions1
    {
        #region Pixel access

        /// <summary>A bitmap locked for reading and writing, copied into a byte array.</summary>
        private sealed class Pixels
        {
            public readonly Bitmap Bmp;
            public readonly byte[] Data;
            public readonly int W, H, Stride, Bpp;
            private readonly BitmapData bd;

            public Pixels(Bitmap bmp)
            {
                Bmp = bmp;
                W = bmp.Width;
                H = bmp.Height;
                PixelFormat pf = bmp.PixelFormat;
                if (pf != PixelFormat.Format24bppRgb && pf != PixelFormat.Format32bppArgb && pf != PixelFormat.Format32bppRgb && pf != PixelFormat.Format32bppPArgb)
                    pf = PixelFormat.Format32bppArgb;
                bd = bmp.LockBits(new Rectangle(0, 0, W, H), ImageLockMode.ReadWrite, pf);
                Stride = bd.Stride;
                Bpp = pf == PixelFormat.Format24bppRgb ? 3 : 4;
                Data = new byte[Stride * H];
                Marshal.Copy(bd.Scan0, Data, 0, Data.Length);
            }

            public int At(int x, int y) { return y * Stride + x * Bpp; }

            public bool Inside(int x, int y) { return x >= 0 && y >= 0 && x < W && y < H; }

            public void Release()
            {
                Marshal.Copy(Data, 0, bd.Scan0, Data.Length);
                Bmp.UnlockBits(bd);
            }
        }

        /// <summary>
        /// Locks each distinct bitmap once, so a routine may get the same bitmap as destination
        /// and source, and writes all of them back when disposed.
        /// </summary>
        private sealed class LockSet : IDisposable
        {
            private readonly List<Pixels> list = new List<Pixels>();

            public Pixels Get(Bitmap bmp)
            {
                if (bmp == null) return null;
                foreach (Pixels p in list)
                    if (ReferenceEquals(p.Bmp, bmp)) return p;
                Pixels n = new Pixels(bmp);
                list.Add(n);
                return n;
            }

            public void Dispose()
            {
                foreach (Pixels p in list) p.Release();
            }
        }

        /// <summary>First and last byte of a channel number (see the class summary).</summary>
        private static void Channels(int channel, out int c0, out int c1)
        {
            bool one = channel >= 1 && channel <= 3;
            c0 = one ? channel - 1 : 0;
            c1 = one ? channel - 1 : 2;
        }

        private static int Clamp(int v) { return v < 0 ? 0 : (v > 255 ? 255 : v); }

        private static int Clamp(double v) { return v < 0 ? 0 : (v > 255 ? 255 : (int)(v + 0.5)); }

        // The editor's brightness weights (its magic wand callers use the same ones).
        private static int Brightness(int b, int g, int r) { return (11 * b + 813 * g + 176 * r + 500) / 1000; }

        private static void Report(FuncProgress pProgress, int row, int rows)
        {
            if (pProgress != null) pProgress((row + 1) * 100 / rows);
        }

        /// <summary>Maps the chosen channel(s) of every pixel through f, clamped to 0..255.</summary>
        private static void MapChannels(Bitmap bmp, int channel, Func<int, int> f)
        {
            byte[] lut = new byte[256];
            for (int v = 0; v < 256; v++) lut[v] = (byte)Clamp(f(v));
            int c0, c1;
            Channels(channel, out c0, out c1);
            Pixels p = new Pixels(bmp);
            for (int y = 0; y < p.H; y++)
                for (int x = 0; x < p.W; x++)
                {
                    int i = p.At(x, y);
                    for (int c = c0; c <= c1; c++) p.Data[i + c] = lut[p.Data[i + c]];
                }
            p.Release();
        }

        /// <summary>Calls f(x, y, offset) for every pixel, row by row.</summary>
        private static void ForEachPixel(Bitmap bmp, Action<Pixels, int, int, int> f)
        {
            Pixels p = new Pixels(bmp);
            for (int y = 0; y < p.H; y++)
                for (int x = 0; x < p.W; x++) f(p, x, y, p.At(x, y));
            p.Release();
        }

        /// <summary>
        /// Combines src (from sx,sy) into des (at x,y) over w by h pixels, byte by byte in the
        /// chosen channels: des = op(des, src).
        /// </summary>
        private static int Combine(Bitmap des, Bitmap src, int x, int y, int w, int h, int sx, int sy, int channel, Func<int, int, int> op)
        {
            if (des == null || src == null) return 0;
            int c0, c1;
            Channels(channel, out c0, out c1);
            using (LockSet ls = new LockSet())
            {
                Pixels d = ls.Get(des), s = ls.Get(src);
                for (int j = 0; j < h; j++)
                    for (int i = 0; i < w; i++)
                    {
                        if (!d.Inside(x + i, y + j) || !s.Inside(sx + i, sy + j)) continue;
                        int di = d.At(x + i, y + j), si = s.At(sx + i, sy + j);
                        for (int c = c0; c <= c1; c++) d.Data[di + c] = (byte)Clamp(op(d.Data[di + c], s.Data[si + c]));
                    }
            }
            return 1;
        }

        #endregion

        #region Blending

        public int PosAlphaMaskBlt24(Bitmap bmpDes, Bitmap bmpSrc, Bitmap bmpSpr, Bitmap bmpMsk, int x, int y, int wid, int hgt, int sx, int sy, int mx, int my, int bmode, int abszoom, int viewmsk)
        {
            return PosAlphaMaskBlt24_WithZoom(bmpDes, bmpSrc, bmpSpr, bmpMsk, x, y, wid, hgt, sx, sy, mx, my, bmode, abszoom, viewmsk, 255, 0);
        }

        /// <summary>
        /// Blends the sprite (from sx,sy) into the destination (at x,y) through the mask (from
        /// mx,my), scaled by opacity/255. bmode is the editor's blend mode value (its
        /// GET_BlendModePOS24_API_VALUE); 200 is the normal blend onto a layer whose own alpha
        /// is in bmpSrc, as the brush uses when it may paint into transparent areas. A zoom of
        /// -n (below -1) reads every n-th sprite and mask pixel, for a view zoomed out; other
        /// zooms read 1:1, since the editor enlarges the map buffer itself. viewmsk shows the
        /// mask in grey instead; highlight lightens the blended pixels.
        /// </summary>
        public int PosAlphaMaskBlt24_WithZoom(Bitmap bmpDes, Bitmap bmpSrc, Bitmap bmpSpr, Bitmap bmpMsk, int x = 0, int y = 0, int wid = 0, int hgt = 0, int sx = 0, int sy = 0, int mx = 0, int my = 0, int bmode = 0, int abszoom = 0, int viewmsk = 0, int opacity = 255, int highlight = 0)
        {
            if (bmpDes == null || bmpSpr == null || bmpMsk == null) return 0;
            int step = abszoom < -1 ? -abszoom : 1;
            using (LockSet ls = new LockSet())
            {
                Pixels d = ls.Get(bmpDes), s = ls.Get(bmpSrc), p = ls.Get(bmpSpr), m = ls.Get(bmpMsk);
                for (int j = 0; j < hgt; j++)
                {
                    int dy = y + j, oy = j * step;
                    for (int i = 0; i < wid; i++)
                    {
                        int dx = x + i, ox = i * step;
                        if (!d.Inside(dx, dy) || !p.Inside(sx + ox, sy + oy) || !m.Inside(mx + ox, my + oy)) continue;
                        int di = d.At(dx, dy), pi = p.At(sx + ox, sy + oy), mv = m.Data[m.At(mx + ox, my + oy)];
                        if (viewmsk != 0)
                        {
                            d.Data[di] = d.Data[di + 1] = d.Data[di + 2] = (byte)mv;
                            continue;
                        }
                        int a = mv * Clamp(opacity) / 255;
                        if (a == 0) continue;
                        int a0 = 255;
                        if (bmode == 200 && s != null && s.Inside(dx, dy)) a0 = s.Data[s.At(dx, dy)];
                        a = ModeWeight(bmode, a, d.Data, di, p.Data, pi);
                        for (int c = 0; c < 3; c++)
                        {
                            int bg = d.Data[di + c], fg = p.Data[pi + c], v;
                            if (bmode == 200)
                            {
                                double under = a0 * (255 - a) / 255.0;
                                v = Clamp((fg * a + bg * under) / (a + under));
                            }
                            else
                                v = bg + (BlendChannel(bmode, bg, fg) - bg) * a / 255;
                            if (highlight != 0) v += (255 - v) / 4;
                            d.Data[di + c] = (byte)v;
                        }
                    }
                }
            }
            return 1;
        }

        /// <summary>Mask weight of the modes that depend on the whole pixel.</summary>
        private static int ModeWeight(int bmode, int a, byte[] bg, int bi, byte[] fg, int fi)
        {
            int lb = Brightness(bg[bi], bg[bi + 1], bg[bi + 2]), lf = Brightness(fg[fi], fg[fi + 1], fg[fi + 2]);
            switch (bmode)
            {
                case 8: return a * lb / 255;                                  // highlight
                case 9: return a * (255 - lb) / 255;                          // shadow
                case 10: return a * (255 - 2 * Math.Abs(lb - 128)) / 255;     // midtone
                case 702: return a * (255 - lf) / 255;                        // BG replace brighter
                case 703: return a * lf / 255;                                // BG replace darker
                case 704:                                                     // green screen
                    int green = fg[fi + 1] - Math.Max(fg[fi], fg[fi + 2]);
                    return a * (255 - Clamp(green * 2)) / 255;
            }
            return a;
        }

        /// <summary>One channel of the sprite (fg) over the background (bg) in a blend mode.</summary>
        private int BlendChannel(int bmode, int bg, int fg)
        {
            byte b = (byte)bg, f = (byte)fg;
            switch (bmode)
            {
                case 1: return Math.Min(bg, fg);
                case 2: return Math.Max(bg, fg);
                case 5: return bg * fg / 255;
                case 6: return Math.Min(255, bg + fg);
                case 7: return Math.Max(0, bg - fg);
                case 11: return ChangeBlendMode(b, f);
                case 12: return NegativeBlendMode(b, f);
                case 13: return bg & fg;
                case 14: return bg | fg;
                case 15: return bg ^ fg;
                case 16: return Math.Max(bg, 255 - fg);
                case 17: return Math.Min(bg, 255 - fg);
                case 20: return SoftAdd(f, b);
                case 21: return 255 - Math.Abs(255 - bg - fg);
                case 22: return fg == 255 ? 255 : Math.Min(255, bg * bg / (255 - fg));
                case 23: return ExceptionalBlendMode(f, b);
                case 24: return Combo1BlendMode(f, b);
                case 25: return Combo2BlendMode(f, b);
                case 26: return DivideBlendMode(b, f);
                case 27: return ScreenBlendMode(f, b);
                case 28: return OverlayBlendMode(f, b);
                case 29: return DodgeBlendMode(f, b);
                case 30: return BurnBlendMode(f, b);
                case 31: return HardLightBlendMode(f, b);
                case 32: return SoftLightBlendMode(f, b);
            }
            return fg;
        }

        public int BitBltHighValue(Bitmap bmpDes, Bitmap bmpSrc, int x, int y, int wid, int hgt, int sx = 0, int sy = 0)
        {
            return Combine(bmpDes, bmpSrc, x, y, wid, hgt, sx, sy, -1, Math.Max);
        }

        public int BitBltHighValueForChannel(Bitmap bmpDes, Bitmap bmpSrc, int x, int y, int wid, int hgt, int sx, int sy, int channel)
        {
            return Combine(bmpDes, bmpSrc, x, y, wid, hgt, sx, sy, channel, Math.Max);
        }

        public int BitBltLowValueForChannel(Bitmap bmpDes, Bitmap bmpSrc, int x, int y, int wid, int hgt, int sx, int sy, int channel)
        {
            return Combine(bmpDes, bmpSrc, x, y, wid, hgt, sx, sy, channel, Math.Min);
        }

        /// <summary>
        /// After a brush stroke on a layer whose transparency is not locked: the layer mask gets
        /// the brush mask laid over it, and where the layer was fully transparent its picture
        /// takes the brush colour, so no hidden colour shows through later blends.
        /// </summary>
        public int BitBltBrushLockTarnausFlase(Bitmap bmpDesMsk, Bitmap bmpBrushMsk, int x, int y, int wid, int hgt, int sx, int sy, Bitmap bmpDesPic, Bitmap bmpBrushPic)
        {
            if (bmpDesMsk == null || bmpBrushMsk == null) return 0;
            using (LockSet ls = new LockSet())
            {
                Pixels dm = ls.Get(bmpDesMsk), bm = ls.Get(bmpBrushMsk), dp = ls.Get(bmpDesPic), bp = ls.Get(bmpBrushPic);
                for (int j = 0; j < hgt; j++)
                    for (int i = 0; i < wid; i++)
                    {
                        if (!dm.Inside(x + i, y + j) || !bm.Inside(sx + i, sy + j)) continue;
                        int di = dm.At(x + i, y + j), a = dm.Data[di], m = bm.Data[bm.At(sx + i, sy + j)];
                        if (m == 0) continue;
                        if (a == 0 && dp != null && bp != null && dp.Inside(x + i, y + j) && bp.Inside(sx + i, sy + j))
                        {
                            int pi = dp.At(x + i, y + j), qi = bp.At(sx + i, sy + j);
                            for (int c = 0; c < 3; c++) dp.Data[pi + c] = bp.Data[qi + c];
                        }
                        dm.Data[di] = dm.Data[di + 1] = dm.Data[di + 2] = (byte)(a + m * (255 - a) / 255);
                    }
            }
            return 1;
        }

        public int AddBitmaps(Bitmap bmpDes, Bitmap bmpSrc)
        {
            return Combine(bmpDes, bmpSrc, 0, 0, bmpDes.Width, bmpDes.Height, 0, 0, -1, (a, b) => a + b);
        }

        public int SubBitmaps(Bitmap bmpDes, Bitmap bmpSrc)
        {
            return Combine(bmpDes, bmpSrc, 0, 0, bmpDes.Width, bmpDes.Height, 0, 0, -1, (a, b) => a - b);
        }

        #endregion

        #region Colour

        public unsafe int ApplayRgb3Lut(Bitmap bmp, IntPtr pRlut, IntPtr pGlut, IntPtr pBlut, FuncProgress pProgress)
        {
            byte[] r = new byte[256], g = new byte[256], b = new byte[256];
            Marshal.Copy(pRlut, r, 0, 256);
            Marshal.Copy(pGlut, g, 0, 256);
            Marshal.Copy(pBlut, b, 0, 256);
            Pixels p = new Pixels(bmp);
            for (int y = 0; y < p.H; y++)
            {
                for (int x = 0; x < p.W; x++)
                {
                    int i = p.At(x, y);
                    p.Data[i] = b[p.Data[i]];
                    p.Data[i + 1] = g[p.Data[i + 1]];
                    p.Data[i + 2] = r[p.Data[i + 2]];
                }
                Report(pProgress, y, p.H);
            }
            p.Release();
            return 1;
        }

        // The HSL routines take the editor's HSL dialog values: hue -360..360 degrees,
        // saturation and lightness -255..255. No change leaves the pixels as they are.

        /// <summary>
        /// Turns the hue by phue degrees, scales saturation by (255 + psat)/255, and moves
        /// lightness plum/255 of the way to white (or, negative, to black).
        /// </summary>
        public int ApplayHSL(Bitmap bmp, int phue, int psat, int plum, FuncProgress pProgress)
        {
            if (phue == 0 && psat == 0 && plum == 0) return 1;
            return MapHSL(bmp, pProgress, (ref float h, ref float s, ref float l) =>
            {
                h = ((h + phue) % 360 + 360) % 360;
                s = Math.Min(100, Math.Max(0, s * (255 + psat) / 255));
                l = ShiftLightness(l, plum * 100f / 255);
            });
        }

        /// <summary>Turns the hue by phue degrees and adds psat and plum (on 0..255) to saturation and lightness.</summary>
        public int ApplayHSLabs(Bitmap bmp, int phue, int psat, int plum, FuncProgress pProgress)
        {
            if (phue == 0 && psat == 0 && plum == 0) return 1;
            return MapHSL(bmp, pProgress, (ref float h, ref float s, ref float l) =>
            {
                h = ((h + phue) % 360 + 360) % 360;
                s = Math.Min(100, Math.Max(0, s + psat * 100f / 255));
                l = Math.Min(100, Math.Max(0, l + plum * 100f / 255));
            });
        }

        /// <summary>Moves lightness (percent) percent of the way to white, or for a negative percent to black.</summary>
        private static float ShiftLightness(float l, float percent)
        {
            float n = percent >= 0 ? l + (100 - l) * percent / 100 : l * (100 + percent) / 100;
            return Math.Min(100, Math.Max(0, n));
        }

        private delegate void HslChange(ref float h, ref float s, ref float l);

        private unsafe int MapHSL(Bitmap bmp, FuncProgress pProgress, HslChange change)
        {
            Pixels p = new Pixels(bmp);
            float h, s, l;
            int r, g, b;
            for (int y = 0; y < p.H; y++)
            {
                for (int x = 0; x < p.W; x++)
                {
                    int i = p.At(x, y);
                    GetHSL(p.Data[i + 2], p.Data[i + 1], p.Data[i], &h, &s, &l);
                    change(ref h, ref s, ref l);
                    GetRGBfromHSL(h, s, l, &r, &g, &b);
                    p.Data[i] = (byte)b;
                    p.Data[i + 1] = (byte)g;
                    p.Data[i + 2] = (byte)r;
                }
                Report(pProgress, y, p.H);
            }
            p.Release();
            return 1;
        }

        /// <summary>HSL of a pixel in degrees and percent.</summary>
        private unsafe void PixelHSL(int r, int g, int b, out float h, out float s, out float l)
        {
            float hh, ss, ll;
            GetHSL(r, g, b, &hh, &ss, &ll);
            h = hh; s = ss; l = ll;
        }

        private static float HueDistance(float a, float b)
        {
            float d = Math.Abs(a - b) % 360;
            return d > 180 ? 360 - d : d;
        }

        /// <summary>
        /// Replaces a colour: pixels whose hue lies within tol degrees of srcHue change fully, up
        /// to edge degrees further partly; greys have no hue and stay. With a source colour r,g,b
        /// (not -999, the "Hue + RGB" match) the largest channel difference to it counts as well,
        /// 255 levels weighing as 180 degrees. The hue turns by phue degrees; with mode 0
        /// (percentage) saturation scales by (100 + psat)% and lightness moves plum percent of
        /// the way to white or black, with mode 1 (absolute) psat (on 0..255) and plum (percent)
        /// are added.
        /// </summary>
        public unsafe int ColorAnuReplace(Bitmap bmp, int phue, int psat, int plum, int srcHue, int tol, int edge, int r, int b, int g, double mode)
        {
            bool useColor = r != -999;
            int count = 0;
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                float h, s, l;
                PixelHSL(p.Data[i + 2], p.Data[i + 1], p.Data[i], out h, out s, out l);
                if (s == 0) return;
                float d = HueDistance(h, srcHue);
                if (useColor)
                    d = Math.Max(d, Math.Max(Math.Abs(p.Data[i + 2] - r), Math.Max(Math.Abs(p.Data[i + 1] - g), Math.Abs(p.Data[i] - b))) * 180f / 255);
                float w = d <= tol ? 1 : (edge > 0 && d < tol + edge ? (tol + edge - d) / edge : 0);
                if (w <= 0) return;
                h = ((h + phue) % 360 + 360) % 360;
                s = Math.Min(100, Math.Max(0, mode == 1 ? s + psat * 100f / 255 : s * (100 + psat) / 100));
                l = mode == 1 ? Math.Min(100, Math.Max(0, l + plum)) : ShiftLightness(l, plum);
                int nr, ng, nb;
                GetRGBfromHSL(h, s, l, &nr, &ng, &nb);
                p.Data[i] = (byte)(p.Data[i] + (nb - p.Data[i]) * w);
                p.Data[i + 1] = (byte)(p.Data[i + 1] + (ng - p.Data[i + 1]) * w);
                p.Data[i + 2] = (byte)(p.Data[i + 2] + (nr - p.Data[i + 2]) * w);
                count++;
            });
            return count;
        }

        /// <summary>
        /// Marks red-eye pixels in the mask: hue within hueTH degrees of red, saturation at least
        /// satTH percent and lightness at most lumTH percent (so skin highlights stay out). The
        /// mark's strength is the reduction (0..99) on 0..255; the mask keeps the higher value.
        /// </summary>
        public int ApplayRedEyeFilterPPP2_Mak(Bitmap bmp, Bitmap bmpMsk, int hueTH, int satTH, int lumTH, int reduction)
        {
            int mark = Clamp(reduction * 255 / 99), count = 0;
            using (LockSet ls = new LockSet())
            {
                Pixels p = ls.Get(bmp), m = ls.Get(bmpMsk);
                for (int y = 0; y < p.H; y++)
                    for (int x = 0; x < p.W; x++)
                    {
                        if (!m.Inside(x, y)) continue;
                        int i = p.At(x, y);
                        float h, s, l;
                        PixelHSL(p.Data[i + 2], p.Data[i + 1], p.Data[i], out h, out s, out l);
                        if (s == 0 || HueDistance(h, 0) > hueTH || s < satTH || l > lumTH) continue;
                        int mi = m.At(x, y);
                        for (int c = 0; c < 3; c++) m.Data[mi + c] = (byte)Math.Max(m.Data[mi + c], mark);
                        count++;
                    }
            }
            return count;
        }

        /// <summary>
        /// Curve on one channel: the value read from inChannel goes through the 256-entry table
        /// and is written to outChannel. Channels are the editor's curve channels: 0 brightness,
        /// 10 red, 11 green, 12 blue, 20 alpha (the mask), 30 hue, 31 saturation, 32 lightness
        /// (those three on 0..255). Brightness to brightness maps red, green and blue each.
        /// </summary>
        public unsafe int ApplayCurvesLut(Bitmap bmp, Bitmap bmpMsk, IntPtr lut, int inChannel, int outChannel)
        {
            byte[] t = new byte[256];
            Marshal.Copy(lut, t, 0, 256);
            using (LockSet ls = new LockSet())
            {
                Pixels p = ls.Get(bmp), m = ls.Get(bmpMsk);
                for (int y = 0; y < p.H; y++)
                    for (int x = 0; x < p.W; x++)
                    {
                        int i = p.At(x, y), mi = m != null && m.Inside(x, y) ? m.At(x, y) : -1;
                        float h, s, l;
                        GetHSL255(p.Data[i + 2], p.Data[i + 1], p.Data[i], &h, &s, &l);
                        int bright = Brightness(p.Data[i], p.Data[i + 1], p.Data[i + 2]), v;
                        switch (inChannel)
                        {
                            case 0: v = bright; break;
                            case 10: v = p.Data[i + 2]; break;
                            case 11: v = p.Data[i + 1]; break;
                            case 12: v = p.Data[i]; break;
                            case 20: if (mi < 0) continue; v = m.Data[mi]; break;
                            case 30: v = Clamp((double)h); break;
                            case 31: v = Clamp((double)s); break;
                            case 32: v = Clamp((double)l); break;
                            default: continue;
                        }
                        int o = t[v];
                        switch (outChannel)
                        {
                            case 0:
                                for (int c = 0; c < 3; c++)
                                    p.Data[i + c] = inChannel == 0 ? t[p.Data[i + c]] : (byte)Clamp(p.Data[i + c] + o - bright);
                                break;
                            case 10: p.Data[i + 2] = (byte)o; break;
                            case 11: p.Data[i + 1] = (byte)o; break;
                            case 12: p.Data[i] = (byte)o; break;
                            case 20: if (mi >= 0) m.Data[mi] = m.Data[mi + 1] = m.Data[mi + 2] = (byte)o; break;
                            case 30: case 31: case 32:
                                if (outChannel == 30) h = o; else if (outChannel == 31) s = o; else l = o;
                                int r, g, b;
                                GetRGBfromHSL255(h, s, l, &r, &g, &b);
                                p.Data[i] = (byte)b; p.Data[i + 1] = (byte)g; p.Data[i + 2] = (byte)r;
                                break;
                        }
                    }
            }
            return 1;
        }

        /// <summary>
        /// White point for the auto white balance: the mean colour of the brightest pixels (the
        /// top 1%, at least one). It is stored in pointRef and returned as packed ARGB; no
        /// channel is below 1.
        /// </summary>
        public int GetAutoWhiteBalancePointRef(Bitmap bmp, ref Color pointRef)
        {
            int[] count = new int[256];
            ForEachPixel(bmp, (p, x, y, i) => count[Brightness(p.Data[i], p.Data[i + 1], p.Data[i + 2])]++);
            int level = 255, seen = 0, wanted = Math.Max(1, bmp.Width * bmp.Height / 100);
            while (level > 0 && seen + count[level] < wanted) seen += count[level--];
            long r = 0, g = 0, b = 0, n = 0;
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                if (Brightness(p.Data[i], p.Data[i + 1], p.Data[i + 2]) < level) return;
                b += p.Data[i]; g += p.Data[i + 1]; r += p.Data[i + 2]; n++;
            });
            n = Math.Max(1, n);
            pointRef = Color.FromArgb(255, (int)Math.Max(1, r / n), (int)Math.Max(1, g / n), (int)Math.Max(1, b / n));
            return pointRef.ToArgb();
        }

        public int NegativeBitmap(Bitmap bmp, int channel = 0)
        {
            MapChannels(bmp, channel, v => 255 - v);
            return 1;
        }

        /// <summary>Negative through GetPixel and SetPixel, for any pixel format; alpha is kept.</summary>
        public int NegativeBitmapSlow(Bitmap bmp)
        {
            for (int y = 0; y < bmp.Height; y++)
                for (int x = 0; x < bmp.Width; x++)
                {
                    Color c = bmp.GetPixel(x, y);
                    bmp.SetPixel(x, y, Color.FromArgb(c.A, 255 - c.R, 255 - c.G, 255 - c.B));
                }
            return 1;
        }

        /// <summary>Inverts only the active part of a mask: values above th become 255 + th - v.</summary>
        public int NegativeActiveMaskArea(Bitmap bmp, int channel, int th)
        {
            MapChannels(bmp, channel, v => v > th ? 255 + th - v : v);
            return 1;
        }

        /// <summary>Sets every byte, alpha included, to 0.</summary>
        public int ClearBitmap(Bitmap bmp)
        {
            Pixels p = new Pixels(bmp);
            Array.Clear(p.Data, 0, p.Data.Length);
            p.Release();
            return 1;
        }

        public int GrayScale(Bitmap bmp)
        {
            ForEachPixel(bmp, (p, x, y, i) => p.Data[i] = p.Data[i + 1] = p.Data[i + 2] = (byte)Brightness(p.Data[i], p.Data[i + 1], p.Data[i + 2]));
            return 1;
        }

        public int GrayScaleInverted(Bitmap bmp)
        {
            ForEachPixel(bmp, (p, x, y, i) => p.Data[i] = p.Data[i + 1] = p.Data[i + 2] = (byte)(255 - Brightness(p.Data[i], p.Data[i + 1], p.Data[i + 2])));
            return 1;
        }

        public int RGBtoBGR(Bitmap bmp)
        {
            ForEachPixel(bmp, (p, x, y, i) => { byte t = p.Data[i]; p.Data[i] = p.Data[i + 2]; p.Data[i + 2] = t; });
            return 1;
        }

        public int CopyBlueCHtoGreenAndRedCH(Bitmap bmp)
        {
            ForEachPixel(bmp, (p, x, y, i) => p.Data[i + 1] = p.Data[i + 2] = p.Data[i]);
            return 1;
        }

        public int ApplyBrightness(Bitmap bmp, int value)
        {
            MapChannels(bmp, -1, v => v + value);
            return 1;
        }

        /// <summary>Contrast around mid grey: value percent more (or, negative, less).</summary>
        public int ApplyEffectIntensity(Bitmap bmp, int value)
        {
            MapChannels(bmp, -1, v => 128 + (v - 128) * (100 + value) / 100);
            return 1;
        }

        #endregion

        #region Masks

        /// <summary>Mask opacity: every value is scaled by opacity/255.</summary>
        public int ApplyTmpAnuRlOpacity(Bitmap bmp, int opacity)
        {
            MapChannels(bmp, -1, v => v * opacity / 255);
            return 1;
        }

        /// <summary>Absolute mask opacity: value is taken off every level (negative adds).</summary>
        public int ApplyTmpAnuRlOpacityABS(Bitmap bmp, int value)
        {
            MapChannels(bmp, -1, v => v - value);
            return 1;
        }

        /// <summary>Dynamic brush opacity: the mask keeps (255 - value)/255 of its strength.</summary>
        public int ApplyDynamicOpacity(Bitmap bmp, int value)
        {
            MapChannels(bmp, -1, v => v * (255 - value) / 255);
            return 1;
        }

        /// <summary>
        /// Brush density: each pixel of the mask is cleared with the chance density/255, so a
        /// lower density paints sparser. Returns the number of cleared pixels.
        /// </summary>
        public int ApplyBrushDensity(Bitmap bmp, int density)
        {
            Random rnd = new Random();
            int count = 0;
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                if (rnd.Next(255) >= density) return;
                p.Data[i] = p.Data[i + 1] = p.Data[i + 2] = 0;
                count++;
            });
            return count;
        }

        public int ApplayMaskChannelCustomTH(Bitmap bmp, int channel, int th)
        {
            MapChannels(bmp, channel, v => v >= th ? 255 : 0);
            return 1;
        }

        /// <summary>Thresholds a channel at the middle of its lowest and highest value (for all channels, of blue).</summary>
        public int ApplayMaskChannelAutoTH(Bitmap bmp, int channel)
        {
            int c, c1, lo = 255, hi = 0;
            Channels(channel, out c, out c1);
            ForEachPixel(bmp, (p, x, y, i) => { lo = Math.Min(lo, p.Data[i + c]); hi = Math.Max(hi, p.Data[i + c]); });
            if (lo >= hi) return 0;
            return ApplayMaskChannelCustomTH(bmp, channel, (lo + hi + 1) / 2);
        }

        /// <summary>Cuts the low end of a channel: values below th become 0.</summary>
        public int ApplayChannelCutDownTH(Bitmap bmp, int channel = 0, int th = 0)
        {
            MapChannels(bmp, channel, v => v < th ? 0 : v);
            return 1;
        }

        /// <summary>Smooths the blue channel with a 3 by 3 average, so mask edges are antialiased.</summary>
        public int ApllyAntialiasToBlueChannelAll(Bitmap bmp)
        {
            Pixels p = new Pixels(bmp);
            byte[] src = (byte[])p.Data.Clone();
            for (int y = 0; y < p.H; y++)
                for (int x = 0; x < p.W; x++)
                {
                    int sum = 0, n = 0;
                    for (int j = -1; j <= 1; j++)
                        for (int i = -1; i <= 1; i++)
                            if (p.Inside(x + i, y + j)) { sum += src[p.At(x + i, y + j)]; n++; }
                    p.Data[p.At(x, y)] = (byte)((sum + n / 2) / n);
                }
            p.Release();
            return 1;
        }

        /// <summary>Bounding box of the pixels whose blue channel is not 0; empty when there is none.</summary>
        public Rectangle SelectionRectBoundDetect(Bitmap bmp)
        {
            int x0 = int.MaxValue, y0 = int.MaxValue, x1 = -1, y1 = -1;
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                if (p.Data[i] == 0) return;
                x0 = Math.Min(x0, x); y0 = Math.Min(y0, y); x1 = Math.Max(x1, x); y1 = Math.Max(y1, y);
            });
            return x1 < 0 ? Rectangle.Empty : new Rectangle(x0, y0, x1 - x0 + 1, y1 - y0 + 1);
        }

        /// <summary>Number of pixels of the rectangle whose blue channel is not 0.</summary>
        public int IsAreaActive(Bitmap bmp, int x, int y, int wid, int hgt)
        {
            int count = 0;
            Pixels p = new Pixels(bmp);
            for (int j = Math.Max(0, y); j < Math.Min(p.H, y + hgt); j++)
                for (int i = Math.Max(0, x); i < Math.Min(p.W, x + wid); i++)
                    if (p.Data[p.At(i, j)] != 0) count++;
            p.Release();
            return count;
        }

        /// <summary>
        /// Draws the marching-ants outline of a selection mask onto the image: mask pixels of 128
        /// and above that touch an unselected pixel get colour c1 or c2 in dashes of 4 that move
        /// with cycle. A side of the image counts as unselected only where its flag is 1 (the
        /// view reaches that border). The flags arrive as right, left, top, bottom border.
        /// </summary>
        public int SelectionDetect(Bitmap bmpMsk, Bitmap bmpImg, Color c1, Color c2, int cycle, int lineRight, int lineLeft, int lineTop, int lineBottom)
        {
            int count = 0;
            using (LockSet ls = new LockSet())
            {
                Pixels m = ls.Get(bmpMsk), p = ls.Get(bmpImg);
                int w = Math.Min(m.W, p.W), h = Math.Min(m.H, p.H);
                Func<int, int, bool> selected = (x, y) =>
                {
                    if (x < 0) return lineLeft != 1;
                    if (y < 0) return lineTop != 1;
                    if (x >= w) return lineRight != 1;
                    if (y >= h) return lineBottom != 1;
                    return m.Data[m.At(x, y)] >= 128;
                };
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                    {
                        if (!selected(x, y) || (selected(x - 1, y) && selected(x + 1, y) && selected(x, y - 1) && selected(x, y + 1))) continue;
                        Color c = ((x + y + cycle) / 4) % 2 == 0 ? c1 : c2;
                        int i = p.At(x, y);
                        p.Data[i] = c.B; p.Data[i + 1] = c.G; p.Data[i + 2] = c.R;
                        count++;
                    }
            }
            return count;
        }

        #endregion

        #region Magic wand

        /// <summary>
        /// Magic wand from (x, y) over neighbouring pixels: selected pixels become white in
        /// bmpSel (nothing is cleared). A test takes part when its tolerance is above 0:
        /// brightness within tolLevel of level, red, green and blue within their tolerances of
        /// r, g, b, hue (0..255 scale) within tolHue of hue. With no test, the colour must equal
        /// r, g, b. When a mask is given (read from mx,my on) and a tolerance is above 0, its blue
        /// value, the pixel's alpha, must lie within the largest tolerance of the alpha at the
        /// start (so the exact fill around a framed selection is not stopped where the picture
        /// ends).
        /// </summary>
        public int MagicWandSelectBrightnessLMask(Bitmap bmpSel, Bitmap bmpPic, Bitmap bmpMsk, int x, int y, int level = 0, int tolLevel = 0, int r = 0, int g = 0, int b = 0, int tolR = 0, int tolG = 0, int tolB = 0, int hue = -999, int tolHue = 0, int mx = 0, int my = 0)
        {
            return MagicWandScan(bmpSel, bmpPic, bmpMsk, x, y, mx, my, true, WandTest(level, tolLevel, r, g, b, tolR, tolG, tolB, hue, tolHue), Math.Max(Math.Max(tolLevel, tolHue), Math.Max(tolR, Math.Max(tolG, tolB))));
        }

        /// <summary>As MagicWandSelectBrightnessLMask, over all pixels of the picture, joined or not.</summary>
        public int MagicWandSelectBrightnessLMaskAll(Bitmap bmpSel, Bitmap bmpPic, Bitmap bmpMsk, int x, int y, int level = 0, int tolLevel = 0, int r = 0, int g = 0, int b = 0, int tolR = 0, int tolG = 0, int tolB = 0, int hue = -999, int tolHue = 0, int mx = 0, int my = 0)
        {
            return MagicWandScan(bmpSel, bmpPic, bmpMsk, x, y, mx, my, false, WandTest(level, tolLevel, r, g, b, tolR, tolG, tolB, hue, tolHue), Math.Max(Math.Max(tolLevel, tolHue), Math.Max(tolR, Math.Max(tolG, tolB))));
        }

        /// <summary>
        /// Super wand: each joined pixel must lie within tol (every channel) of r, g, b, the
        /// colour the caller took at the start, so a blurred edge does not lead it out of the area.
        /// </summary>
        public int MagicWandSelectBrightnessLMask_RelativeTol_RGB(Bitmap bmpSel, Bitmap bmpPic, Bitmap bmpMsk, int x, int y, int tol, int r, int g, int b, int mx = 0, int my = 0)
        {
            return MagicWandScan(bmpSel, bmpPic, bmpMsk, x, y, mx, my, true, (d, from, to) =>
                Math.Abs(d[to] - b) <= tol && Math.Abs(d[to + 1] - g) <= tol && Math.Abs(d[to + 2] - r) <= tol, tol);
        }

        private delegate bool WandPixelTest(byte[] data, int from, int to);

        private static int HueOf(int r, int g, int b)
        {
            int max = Math.Max(r, Math.Max(g, b)), min = Math.Min(r, Math.Min(g, b)), ds = max - min;
            if (ds == 0) return -1;
            double t = max == r ? (double)(g - b) / ds : (max == g ? 2 + (double)(b - r) / ds : 4 + (double)(r - g) / ds);
            double h = t * 60;
            if (h < 0) h += 360;
            return (int)(h / 360 * 255);
        }

        private WandPixelTest WandTest(int level, int tolLevel, int r, int g, int b, int tolR, int tolG, int tolB, int hue, int tolHue)
        {
            bool byLevel = tolLevel > 0, byRgb = tolR > 0 || tolG > 0 || tolB > 0, byHue = tolHue > 0;
            return (d, from, to) =>
            {
                int pb = d[to], pg = d[to + 1], pr = d[to + 2];
                if (!byLevel && !byRgb && !byHue) return pb == b && pg == g && pr == r;
                if (byLevel && Math.Abs(Brightness(pb, pg, pr) - level) > tolLevel) return false;
                if (byRgb && (Math.Abs(pr - r) > tolR || Math.Abs(pg - g) > tolG || Math.Abs(pb - b) > tolB)) return false;
                if (byHue)
                {
                    int ph = HueOf(pr, pg, pb);
                    if (hue < 0 || ph < 0) return hue < 0 && ph < 0;
                    int dh = Math.Abs(ph - hue);
                    if (Math.Min(dh, 255 - dh) > tolHue) return false;
                }
                return true;
            };
        }

        private int MagicWandScan(Bitmap bmpSel, Bitmap bmpPic, Bitmap bmpMsk, int x, int y, int mx, int my, bool joined, WandPixelTest test, int tolAlpha)
        {
            int count = 0;
            using (LockSet ls = new LockSet())
            {
                Pixels s = ls.Get(bmpSel), p = ls.Get(bmpPic), m = ls.Get(bmpMsk);
                int a0 = tolAlpha > 0 && m != null && m.Inside(x + mx, y + my) ? m.Data[m.At(x + mx, y + my)] : -1;
                Func<int, int, int, bool> accept = (px, py, from) =>
                {
                    if (!test(p.Data, from, p.At(px, py))) return false;
                    if (a0 < 0 || !m.Inside(px + mx, py + my)) return true;
                    return Math.Abs(m.Data[m.At(px + mx, py + my)] - a0) <= tolAlpha;
                };
                Action<int, int> mark = (px, py) =>
                {
                    if (!s.Inside(px, py)) return;
                    int i = s.At(px, py);
                    s.Data[i] = s.Data[i + 1] = s.Data[i + 2] = 255;
                    count++;
                };
                if (!joined)
                {
                    for (int j = 0; j < p.H; j++)
                        for (int i = 0; i < p.W; i++)
                            if (accept(i, j, -1)) mark(i, j);
                    return count;
                }
                if (!p.Inside(x, y) || !accept(x, y, -1)) return 0;
                bool[] seen = new bool[p.W * p.H];
                Stack<int> todo = new Stack<int>();
                seen[y * p.W + x] = true;
                todo.Push(y * p.W + x);
                int[] ox = { 1, -1, 0, 0 }, oy = { 0, 0, 1, -1 };
                while (todo.Count > 0)
                {
                    int k = todo.Pop(), cx = k % p.W, cy = k / p.W;
                    mark(cx, cy);
                    for (int n = 0; n < 4; n++)
                    {
                        int nx = cx + ox[n], ny = cy + oy[n];
                        if (!p.Inside(nx, ny) || seen[ny * p.W + nx]) continue;
                        if (!accept(nx, ny, p.At(cx, cy))) continue;
                        seen[ny * p.W + nx] = true;
                        todo.Push(ny * p.W + nx);
                    }
                }
            }
            return count;
        }

        /// <summary>
        /// Snaps a point to the strongest edge near it: within a win by win window around
        /// (*px, *py) the pixel with the largest brightness gradient is found; if that gradient
        /// reaches minTH, its position is written back. Returns 1 when the point moved.
        /// </summary>
        public int MagicDetect(Bitmap bmp, IntPtr px, IntPtr py, int win, int minTH)
        {
            int x = Marshal.ReadInt32(px), y = Marshal.ReadInt32(py), best = -1, bx = x, by = y;
            Pixels p = new Pixels(bmp);
            Func<int, int, int> lum = (i, j) =>
            {
                i = Math.Max(0, Math.Min(p.W - 1, i)); j = Math.Max(0, Math.Min(p.H - 1, j));
                int k = p.At(i, j);
                return Brightness(p.Data[k], p.Data[k + 1], p.Data[k + 2]);
            };
            for (int j = y - win / 2; j <= y + win / 2; j++)
                for (int i = x - win / 2; i <= x + win / 2; i++)
                {
                    if (!p.Inside(i, j)) continue;
                    int grad = Math.Abs(lum(i + 1, j) - lum(i - 1, j)) + Math.Abs(lum(i, j + 1) - lum(i, j - 1));
                    if (grad > best) { best = grad; bx = i; by = j; }
                }
            p.Release();
            if (best < minTH || (bx == x && by == y)) return 0;
            Marshal.WriteInt32(px, bx);
            Marshal.WriteInt32(py, by);
            return 1;
        }

        #endregion

        #region Filters

        private enum WindowKind { Min, Max, Mean }

        /// <summary>
        /// Lowest, highest or mean value of each chosen channel over a fw by fh window, in two
        /// passes (rows, then columns) from s into a new array in s's layout. Only the rectangle
        /// x,y,w,h is filtered; the window is clipped at the rectangle's sides.
        /// </summary>
        private static byte[] Window(Pixels s, int fw, int fh, WindowKind kind, int x, int y, int w, int h, int c0, int c1)
        {
            byte[] tmp = (byte[])s.Data.Clone(), res = (byte[])s.Data.Clone();
            int x0 = Math.Max(0, x), y0 = Math.Max(0, y), x1 = Math.Min(s.W, x + w), y1 = Math.Min(s.H, y + h);
            for (int pass = 0; pass < 2; pass++)
            {
                // Pass 0 walks the rows, pass 1 the columns; the mean keeps a running sum.
                byte[] from = pass == 0 ? s.Data : tmp, to = pass == 0 ? tmp : res;
                int r = pass == 0 ? fw / 2 : fh / 2, lo = pass == 0 ? x0 : y0, hi = pass == 0 ? x1 : y1;
                for (int line = pass == 0 ? y0 : x0; line < (pass == 0 ? y1 : x1); line++)
                    for (int c = c0; c <= c1; c++)
                    {
                        int ln = line, ch = c, pa = pass;
                        Func<int, int> at = pos => (pa == 0 ? s.At(pos, ln) : s.At(ln, pos)) + ch;
                        int sum = 0, n = 0;
                        for (int k = lo; k < Math.Min(hi, lo + r); k++) { sum += from[at(k)]; n++; }
                        for (int pos = lo; pos < hi; pos++)
                        {
                            if (pos + r < hi) { sum += from[at(pos + r)]; n++; }
                            if (pos - r - 1 >= lo) { sum -= from[at(pos - r - 1)]; n--; }
                            int v = kind == WindowKind.Max ? 0 : 255;
                            if (kind == WindowKind.Mean) v = (sum + n / 2) / n;
                            else
                                for (int k = Math.Max(lo, pos - r); k <= Math.Min(hi - 1, pos + r); k++)
                                    v = kind == WindowKind.Max ? Math.Max(v, from[at(k)]) : Math.Min(v, from[at(k)]);
                            to[at(pos)] = (byte)v;
                        }
                    }
            }
            return res;
        }

        /// <summary>Copies the colour channels of a filter result (in s's layout) into des.</summary>
        private static void Store(Pixels s, byte[] res, Pixels d)
        {
            for (int y = 0; y < Math.Min(s.H, d.H); y++)
                for (int x = 0; x < Math.Min(s.W, d.W); x++)
                {
                    int si = s.At(x, y), di = d.At(x, y);
                    for (int c = 0; c < 3; c++) d.Data[di + c] = res[si + c];
                }
        }

        private static int ExtremeFilter(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh, bool max)
        {
            using (LockSet ls = new LockSet())
            {
                Pixels s = ls.Get(bmpSrc), d = ls.Get(bmpDes);
                Store(s, Window(s, fw, fh, max ? WindowKind.Max : WindowKind.Min, 0, 0, s.W, s.H, 0, 2), d);
            }
            return 1;
        }

        public int AppalyMaximunFilter(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh)
        {
            return ExtremeFilter(bmpSrc, bmpDes, fw, fh, true);
        }

        public int AppalyMinimunFilter(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh)
        {
            return ExtremeFilter(bmpSrc, bmpDes, fw, fh, false);
        }

        public int AppalyMedianFilter(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh)
        {
            return Median(bmpSrc, bmpDes, fw, fh, false, 0, 0);
        }

        /// <summary>
        /// Median that only replaces outliers: a value more than minTH below the median, or more
        /// than highTH above it.
        /// </summary>
        public int AppalyMedianFilterWithTH(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh, int minTH, int highTH)
        {
            return Median(bmpSrc, bmpDes, fw, fh, true, minTH, highTH);
        }

        private static int Median(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh, bool useTH, int minTH, int highTH)
        {
            using (LockSet ls = new LockSet())
            {
                Pixels s = ls.Get(bmpSrc), d = ls.Get(bmpDes);
                byte[] res = (byte[])s.Data.Clone();
                int rx = fw / 2, ry = fh / 2;
                List<int> win = new List<int>();
                for (int y = 0; y < s.H; y++)
                    for (int x = 0; x < s.W; x++)
                        for (int c = 0; c < 3; c++)
                        {
                            win.Clear();
                            for (int j = Math.Max(0, y - ry); j <= Math.Min(s.H - 1, y + ry); j++)
                                for (int i = Math.Max(0, x - rx); i <= Math.Min(s.W - 1, x + rx); i++)
                                    win.Add(s.Data[s.At(i, j) + c]);
                            win.Sort();
                            int med = win[win.Count / 2], v = s.Data[s.At(x, y) + c];
                            if (!useTH || med - v > minTH || v - med > highTH) res[s.At(x, y) + c] = (byte)med;
                        }
                Store(s, res, d);
            }
            return 1;
        }

        /// <summary>
        /// Convolution with the fw by fh float kernel at pMatrix (row by row): each channel of
        /// des is the weighted sum of src divided by k, plus bias. Sides repeat the edge pixels.
        /// </summary>
        public int AppalyFilter(Bitmap bmpSrc, Bitmap bmpDes, int fw, int fh, IntPtr pMatrix, float k = 1, float bias = 0)
        {
            float[] kernel = new float[fw * fh];
            Marshal.Copy(pMatrix, kernel, 0, kernel.Length);
            if (k == 0) k = 1;
            using (LockSet ls = new LockSet())
            {
                Pixels s = ls.Get(bmpSrc), d = ls.Get(bmpDes);
                byte[] res = (byte[])s.Data.Clone();
                for (int y = 0; y < s.H; y++)
                    for (int x = 0; x < s.W; x++)
                        for (int c = 0; c < 3; c++)
                        {
                            float sum = 0;
                            for (int j = 0; j < fh; j++)
                                for (int i = 0; i < fw; i++)
                                {
                                    int xi = Math.Max(0, Math.Min(s.W - 1, x + i - fw / 2)), yj = Math.Max(0, Math.Min(s.H - 1, y + j - fh / 2));
                                    sum += kernel[j * fw + i] * s.Data[s.At(xi, yj) + c];
                                }
                            res[s.At(x, y) + c] = (byte)Clamp(sum / k + bias);
                        }
                Store(s, res, d);
            }
            return 1;
        }

        public int FastRegularBlurImage(Bitmap bmp, int x, int y, int wid, int hgt, int size, int channel = 0)
        {
            Pixels p = new Pixels(bmp);
            int c0, c1;
            Channels(channel, out c0, out c1);
            byte[] res = Window(p, size, size, WindowKind.Mean, x, y, wid, hgt, c0, c1);
            Array.Copy(res, p.Data, res.Length);
            p.Release();
            return 1;
        }

        /// <summary>Unsharp mask: each value moves away from its size by size average by level/10 of the difference.</summary>
        public int FastSharpImage(Bitmap bmp, int x, int y, int wid, int hgt, int size, int level)
        {
            Pixels p = new Pixels(bmp);
            byte[] blur = Window(p, size, size, WindowKind.Mean, x, y, wid, hgt, 0, 2);
            for (int j = Math.Max(0, y); j < Math.Min(p.H, y + hgt); j++)
                for (int i = Math.Max(0, x); i < Math.Min(p.W, x + wid); i++)
                    for (int c = 0; c < 3; c++)
                    {
                        int k = p.At(i, j) + c;
                        p.Data[k] = (byte)Clamp(p.Data[k] + (p.Data[k] - blur[k]) * level / 10);
                    }
            p.Release();
            return 1;
        }

        /// <summary>
        /// Contour of width size: with inline 1 the inner one (value minus the window minimum),
        /// with 0 the outer one (window maximum minus value).
        /// </summary>
        public int FastEdgeDetectImage(Bitmap bmp, int x, int y, int wid, int hgt, int size, int inline, int channel = 0)
        {
            return Edges(bmp, x, y, wid, hgt, size, size, inline, channel);
        }

        /// <summary>As FastEdgeDetectImage, with a window along the columns only, so it finds horizontal edges.</summary>
        public int FastEdgeDetectImage_Horizontal(Bitmap bmp, int x, int y, int wid, int hgt, int size, int inline)
        {
            return Edges(bmp, x, y, wid, hgt, 1, size, inline, 0);
        }

        private static int Edges(Bitmap bmp, int x, int y, int wid, int hgt, int fw, int fh, int inline, int channel)
        {
            int c0, c1;
            Channels(channel, out c0, out c1);
            Pixels p = new Pixels(bmp);
            byte[] ext = Window(p, fw, fh, inline == 0 ? WindowKind.Max : WindowKind.Min, x, y, wid, hgt, c0, c1);
            for (int j = Math.Max(0, y); j < Math.Min(p.H, y + hgt); j++)
                for (int i = Math.Max(0, x); i < Math.Min(p.W, x + wid); i++)
                    for (int c = c0; c <= c1; c++)
                    {
                        int k = p.At(i, j) + c;
                        p.Data[k] = (byte)Math.Abs(p.Data[k] - ext[k]);
                    }
            p.Release();
            return 1;
        }

        #endregion

        #region Noise

        /// <summary>amount percent of the pixels turn black or white at random.</summary>
        public int GenerateBinaryNoise(Bitmap bmp, int amount)
        {
            Random rnd = new Random();
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                if (rnd.Next(100) >= amount) return;
                p.Data[i] = p.Data[i + 1] = p.Data[i + 2] = (byte)(rnd.Next(2) * 255);
            });
            return 1;
        }

        /// <summary>Each channel moves by a random amount from -amount to amount.</summary>
        public int GenerateUniformNoise(Bitmap bmp, int amount)
        {
            Random rnd = new Random();
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                for (int c = 0; c < 3; c++) p.Data[i + c] = (byte)Clamp(p.Data[i + c] + rnd.Next(-amount, amount + 1));
            });
            return 1;
        }

        /// <summary>
        /// Grey noise for effect masks: each pixel loses the same random amount on every channel,
        /// up to amount/5000 of the full range (the editor passes its 0..100 level times 50).
        /// </summary>
        public int GenerateEffectsMaskNoise(Bitmap bmp, int amount)
        {
            Random rnd = new Random();
            int most = Clamp(amount * 255 / 5000);
            ForEachPixel(bmp, (p, x, y, i) =>
            {
                int n = rnd.Next(most + 1);
                for (int c = 0; c < 3; c++) p.Data[i + c] = (byte)Clamp(p.Data[i + c] - n);
            });
            return 1;
        }

        #endregion

        #region Transform matrices

        // A transform matrix is two float tables of desW by desH (x major: cell x,y at
        // x * desH + y) that hold, for each destination pixel, the source x and y to read.

        private delegate void PointMap(ref float u, ref float v);

        /// <summary>
        /// Fills the tables through f. A fresh transform starts from each destination pixel
        /// scaled to the source size; an added one (compose) starts from the values already there.
        /// </summary>
        private static int MatrixApply(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, bool compose, PointMap f)
        {
            int n = desW * desH;
            float[] tx = new float[n], ty = new float[n];
            if (compose)
            {
                Marshal.Copy(pX, tx, 0, n);
                Marshal.Copy(pY, ty, 0, n);
            }
            for (int x = 0; x < desW; x++)
                for (int y = 0; y < desH; y++)
                {
                    int k = x * desH + y;
                    float u = compose ? tx[k] : x * (float)srcW / desW, v = compose ? ty[k] : y * (float)srcH / desH;
                    f(ref u, ref v);
                    tx[k] = u;
                    ty[k] = v;
                }
            Marshal.Copy(tx, 0, pX, n);
            Marshal.Copy(ty, 0, pY, n);
            return 1;
        }

        public int Matrix_FillDefualtTransform(IntPtr pX, IntPtr pY, int desW, int desH)
        {
            return MatrixApply(pX, pY, desW, desH, desW, desH, false, (ref float u, ref float v) => { });
        }

        /// <summary>
        /// Perspective on top of the table: px percent narrows the top (positive) or the bottom
        /// (negative) row, py percent the left or the right column.
        /// </summary>
        public int Matrix_AddPerspectiveTransform(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, float px, float py)
        {
            float cx = (srcW - 1) / 2f, cy = (srcH - 1) / 2f;
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, true, (ref float u, ref float v) =>
            {
                float ty = srcH > 1 ? v / (srcH - 1) - 0.5f : 0, tx = srcW > 1 ? u / (srcW - 1) - 0.5f : 0;
                float nu = cx + (u - cx) / Math.Max(0.01f, 1 - px / 100 * 2 * ty);
                float nv = cy + (v - cy) / Math.Max(0.01f, 1 - py / 100 * 2 * tx);
                u = nu;
                v = nv;
            });
        }

        /// <summary>Turns u,v by deg degrees around (cx, cy).</summary>
        private static void Rotate(ref float u, ref float v, float cx, float cy, double deg)
        {
            double a = deg * Math.PI / 180, du = u - cx, dv = v - cy;
            u = (float)(cx + du * Math.Cos(a) - dv * Math.Sin(a));
            v = (float)(cy + du * Math.Sin(a) + dv * Math.Cos(a));
        }

        /// <summary>
        /// Swirl around the centre moved by offX, offY: the turn is angle degrees at the centre
        /// and fades to 0 at the radius (half the smaller side times resize); rotateMode 1 turns
        /// the whole disc by angle. The table keeps its values outside the disc.
        /// </summary>
        public int Matrix_AddSwirlTransform(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, float angle, float offX, float offY, float resize, int rotateMode, int highQuality)
        {
            return Matrix_AddSwirlWAVETransform(pX, pY, desW, desH, srcW, srcH, angle, offX, offY, resize, rotateMode, 0, 0, 0, highQuality);
        }

        /// <summary>
        /// Swirl with a wave of waveFreq rings and waveAmplitude degrees added to the turn; with
        /// transformMode 1 the wave moves the radius instead (amplitude in tenths of a pixel).
        /// </summary>
        public int Matrix_AddSwirlWAVETransform(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, float angle, float offX, float offY, float resize, int rotateMode, int transformMode, double waveFreq, double waveAmplitude, int highQuality)
        {
            float cx = srcW / 2f + offX, cy = srcH / 2f + offY, radius = Math.Min(srcW, srcH) / 2f * (resize > 0 ? resize : 1);
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, true, (ref float u, ref float v) =>
            {
                double r = Math.Sqrt((u - cx) * (u - cx) + (v - cy) * (v - cy));
                if (r >= radius) return;
                double fade = 1 - r / radius, wave = Math.Sin(r / radius * waveFreq * 2 * Math.PI);
                double turn = rotateMode == 1 ? angle : angle * fade;
                if (transformMode == 1)
                {
                    double grow = r > 0 ? (r + wave * waveAmplitude / 10 * fade) / r : 1;
                    u = (float)(cx + (u - cx) * grow);
                    v = (float)(cy + (v - cy) * grow);
                }
                else
                    turn += wave * waveAmplitude * fade;
                Rotate(ref u, ref v, cx, cy, turn);
            });
        }

        /// <summary>A wave value (see GetWaveValue) that is 0 where the wave can't be computed.</summary>
        private float Wave(int mode, int pos, int len, int cycles, int amplitude)
        {
            if (mode < 1 || len < 1 || cycles < 1 || cycles > len) return 0;
            return GetWaveValue(mode, Math.Abs(pos), len, cycles, amplitude);
        }

        /// <summary>
        /// Shear by shearX and shearY percent around the centre, the picture scaled by resize,
        /// plus a wave along each axis (GetWaveValue modes, freq cycles, amplitude in pixels).
        /// </summary>
        public int Matrix_ShearXYTransform(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, float resize, float shearX, float shearY, int waveModeX, int waveFreqX, int waveAmplitudeX, int waveModeY, int waveFreqY, int waveAmplitudeY)
        {
            float cx = srcW / 2f, cy = srcH / 2f, scale = resize > 0 ? resize : 1;
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                float du = (u - cx) / scale, dv = (v - cy) / scale;
                float nu = cx + du + shearX / 100 * dv + Wave(waveModeX, (int)v, srcH, waveFreqX, waveAmplitudeX);
                float nv = cy + dv + shearY / 100 * du + Wave(waveModeY, (int)u, srcW, waveFreqY, waveAmplitudeY);
                u = nu;
                v = nv;
            });
        }

        /// <summary>A waving flag: the shear transform without shear.</summary>
        public int Matrix_WaveFlagTransform(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, float resize, int waveModeX, int waveFreqX, int waveAmplitudeX, int waveModeY, int waveFreqY, int waveAmplitudeY)
        {
            return Matrix_ShearXYTransform(pX, pY, desW, desH, srcW, srcH, resize, 0, 0, waveModeX, waveFreqX, waveAmplitudeX, waveModeY, waveFreqY, waveAmplitudeY);
        }

        /// <summary>
        /// Pinch (level above 0) or bulge (below 0), level percent, inside a circle of radiusPre
        /// percent of half the smaller side around the centre moved by offX, offY.
        /// </summary>
        public int Matrix_TransformPinch(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double level, int offX, int offY, double radiusPre)
        {
            float cx = srcW / 2f + offX, cy = srcH / 2f + offY;
            double radius = Math.Min(srcW, srcH) / 2.0 * radiusPre / 100, k = Math.Max(-0.9, Math.Min(0.9, level / 100));
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                double r = Math.Sqrt((u - cx) * (u - cx) + (v - cy) * (v - cy));
                if (r == 0 || r >= radius) return;
                double f = radius * Math.Pow(r / radius, 1 - k) / r;
                u = (float)(cx + (u - cx) * f);
                v = (float)(cy + (v - cy) * f);
            });
        }

        /// <summary>
        /// Lens: inside the circle the picture is magnified, level times at the centre, fading to
        /// none at the rim. With bgMode 1 the outside reads no source (stays background).
        /// </summary>
        public int Matrix_TransformLens(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double level, int offX, int offY, double radiusPre, int bgMode)
        {
            float cx = srcW / 2f + offX, cy = srcH / 2f + offY;
            double radius = Math.Min(srcW, srcH) / 2.0 * radiusPre / 100;
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                double r = Math.Sqrt((u - cx) * (u - cx) + (v - cy) * (v - cy));
                if (r >= radius)
                {
                    if (bgMode == 1) u = v = -1;
                    return;
                }
                double q = r / radius, f = 1 / (1 + Math.Max(0, level - 1) * (1 - q * q));
                u = (float)(cx + (u - cx) * f);
                v = (float)(cy + (v - cy) * f);
            });
        }

        /// <summary>
        /// Wraps the picture round a cylinder standing upright (level 1 fully, less partly) over
        /// a width of radiusPre percent around the centre moved by offX.
        /// </summary>
        public int Matrix_TransformCelenderX(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double level, int offX, double radiusPre)
        {
            return Cylinder(pX, pY, desW, desH, srcW, srcH, level, offX, radiusPre, true);
        }

        /// <summary>As Matrix_TransformCelenderX with the cylinder lying, moved by offY.</summary>
        public int Matrix_TransformCelenderY(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double level, int offY, double radiusPre)
        {
            return Cylinder(pX, pY, desW, desH, srcW, srcH, level, offY, radiusPre, false);
        }

        private static int Cylinder(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double level, int off, double radiusPre, bool alongX)
        {
            double size = alongX ? srcW : srcH, c = size / 2 + off, radius = size / 2 * radiusPre / 100, mix = Math.Min(1, Math.Max(0, level));
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                double a = alongX ? u : v, t = radius > 0 ? (a - c) / radius : 2;
                if (t <= -1 || t >= 1) return;
                double n = a + (c + radius * Math.Asin(t) * 2 / Math.PI - a) * mix;
                if (alongX) u = (float)n; else v = (float)n;
            });
        }

        /// <summary>Random shift of up to levelX and levelY pixels, the picture scaled by resize percent.</summary>
        public int Matrix_TransformRandom(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double levelX, int levelY, float resize)
        {
            Random rnd = new Random();
            float scale = resize > 0 ? resize / 100 : 1;
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                u = (float)(u / scale + (rnd.NextDouble() * 2 - 1) * levelX);
                v = (float)(v / scale + (rnd.NextDouble() * 2 - 1) * levelY);
            });
        }

        /// <summary>Tile shift by offX and offY percent of the size, the picture scaled by resize percent.</summary>
        public int Matrix_TransformOffset(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH, double offX, int offY, float resize)
        {
            float scale = resize > 0 ? resize / 100 : 1;
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                u = (float)((((u / scale + offX * srcW / 100) % srcW) + srcW) % srcW);
                v = (float)((((v / scale + offY * srcH / 100.0) % srcH) + srcH) % srcH);
            });
        }

        /// <summary>Polar coordinates: destination x is the angle round the centre, y the distance from it.</summary>
        public int Matrix_TransformPolar(IntPtr pX, IntPtr pY, int desW, int desH, int srcW, int srcH)
        {
            float cx = srcW / 2f, cy = srcH / 2f, radius = Math.Min(srcW, srcH) / 2f;
            return MatrixApply(pX, pY, desW, desH, srcW, srcH, false, (ref float u, ref float v) =>
            {
                double a = u / srcW * 2 * Math.PI, r = v / srcH * radius;
                u = (float)(cx + r * Math.Cos(a));
                v = (float)(cy + r * Math.Sin(a));
            });
        }

        /// <summary>
        /// Renders through a transform matrix: each destination pixel reads the source at the
        /// table's x,y (bilinear when highQuality is not 0, else the nearest pixel). Destination
        /// pixels whose source falls outside are left as they are.
        /// </summary>
        public int Matrix_RenderToOutputBMP(Bitmap bmpSrc, Bitmap bmpDes, IntPtr pX, IntPtr pY, int wid, int hgt, int highQuality)
        {
            int n = wid * hgt;
            float[] tx = new float[n], ty = new float[n];
            Marshal.Copy(pX, tx, 0, n);
            Marshal.Copy(pY, ty, 0, n);
            using (LockSet ls = new LockSet())
            {
                Pixels s = ls.Get(bmpSrc), d = ls.Get(bmpDes);
                byte[] src = (byte[])s.Data.Clone();
                int channels = Math.Min(s.Bpp, d.Bpp);
                for (int x = 0; x < Math.Min(wid, d.W); x++)
                    for (int y = 0; y < Math.Min(hgt, d.H); y++)
                    {
                        float u = tx[x * hgt + y], v = ty[x * hgt + y];
                        if (u < 0 || v < 0 || u > s.W - 1 || v > s.H - 1) continue;
                        int di = d.At(x, y);
                        if (highQuality == 0)
                        {
                            int si = s.At((int)(u + 0.5f), (int)(v + 0.5f));
                            for (int c = 0; c < channels; c++) d.Data[di + c] = src[si + c];
                            continue;
                        }
                        int x0 = (int)u, y0 = (int)v, x1 = Math.Min(x0 + 1, s.W - 1), y1 = Math.Min(y0 + 1, s.H - 1);
                        float fx = u - x0, fy = v - y0;
                        for (int c = 0; c < channels; c++)
                        {
                            float top = src[s.At(x0, y0) + c] * (1 - fx) + src[s.At(x1, y0) + c] * fx;
                            float bottom = src[s.At(x0, y1) + c] * (1 - fx) + src[s.At(x1, y1) + c] * fx;
                            d.Data[di + c] = (byte)Clamp(top * (1 - fy) + bottom * fy);
                        }
                    }
            }
            return 1;
        }

        #endregion

        /// <summary>
        /// Writes a raw thumbnail into bmp: wid by hgt pixels of 3 bytes (blue, green, red), rows
        /// top down without padding.
        /// </summary>
        public int WriteArrayToThumbnail(Bitmap bmp, IntPtr pData, int wid, int hgt)
        {
            byte[] raw = new byte[wid * hgt * 3];
            Marshal.Copy(pData, raw, 0, raw.Length);
            Pixels p = new Pixels(bmp);
            for (int y = 0; y < Math.Min(hgt, p.H); y++)
                for (int x = 0; x < Math.Min(wid, p.W); x++)
                {
                    int i = p.At(x, y), k = (y * wid + x) * 3;
                    p.Data[i] = raw[k]; p.Data[i + 1] = raw[k + 1]; p.Data[i + 2] = raw[k + 2];
                }
            p.Release();
            return 1;
        }
    }
}

/*
 * Manipulates bitmap pixels and colour values: one routine locks a Bitmap, copies its bytes into a
 * managed array, edits them and copies them back, while the many blend-mode methods each combine
 * two channel bytes into one with integer or float arithmetic, clamping where needed. GetHSL and
 * GetHSL255 turn RGB into hue, saturation and lightness on the Module1 scale, and GetRGBfromHSL
 * and GetRGBfromHSL255 reverse that, calling HuetoRGB once per channel. GetWaveValue turns a
 * position along a line into a wave offset for several wave shapes. Several short overloads just
 * forward to longer overloads with fixed trailing arguments.
 */
using System;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;

namespace BelviVex
{
    public partial class ClassBitmapFunctions1
    {
        public int Add(int a, int b)
        {
            return a + b;
        }

        /// <summary>
        /// Locks the whole bitmap read-write in its own pixel format, copies Stride*Height bytes
        /// out, edits the copy and writes it back before UnlockBits, since Scan0 is only valid
        /// while the bits are locked. Always returns 0.
        /// </summary>
        public Int32 TestGDIPlus1(Bitmap bmp)
        {

            byte[] bitData;

            Int32 i, sizeinbytes;


            System.Drawing.Imaging.BitmapData bmpdata;

            System.IntPtr p;

            Rectangle ourrect = new Rectangle(0, 0, bmp.Width, bmp.Height);


            bmpdata = bmp.LockBits(ourrect, ImageLockMode.ReadWrite, bmp.PixelFormat);

            p = bmpdata.Scan0;

            // Stride already includes any row padding, so the buffer spans every row in full.
            sizeinbytes = bmpdata.Stride * bmp.Height;

            bitData = new byte[sizeinbytes];

            Marshal.Copy(p, bitData, 0, sizeinbytes);

            // Starting at offset 2 and stepping by 3 treats the buffer as one unbroken run of
            // 3-byte groups, across row ends and padding alike, and sets the third byte of each
            // group to 255.
            i = 2;
            while (i < bitData.Length)
            {
                bitData[i] = 255; //Max
                i = i + 3;
            }
            Marshal.Copy(bitData, 0, p, sizeinbytes);
            bmp.UnlockBits(bmpdata);
            return 0;
        }

        public Int32 PosAlphaMaskBlt24_WithZoom(System.Drawing.Bitmap bmpDes, System.Drawing.Bitmap bmpSrc, System.Drawing.Bitmap bmpSpr, System.Drawing.Bitmap bmpMsk, Int16 x, Int16 y, Int16 wid, Int16 hgt, Int16 sx, Int16 sy, Int16 mx, Int16 my, int bmode, int abszoom, int viewmsk)
        {   
            // Forwards to the longer overload with the two extra trailing arguments fixed at 255
            // and 0.
            return PosAlphaMaskBlt24_WithZoom(bmpDes, bmpSrc, bmpSpr, bmpMsk, x, y, wid, hgt, sx, sy, mx, my, bmode, abszoom, viewmsk, 255, 0);
        }



        /// <summary>
        /// Inverts both inputs, multiplies them and divides by 256 through the shift before
        /// inverting back; 128 and 128 give 127*127 = 16129, shifted to 63, so the result is 192.
        /// </summary>
        public Byte SoftAdd(Byte clr1, Byte clr2)
        {
            return (Byte)(255 - ((255 - (Int32)clr1) * (255 - (Int32)clr2) >> 8));
        }



        /// <summary>
        /// Absolute difference, so argument order does not matter and equal inputs give 0.
        /// </summary>
        public Byte ChangeBlendMode(Byte clr1, Byte clr2)
        {
            return (Byte)System.Math.Abs((Int32)clr1 - (Int32)clr2);
        }

        /// <summary>
        /// Complement of the absolute difference: equal inputs give 255, while 0 and 255 give 0.
        /// </summary>
        public Byte NegativeBlendMode(Byte clr1, Byte clr2)
        {
            return (Byte)(255 - System.Math.Abs((Int32)clr1 - (Int32)clr2));
        }

        /// <summary>
        /// Computes a + b - a*b/128 in Int32 before the byte cast; 200 and 100 give 200 - 156 + 100
        /// = 144, and 255 and 255 give 255 - 508 + 255 = 2.
        /// </summary>
        public Byte ExceptionalBlendMode(Byte clr1, Byte clr2)
        {
            return (Byte)((Int32)clr1 - ((Int32)clr1 * (Int32)clr2 >> 7) + (Int32)clr2);
        }

        public Byte Combo1BlendMode(Byte clr1, Byte clr2)
        {
            // A byte divided by 128 is only 0 or 1, so the two cases cover every input. Below 128
            // the product is doubled by shifting 7 instead of 8, e.g. 64 and 200 give 12800 >> 7 =
            // 100; from 128 up the inverted product is doubled and inverted, e.g. 192 and 100 give
            // 255 - (63*155 >> 7) = 179.
            switch (clr1 / 128)
            {
                case 0: return (Byte)(((Int32)clr1 * (Int32)clr2) >> 7);
                case 1: return (Byte)(255 - (((255 - (Int32)clr1) * (255 - (Int32)clr2)) >> 7));
            }
            return 0;
        }

        public Byte Combo2BlendMode(Byte clr1, Byte clr2)
        {
            // Same two formulas as Combo1BlendMode, but the branch is chosen by clr2 instead of
            // clr1.
            switch (clr2 / 128)
            {
                case 0: return (Byte)(((Int32)clr1 * (Int32)clr2) >> 7);
                case 1: return (Byte)(255 - (((255 - (Int32)clr1) * (255 - (Int32)clr2)) >> 7));
            }
            return 0;
        }

        public Byte DivideBlendMode(Byte clr1, Byte clr2)
        {
            // Scales clr1 by 256 over clr2 + 1, so a clr2 of 0 never divides by zero; 100 and 199
            // give 25600/200 = 128, and anything above 255 is clamped.
            float T = (((int)clr1) * 256.0f / (((int)clr2) + 1));
            if (T < 0.0f) T = 0.0f; if (T > 255.0f) T = 255.0f;
            // After clamping, the casts and mask keep the value as is; fractions are truncated,
            // not rounded.
            return ((Byte)((int)((uint)(int)T) & 0xff));
        }

        public Byte ScreenBlendMode(Byte clr1, Byte clr2)
        {
            float tmp;
            // Divides by 255 in double rather than shifting by 8 as SoftAdd does; 128 and 128 give
            // 255 - 16129/255 = 191.75, truncated to 191.
            tmp = (float)(((double)255 - (((double)255 - ((int)clr1)) * ((double)255 - ((int)clr2)) / 255)));
            if (tmp < 0.0) tmp = 0; if (tmp > 255) tmp = 255;
            return ((byte)((int)((uint)(int)tmp) & 0xff));
        }


        public Byte OverlayBlendMode(Byte clr1, Byte clr2)
        {
            float T;
            double low = ((uint)clr2);
            // Adds 2*clr1/255 of (255 - clr2) to clr2, then scales the sum by clr2/255; 128 and
            // 100 give (1.004*155 + 100) * 0.392, about 100. A clr2 of 0 always yields 0.
            T = (float)(((uint)clr1 * 2.0 / 255 * (255 - ((int)clr2)) + low) * (low / 255));
            if (T < 0.0f) T = 0.0f; if (T > 255.0f) T = 255.0f;
            return ((byte)((int)((uint)(int)T) & 0xff));
        }

        public Byte DodgeBlendMode(Byte clr1, Byte clr2)
        {
            // Divides clr2*256 by 256 - clr1, which cannot be 0 for a byte; 128 and 100 give
            // 25600/128 = 200, and results over 255 clamp.
            float T = (((int)clr2) * 256.0f / (255 - ((int)clr1) + 1));
            if (T < 0.0f) T = 0.0f; if (T > 255.0f) T = 255.0f;
            return ((byte)((uint)(int)T & 0xff));
        }

        public Byte BurnBlendMode(Byte clr1, Byte clr2)
        {
            // Subtracts the scaled inverse of clr2 from 255; 127 and 200 give 255 - 55*256/128 =
            // 145, and negative results clamp to 0.
            float T = 255 - (255 - ((int)clr2)) * 256.0f / (((Int32)clr1) + 1);
            if (T < 0.0f) T = 0.0f; if (T > 255.0f) T = 255.0f;
            return ((Byte)((uint)((int)T) & 0xff));
        }

        public Byte HardLightBlendMode(Byte clr1, Byte clr2)
        {
            float tmp;
            // The test is strictly above 128, so 128 itself takes the multiply branch, which
            // divides in integers before the float cast: 64 and 200 give 25600/256 = 100.
            if ((uint)clr1 > 128)
                tmp = (float)(255 - (255 - ((double)(Int32)clr1 - 128) * 2) * (255 - (int)clr2) / 256);
            else
                tmp = (float)(((int)clr1 * 2 * (int)(clr2)) / 256);

            if (tmp < 0.0f) tmp = 0.0f; if (tmp > 255.0f) tmp = 255.0f;
            return (Byte)((int)((uint)(int)tmp) & 0xff);
        }

        public Byte SoftLightBlendMode(Byte clr1, Byte clr2)
        {
            float T;
            double high, ll;
            high = (uint)clr1;
            ll = (uint)clr2;
            double l = 255 - ll;
            // With l = 255 - clr2, the sum of 255 - (255 - clr1)*l/255 and l*clr1 is divided by
            // 255 and scaled by clr2; a clr2 of 0 gives 0, and clr1 0 with clr2 255 gives 255,
            // while large products are cut back by the clamp below.
            T = (float)(((float)(255 - (255 - (high)) * l / 255) + l * high) / 255 * ll);

            if (T < 0) T = 0; if (T > 255) T = 255;
            return ((byte)((int)((uint)(int)T) & 0xff));
        }

        /// <summary>
        /// Forwards with null as the final argument, as do the two overloads that follow.
        /// </summary>
        public int ApplayRgb3Lut(Bitmap bmp, IntPtr pRlut, IntPtr pGlut, IntPtr pBlut)
        {
            return ApplayRgb3Lut(bmp, pRlut, pGlut, pBlut, null);
        }

        public int ApplayHSL(Bitmap bmp, int phue, int psat, int plum)
        {
            return ApplayHSL(bmp, phue, psat, plum, null);
        }

        public int ApplayHSLabs(Bitmap bmp, int phue, int psat, int plum)
        {
            return ApplayHSLabs(bmp, phue, psat, plum, null);
        }

        public unsafe int SetSrcBitmap_As_DesBitmap_AlphaChannel(ref Bitmap bmpDes, ref Bitmap bmpSrc, int x, int y, int wid, int hgt, int sx, int sy, int RGBChannel)
        {
            return 0;
        }

        /// <summary>
        /// Finds the largest and smallest channel, derives lightness, saturation and hue on the
        /// Module1.HSLMAX scale, then rescales them to 0..360 degrees and 0..100 percent before
        /// writing through the pointers, which must all be valid. Always returns 1.
        /// </summary>
        public unsafe int GetHSL(int R, int G, int B, float* H, float* S, float* L)
        {
            float V, Min, delta, del_R, del_G, del_B;

            if (R > G)
            {
                V = (float)R;
                Min = (float)G;
            }
            else
            {
                V = (float)G;
                Min = (float)R;
            }

            if ((float)B > V)
                V = (float)B;
            else if ((float)B < Min)
                Min = (float)B;

            delta = (float)(V - Min);

            float Vplusmin;
            int V2;
            float Lf;
            Vplusmin = (float)(Min + V);
            // Lightness is V + Min over twice RGBMAX on the HSLMAX scale, with RGBMAX added first
            // so the division rounds.
            Lf = (float)((Module1.HSLMAX * Vplusmin + Module1.RGBMAX) / Module1.RGBMAX_Mul_2);
            *L = Lf;

            // Equal channels set saturation to 0 and hue to Module1.UNDEFINED, which is still
            // rescaled at the end like any other hue.
            if (V == Min)
            {
                *S = 0.0f;
                *H = Module1.UNDEFINED;
            }
            else
            {

                // Saturation divides by V + Min in the darker half and by 2*RGBMAX - (V + Min) in
                // the lighter half; delta is nonzero here because V differs from Min.
                if (Lf <= Module1.HSLMAX_Div_2)
                {
                    *S = (float)((Module1.HSLMAX * delta + 0.5f) / (Vplusmin));
                }
                else
                {
                    *S = (float)((Module1.HSLMAX * delta + 0.5f) / (Module1.RGBMAX_Mul_2 - (float)Vplusmin));
                }

                del_R = (float)(((V - (float)R) * Module1.HSLMAX_Div_6 + 0.5f) / (delta));
                del_G = (float)(((V - (float)G) * Module1.HSLMAX_Div_6 + 0.5f) / (delta));
                del_B = (float)(((V - (float)B) * Module1.HSLMAX_Div_6 + 0.5f) / (delta));

                V2 = (int)V;
                // These tests are not chained with else, so when two channels tie for the maximum
                // the later test wins: B over G over R.
                if (V2 == R)
                    *H = del_B - del_G;

                if (V2 == G)
                    *H = Module1.HSLMAX_Div_3 + del_R - del_B;

                if (V2 == B)
                    *H = Module1.HSLMAX_Div_3 * 2.0f + del_G - del_R;

                // Only the red sector can go below zero; adding one HSLMAX period brings it back
                // into range.
                if ((*H) < 0)
                    *H = (float)(*H + Module1.HSLMAX);
            }

            *H = (float)((*H) / (double)Module1.HSLMAX * 360);
            *S = (float)((*S) / (double)Module1.HSLMAX * 100);
            *L = (float)((*L) / (double)Module1.HSLMAX * 100);

            return 1;
        }

        /// <summary>
        /// Same computation as GetHSL, but the final rescale maps hue, saturation and lightness
        /// each to 0..255.
        /// </summary>
        public unsafe int GetHSL255(int R, int G, int B, float* H, float* S, float* L)
        {
            float V, Min, delta, del_R, del_G, del_B;

            if (R > G)
            {
                V = (float)R;
                Min = (float)G;
            }
            else
            {
                V = (float)G;
                Min = (float)R;
            }

            if ((float)B > V)
                V = (float)B;
            else if ((float)B < Min)
                Min = (float)B;

            delta = (float)(V - Min);

            float Vplusmin;
            int V2;
            float Lf;
            Vplusmin = (float)(Min + V);
            Lf = (float)((Module1.HSLMAX * Vplusmin + Module1.RGBMAX) / Module1.RGBMAX_Mul_2);
            *L = Lf;

            if (V == Min)
            {
                *S = 0.0f;
                *H = Module1.UNDEFINED;
            }
            else
            {

                if (Lf <= Module1.HSLMAX_Div_2)
                {
                    *S = (float)((Module1.HSLMAX * delta + 0.5f) / (Vplusmin));
                }
                else
                {
                    *S = (float)((Module1.HSLMAX * delta + 0.5f) / (Module1.RGBMAX_Mul_2 - (float)Vplusmin));
                }

                del_R = (float)(((V - (float)R) * Module1.HSLMAX_Div_6 + 0.5f) / (delta));
                del_G = (float)(((V - (float)G) * Module1.HSLMAX_Div_6 + 0.5f) / (delta));
                del_B = (float)(((V - (float)B) * Module1.HSLMAX_Div_6 + 0.5f) / (delta));

                V2 = (int)V;
                if (V2 == R)
                    *H = del_B - del_G;

                if (V2 == G)
                    *H = Module1.HSLMAX_Div_3 + del_R - del_B;

                if (V2 == B)
                    *H = Module1.HSLMAX_Div_3 * 2.0f + del_G - del_R;

                if ((*H) < 0)
                    *H = (float)(*H + Module1.HSLMAX);
            }

            *H = (float)((*H) / (double)Module1.HSLMAX * 255);
            *S = (float)((*S) / (double)Module1.HSLMAX * 255);
            *L = (float)((*L) / (double)Module1.HSLMAX * 255);

            return 1;
        }

        /// <summary>
        /// Rescales the degree and percent inputs to 0..255, then runs the same arithmetic as
        /// GetRGBfromHSL255.
        /// </summary>
        public unsafe int GetRGBfromHSL(float H, float S, float L, int* r1, int* g1, int* b1)
        {// hue: 0 ~ 360,  sat: 0 ~ 100, lum: 0 ~ 100

            H = (float)(H / 360 * 255);
            S = (float)(S / 100 * 255);
            L = (float)(L / 100 * 255);

            int magic1, magic2, red, green, blue;
            if (S == 0)//achromatic
            {
                *r1 = (int)(Module1.RGBMAX * L / Module1.HSLMAX);
                *g1 = *r1;
                *b1 = *r1;
            }
            else
            {
                // magic2 is the upper bound of the channel range, computed one way for the darker
                // half and another for the lighter; magic1 mirrors it around L, and HuetoRGB picks
                // a value between them for hues offset by a third of HSLMAX.
                if (L <= Module1.HSLMAX_Div_2)
                    magic2 = (int)(((Module1.HSLMAX + S) * L + Module1.HSLMAX_Div_2) / (Module1.HSLMAX));
                else
                    magic2 = (int)(S + L - ((S * L) + Module1.HSLMAX_Div_2) / (Module1.HSLMAX));

                magic1 = (int)((2.0f * L) - magic2);
                *r1 = (int)(((float)HuetoRGB(magic1, magic2, H + Module1.HSLMAX_Div_3) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *g1 = (int)(((float)HuetoRGB(magic1, magic2, H) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *b1 = (int)(((float)HuetoRGB(magic1, magic2, H - Module1.HSLMAX_Div_3) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
            }

            // Each channel is clamped to 0..255, so rounding in the formulas cannot leave the byte
            // range.
            red = *r1;
            if (red < 0) * r1 = 0; else if (red > 255) *r1 = 255;
            green = *g1;
            if (green < 0) * g1 = 0; else if (green > 255) *g1 = 255;
            blue = *b1;
            if (blue < 0)*b1 = 0; else *b1 = blue <= 255 ? *b1 : 255;

            return 1;
        }

        /// <summary>
        /// Expects all three inputs on 0..255 and shares every later step with GetRGBfromHSL.
        /// </summary>
        public unsafe int GetRGBfromHSL255(float H, float S, float L, int* r1, int* g1, int* b1)
        {// hue: 0 ~ 255,  sat: 0 ~ 255, lum: 0 ~ 255

            int magic1, magic2, red, green, blue;
            if (S == 0)//achromatic
            {
                *r1 = (int)(Module1.RGBMAX * L / Module1.HSLMAX);
                *g1 = *r1;
                *b1 = *r1;
            }
            else
            {
                if (L <= Module1.HSLMAX_Div_2)
                    magic2 = (int)(((Module1.HSLMAX + S) * L + Module1.HSLMAX_Div_2) / (Module1.HSLMAX));
                else
                    magic2 = (int)(S + L - ((S * L) + Module1.HSLMAX_Div_2) / (Module1.HSLMAX));

                magic1 = (int)((2.0f * L) - magic2);
                *r1 = (int)(((float)HuetoRGB(magic1, magic2, H + Module1.HSLMAX_Div_3) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *g1 = (int)(((float)HuetoRGB(magic1, magic2, H) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
                *b1 = (int)(((float)HuetoRGB(magic1, magic2, H - Module1.HSLMAX_Div_3) * Module1.RGBMAX + Module1.HSLMAX_Div_2) / Module1.HSLMAX);
            }

            red = *r1;
            if (red < 0) * r1 = 0; else if (red > 255) *r1 = 255;
            green = *g1;
            if (green < 0) * g1 = 0; else if (green > 255) *g1 = 255;
            blue = *b1;
            if (blue < 0) * b1 = 0; else *b1 = blue <= 255 ? *b1 : 255;

            return 1;
        }

        /// <summary>
        /// Wraps Hue by at most one HSLMAX period, then returns a piecewise-linear value: rising
        /// from mag1 to mag2 over the first sixth, mag2 until half, falling back to mag1 by two
        /// thirds, and mag1 after that. HSLMAX_Div_12 is added before each division for rounding,
        /// and the float is truncated on return.
        /// </summary>
        public int HuetoRGB(int mag1, int mag2, float Hue)
        {
            if (Hue < 0)
                Hue = (float)(Module1.HSLMAX + Hue);
            else if (Hue > Module1.HSLMAX)
                Hue = (float)(Hue - Module1.HSLMAX);

            float rgb1;

            if (Hue < Module1.HSLMAX_Div_6)
                rgb1 = (float)(((float)(mag2 - mag1) * Hue + Module1.HSLMAX_Div_12) / (Module1.HSLMAX_Div_6) + mag1);
            else if (Hue < Module1.HSLMAX_Div_2)
                rgb1 = mag2;
            else if (Hue < (Module1.HSLMAX_Mul_2) / 3.0)
                rgb1 = (float)((((double)(Module1.HSLMAX_Mul_2) / 3 - Hue) * (float)(mag2 - mag1) + Module1.HSLMAX_Div_12) / (Module1.HSLMAX_Div_6) + mag1);
            else
                rgb1 = mag1;


            return (int)rgb1;
        }


        //wave source

        public float GetWaveValue(int WaveMode, Int32 CurXPoint, Int32 TotalWavesLen, float TotalWavesCycle, float WaveAmplitude)
        {

            // Any mode below 1 returns 0, as does any mode not matched further down.
            if (WaveMode < 1)
                return 0;

            float CurXPointRadian;

            // subIntervalLen =  TotalWavesLen / TotalWavesCycle; cos 한개를 말하는것  phase
            // CurXPoint = CurXPoint % TotalWavesLen % subInterval : X값을 0~TotalWavesLen /subIntervalLen 사이로 유지
            // CurXPointRadian = CurXPoint * 2.Pi / subInterval  : X값을 0 ~ 2.Pi로 변환

            double subInterval = ((float)TotalWavesLen / TotalWavesCycle);
            // With length 100 and 4 cycles, subInterval is 25 and x = 130 becomes 30 then 5,
            // giving 5*6.28/25 = 1.256 radians. If subInterval is below 1 its int cast is 0 and
            // the modulo throws DivideByZeroException; a negative x keeps its sign under %.
            CurXPoint = (CurXPoint % (int)TotalWavesLen) % (int)subInterval;
            // The phase runs from 0 up to just under 6.28; in mode 2000 the last else binds to the
            // 5.495 test, so the eight bands give A, A/2, 0, -A/2, -A, -A/2, 0, A/2.
            CurXPointRadian = (float)(CurXPoint * 6.28 / subInterval);

            //Rectangular Wave
            if (WaveMode == 2000)
            {
                // The eighth thresholds step by 0.785, so every band has the same width.
                if (CurXPointRadian < 0.785)
                    return WaveAmplitude;
                else
                    if (CurXPointRadian < 1.57)
                        return WaveAmplitude / (float)2.0;
                    else
                        if (CurXPointRadian < 2.355)
                            return 0;
                        else
                            if (CurXPointRadian < 3.14)
                                return -WaveAmplitude / (float)2.0;
                            else
                                if (CurXPointRadian < 3.925)
                                    return -WaveAmplitude;
                                else
                                    if (CurXPointRadian < 4.71)
                                        return -WaveAmplitude / (float)2.0;
                                    else
                                        if (CurXPointRadian < 5.495)
                                            return 0;
                        else
                            return WaveAmplitude / (float)2.0;
            }

            //trigonometric Wave
            if (WaveMode == 1)
            {

                // Modes 1 and 2 multiply Module1.sinf or Module1.cosf of the phase by the
                // amplitude.
                return (float)(Module1.sinf(CurXPointRadian) * WaveAmplitude);
            }

            if (WaveMode == 2) // trigonometric Wave
            {
                return (float)(Module1.cosf(CurXPointRadian) * WaveAmplitude);
            }

            // Square wave: plus amplitude for the first half of the cycle, minus amplitude for the
            // second.
            if (WaveMode == 1000)
            {
                if (CurXPointRadian < 3.14)
                    return WaveAmplitude;
                else
                    return -WaveAmplitude;
            }

            // Sawtooth falling linearly from plus amplitude at the start of a cycle toward minus
            // amplitude at its end; a quarter cycle in gives amplitude/2.
            if (WaveMode == 3000)
                return (float)((double)WaveAmplitude - (((float)CurXPoint / subInterval) * ((double)WaveAmplitude * 2.0)));

            // Triangle between amplitude and 0: the first half falls from amplitude to 0, the
            // second rises back toward amplitude.
            if (WaveMode == 4000)
            {
                if (CurXPointRadian < 3.14)
                    return (float)((double)WaveAmplitude - ((float)CurXPoint / subInterval * ((double)WaveAmplitude * 2.0)));
                else
                    return (float)(((float)CurXPoint / subInterval) * ((double)WaveAmplitude * 2.0) - (double)WaveAmplitude);
            }

            return 0;
        }
    }
}

using System;

namespace BelviVex
{
    /// <summary>
    /// Constants of the HSL conversions in ClassBitmapFunctions1, plus float sine and cosine for
    /// the wave routines. The HSL formulas there assume HSLMAX = 255. The values are floats so
    /// that the GetHSL and GetRGBfromHSL round trip stays within 2 levels.
    /// </summary>
    public static class Module1
    {
        public const float HSLMAX = 255.0f;
        public const float RGBMAX = 255.0f;
        public const float HSLMAX_Div_2 = HSLMAX / 2;
        public const float HSLMAX_Div_3 = HSLMAX / 3;
        public const float HSLMAX_Div_6 = HSLMAX / 6;
        public const float HSLMAX_Div_12 = HSLMAX / 12;
        public const float HSLMAX_Mul_2 = HSLMAX * 2;
        public const float RGBMAX_Mul_2 = RGBMAX * 2;
        // Hue of a grey pixel: two thirds of HSLMAX.
        public const float UNDEFINED = HSLMAX * 2 / 3;

        public static float sinf(float x)
        {
            return (float)Math.Sin(x);
        }

        public static float cosf(float x)
        {
            return (float)Math.Cos(x);
        }
    }
}

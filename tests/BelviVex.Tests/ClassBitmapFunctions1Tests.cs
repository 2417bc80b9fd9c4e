/*
 * Tests that drive ClassBitmapFunctions1 on small 24-bit bitmaps and check pixels exactly, or
 * within a few levels through Near where the results pass through HSL or alpha arithmetic. Every
 * test builds fresh bitmaps with Bmp and shares the one instance f. The matrix test pins two float
 * arrays so their addresses can be passed as pointers, and frees them in a finally block.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using Xunit;

namespace BelviVex.Tests
{
    public class ClassBitmapFunctions1Tests
    {
        private readonly ClassBitmapFunctions1 f = new ClassBitmapFunctions1();

        private static Bitmap Bmp(int w, int h, Color c)
        {
            Bitmap b = new Bitmap(w, h, PixelFormat.Format24bppRgb);
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++) b.SetPixel(x, y, c);
            return b;
        }

        /// <summary>
        /// Passes when each of R, G and B differs by at most tol, which defaults to 2 levels; alpha
        /// is not compared.
        /// </summary>
        private static void Near(Color expected, Color actual, int tol = 2)
        {
            Assert.True(Math.Abs(expected.R - actual.R) <= tol && Math.Abs(expected.G - actual.G) <= tol && Math.Abs(expected.B - actual.B) <= tol,
                "expected " + expected + ", got " + actual);
        }

        [Fact]
        public void HslAdjustmentMovesPixelsAsAskedAndZeroKeepsThem()
        {
            Bitmap b = Bmp(2, 1, Color.FromArgb(255, 0, 0));
            b.SetPixel(1, 0, Color.FromArgb(37, 140, 201));
            f.ApplayHSL(b, 0, 0, 0);
            f.ApplayHSLabs(b, 0, 0, 0);
            Assert.Equal(Color.FromArgb(37, 140, 201).ToArgb(), b.GetPixel(1, 0).ToArgb());
            // A hue shift of 120 takes pure red to about pure green.
            f.ApplayHSL(b, 120, 0, 0);
            Near(Color.FromArgb(0, 255, 0), b.GetPixel(0, 0));
            // The test expects the green pixel to end near 0,0,128: hue moved on to blue and
            // lightness lowered by 64 from about half.
            f.ApplayHSLabs(b, 120, 0, -64);
            Near(Color.FromArgb(0, 0, 128), b.GetPixel(0, 0));
            // Saturation lowered by the full 255 must leave the second pixel grey, with all three
            // channels equal.
            f.ApplayHSL(b, 0, -255, 0);
            Color grey = b.GetPixel(1, 0);
            Assert.True(grey.R == grey.G && grey.G == grey.B);
            f.ApplayHSL(b, 0, 0, 255);
            Near(Color.White, b.GetPixel(0, 0));
        }

        [Fact]
        public void AutoWhiteBalanceTakesTheBrightestPixels()
        {
            Bitmap b = Bmp(10, 10, Color.FromArgb(40, 40, 40));
            b.SetPixel(3, 3, Color.FromArgb(250, 240, 200));
            Color c = Color.Empty;
            // The brightest pixel, 250,240,200, comes back both as the ARGB return value and
            // through the ref colour.
            Assert.Equal(Color.FromArgb(250, 240, 200).ToArgb(), f.GetAutoWhiteBalancePointRef(b, ref c));
            Assert.Equal(Color.FromArgb(250, 240, 200).ToArgb(), c.ToArgb());
        }

        [Fact]
        public void NegativeClearAndGrayScale()
        {
            Bitmap b = Bmp(1, 1, Color.FromArgb(10, 100, 200));
            f.NegativeBitmap(b);
            // Each channel becomes 255 minus itself: 10,100,200 gives 245,155,55.
            Assert.Equal(Color.FromArgb(245, 155, 55).ToArgb(), b.GetPixel(0, 0).ToArgb());
            // With the extra argument 1, the test expects only blue to flip, 55 becoming 200,
            // while 245 and 155 stay.
            f.NegativeBitmap(b, 1);
            Assert.Equal(Color.FromArgb(245, 155, 200).ToArgb(), b.GetPixel(0, 0).ToArgb());
            f.GrayScale(b);
            Color g = b.GetPixel(0, 0);
            // The weights put 176 on red 245, 813 on green 155 and 11 on blue 200, and adding 500
            // rounds. This gives 171835 / 1000 = 171.
            Assert.True(g.R == g.G && g.G == g.B && g.R == (11 * 200 + 813 * 155 + 176 * 245 + 500) / 1000);
            f.ClearBitmap(b);
            Assert.Equal(Color.Black.ToArgb(), b.GetPixel(0, 0).ToArgb());
        }

        [Fact]
        public void SelectionBoundsAndActiveAreaFollowTheBlueChannel()
        {
            Bitmap m = Bmp(8, 8, Color.Black);
            // An all-black mask has no bounds and gives Rectangle.Empty.
            Assert.Equal(Rectangle.Empty, f.SelectionRectBoundDetect(m));
            m.SetPixel(2, 3, Color.White);
            m.SetPixel(4, 5, Color.FromArgb(0, 0, 1));
            m.SetPixel(6, 6, Color.Red);
            // The box spans x 2 to 4 and y 3 to 5 and takes in the pixel whose only nonzero
            // channel is blue 1. The red pixel at 6,6 has blue 0 and is left out.
            Assert.Equal(new Rectangle(2, 3, 3, 3), f.SelectionRectBoundDetect(m));
            Assert.Equal(2, f.IsAreaActive(m, 0, 0, 8, 8));
            Assert.Equal(0, f.IsAreaActive(m, 5, 0, 3, 8));
        }

        [Fact]
        public void MagicWandSelectsJoinedOrAllMatchingPixels()
        {
            // Red | blue column | red, one red pixel slightly off.
            Bitmap pic = Bmp(5, 3, Color.FromArgb(200, 0, 0));
            for (int y = 0; y < 3; y++) pic.SetPixel(2, y, Color.Blue);
            pic.SetPixel(1, 1, Color.FromArgb(190, 10, 0));
            Bitmap sel = Bmp(5, 3, Color.Black);
            // The left red half is selected: six pixels, including the off pixel 190,10,0, which
            // lies within 20 per channel. The red strip past the blue column is not joined to it,
            // so 3,0 stays black.
            int n = f.MagicWandSelectBrightnessLMask(sel, pic, null, 0, 0, 0, 0, 200, 0, 0, 20, 20, 20);
            Assert.Equal(6, n);
            Assert.Equal(Color.White.ToArgb(), sel.GetPixel(1, 1).ToArgb());
            Assert.Equal(Color.Black.ToArgb(), sel.GetPixel(3, 0).ToArgb());

            sel = Bmp(5, 3, Color.Black);
            // Without the tolerance arguments the off pixel is left out, so only 5 pixels are
            // selected.
            Assert.Equal(5, f.MagicWandSelectBrightnessLMask(sel, pic, null, 0, 0, 0, 0, 200, 0, 0));
            Assert.Equal(Color.Black.ToArgb(), sel.GetPixel(1, 1).ToArgb());

            sel = Bmp(5, 3, Color.Black);
            // The All variant ignores joins and takes every matching red pixel on both sides: 6 +
            // 6 = 12.
            Assert.Equal(12, f.MagicWandSelectBrightnessLMaskAll(sel, pic, null, 0, 0, 0, 0, 200, 0, 0, 20, 20, 20));
            Assert.Equal(Color.White.ToArgb(), sel.GetPixel(4, 2).ToArgb());

            // The super wand keeps within the tolerance of the start colour along a gradient of steps of 8.
            pic = new Bitmap(6, 1, PixelFormat.Format24bppRgb);
            for (int x = 0; x < 6; x++) pic.SetPixel(x, 0, Color.FromArgb(x * 8, x * 8, x * 8));
            pic.SetPixel(5, 0, Color.White);
            sel = Bmp(6, 1, Color.Black);
            // The greys run 0, 8, 16 and so on. With a tolerance of 10 around the start value 0,
            // only 0 and 8 are selected; 16 is already out.
            Assert.Equal(2, f.MagicWandSelectBrightnessLMask_RelativeTol_RGB(sel, pic, null, 0, 0, 10, 0, 0, 0));
        }

        [Fact]
        public void MatrixTransformsMoveWherePixelsAreRead()
        {
            Bitmap src = Bmp(4, 2, Color.Black);
            src.SetPixel(0, 0, Color.Red);
            float[,] mx = new float[4, 2], my = new float[4, 2];
            // The arrays are pinned so that the addresses passed to the matrix calls stay valid
            // while those calls write through them.
            GCHandle hx = GCHandle.Alloc(mx, GCHandleType.Pinned), hy = GCHandle.Alloc(my, GCHandleType.Pinned);
            try
            {
                IntPtr px = hx.AddrOfPinnedObject(), py = hy.AddrOfPinnedObject();
                f.Matrix_FillDefualtTransform(px, py, 4, 2);
                Bitmap des = Bmp(4, 2, Color.Green);
                // The default transform with mode 0 copies straight across: red stays at 0,0 and
                // black at 3,1.
                f.Matrix_RenderToOutputBMP(src, des, px, py, 4, 2, 0);
                Assert.Equal(Color.Red.ToArgb(), des.GetPixel(0, 0).ToArgb());
                Assert.Equal(Color.Black.ToArgb(), des.GetPixel(3, 1).ToArgb());

                f.Matrix_TransformOffset(px, py, 4, 2, 4, 2, 50, 0, 100);
                // The test reads the managed array directly, and the first x entry must now be 2.
                Assert.Equal(2f, mx[0, 0]);
                f.Matrix_RenderToOutputBMP(src, des, px, py, 4, 2, 1);
                Assert.Equal(Color.Red.ToArgb(), des.GetPixel(2, 0).ToArgb());
                // Output 0,0 now reads source x 2, which is black, while red shows up at output
                // 2,0.
                Assert.Equal(Color.Black.ToArgb(), des.GetPixel(0, 0).ToArgb());

                f.Matrix_TransformLens(px, py, 4, 2, 4, 2, 2, 0, 0, 10, 1);
                // des is refilled with green so the check below can tell that the lens left the
                // corner pixel unwritten.
                des = Bmp(4, 2, Color.Green);
                f.Matrix_RenderToOutputBMP(src, des, px, py, 4, 2, 0);
                Assert.Equal(Color.Green.ToArgb(), des.GetPixel(0, 0).ToArgb());
            }
            finally { hx.Free(); hy.Free(); }
        }

        [Fact]
        public void MinimumMaximumMedianAndBoxFilters()
        {
            Bitmap src = Bmp(5, 5, Color.FromArgb(100, 100, 100));
            src.SetPixel(2, 2, Color.White);
            src.SetPixel(0, 0, Color.FromArgb(120, 120, 120));
            Bitmap des = Bmp(5, 5, Color.Black);
            f.AppalyMaximunFilter(src, des, 3, 3);
            Assert.Equal(Color.White.ToArgb(), des.GetPixel(1, 3).ToArgb());
            Assert.Equal(Color.FromArgb(100, 100, 100).ToArgb(), des.GetPixel(4, 0).ToArgb());
            f.AppalyMinimunFilter(src, des, 3, 3);
            Assert.Equal(100, des.GetPixel(2, 2).R);
            // A single white among nine pixels leaves the median at 100. The 120 at 0,0 is also
            // replaced by 100.
            f.AppalyMedianFilter(src, des, 3, 3);
            Assert.Equal(100, des.GetPixel(2, 2).R);
            Assert.Equal(100, des.GetPixel(0, 0).R);
            // With thresholds of 40, the white centre, 155 above its median, is still replaced.
            // The corner, only 20 above it, keeps 120.
            f.AppalyMedianFilterWithTH(src, des, 3, 3, 40, 40);
            Assert.Equal(100, des.GetPixel(2, 2).R);
            Assert.Equal(120, des.GetPixel(0, 0).R);
            Bitmap blur = Bmp(5, 5, Color.Black);
            blur.SetPixel(2, 2, Color.White);
            // Only blue is spread: 255 / 9 = 28 lands on every pixel of the 3 x 3 block. Red and
            // green keep 255 at the centre and 0 around it.
            f.FastRegularBlurImage(blur, 0, 0, 5, 5, 3, 1);
            Assert.Equal(Color.FromArgb(0, 0, 28).ToArgb(), blur.GetPixel(1, 1).ToArgb());
            Assert.Equal(Color.FromArgb(255, 255, 28).ToArgb(), blur.GetPixel(2, 2).ToArgb());
        }

        [Fact]
        public void HardLightOverALightTopAndTheRectangularWavesLastBand()
        {
            // The test expects 187 for a light top value of 200 over 100.
            Assert.Equal(187, f.HardLightBlendMode(200, 100));
            Assert.Equal(5f, f.GetWaveValue(2000, 90, 100, 1, 10));
        }

        [Fact]
        public void MaskBlendsTheSpriteByMaskOpacityModeAndZoom()
        {
            Bitmap des = Bmp(4, 1, Color.FromArgb(100, 100, 100));
            Bitmap spr = Bmp(4, 1, Color.FromArgb(200, 50, 0));
            Bitmap msk = Bmp(4, 1, Color.White);
            msk.SetPixel(1, 0, Color.Black);
            msk.SetPixel(2, 0, Color.FromArgb(0, 0, 128));
            // The mask's blue is taken as opacity. White shows the sprite, black keeps the
            // destination, and 128 gives about half of each: (100 + 200) / 2 = 150, 75 and 50.
            f.PosAlphaMaskBlt24_WithZoom(des, des, spr, msk, 0, 0, 4, 1);
            Assert.Equal(Color.FromArgb(200, 50, 0).ToArgb(), des.GetPixel(0, 0).ToArgb());
            Assert.Equal(Color.FromArgb(100, 100, 100).ToArgb(), des.GetPixel(1, 0).ToArgb());
            Near(Color.FromArgb(150, 75, 50), des.GetPixel(2, 0), 1);

            des = Bmp(2, 1, Color.FromArgb(100, 100, 100));
            // The expected 78,19,0 is sprite times destination over 255: 200 * 100 / 255 = 78 and
            // 50 * 100 / 255 = 19.
            f.PosAlphaMaskBlt24_WithZoom(des, des, spr, msk, 0, 0, 2, 1, 0, 0, 0, 0, 5, 0, 0, 255, 0);
            Assert.Equal(Color.FromArgb(78, 19, 0).ToArgb(), des.GetPixel(0, 0).ToArgb());
            // One pixel is copied from sprite and mask column 2, where the mask's blue is 128,
            // onto destination 1,0, which still holds grey 100.
            f.PosAlphaMaskBlt24(des, des, spr, msk, 1, 0, 1, 1, 2, 0, 2, 0, 0, 0, 0);
            Near(Color.FromArgb(150, 75, 50), des.GetPixel(1, 0), 1);

            des = Bmp(2, 1, Color.Black);
            // Onto black, an opacity of 128 halves the sprite at pixel 0: 200 becomes 100. The
            // expectations fit pixel 1 reading sprite and mask column 2, where mask 128 and
            // opacity 128 give about a quarter: 200 becomes 50.
            f.PosAlphaMaskBlt24_WithZoom(des, des, spr, msk, 0, 0, 2, 1, 0, 0, 0, 0, 0, -2, 0, 128, 0);
            Near(Color.FromArgb(100, 25, 0), des.GetPixel(0, 0), 1);
            Near(Color.FromArgb(50, 12, 0), des.GetPixel(1, 0), 1);
        }
    }
}

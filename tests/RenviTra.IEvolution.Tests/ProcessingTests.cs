/*
 * Tests that feed effects bitmaps of 10-pixel rows from Columns, where each column has one colour,
 * and read the result back through Run. Run copies the bitmap into a viewer's image, applies the
 * effect and converts to true colour before creating the bitmap. Most checks trace exact values
 * from the column colours.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using Xunit;

namespace RenviTra.IEvolution.Tests
{
	/// <summary>
	/// The raster effects as the editor runs them: copy a bitmap into a viewer's image, process,
	/// take the bitmap back.
	/// </summary>
	public class ProcessingTests
	{
		/// <summary>
		/// width x 10, column x filled by fill(x).
		/// </summary>
		private static Bitmap Columns(int width, Func<int, Color> fill)
		{
			Bitmap bmp = new Bitmap(width, 10, PixelFormat.Format24bppRgb);
			for (int y = 0; y < 10; y++)
				for (int x = 0; x < width; x++) bmp.SetPixel(x, y, fill(x));
			return bmp;
		}

		private static Bitmap Run(Bitmap bmp, Action<IEImage> effect)
		{
			using (IEViewer viewer = new IEViewer())
			{
				viewer.Image.CopyFromImage(bmp);
				effect(viewer.Image);
				viewer.Image.ConvertToTrueColor();
				return viewer.Image.CreateBitmap();
			}
		}

		[Fact]
		public void ColourAdjustmentsMoveHueSaturationAndTemperature()
		{
			using (Bitmap bmp = Columns(4, x => Color.FromArgb(200, 50, 50)))
			{
				using (Bitmap gray = Run(bmp, img => img.ModifyHSV(0, -100, 0)))
					Assert.Equal(Color.FromArgb(200, 200, 200).ToArgb(), gray.GetPixel(1, 1).ToArgb());
				using (Bitmap green = Run(bmp, img => img.ModifyHSV(120, 0, 0)))
					Assert.Equal(Color.FromArgb(50, 200, 50).ToArgb(), green.GetPixel(1, 1).ToArgb());
			}
			using (Bitmap bmp = Columns(4, x => Color.FromArgb(128, 128, 128)))
			{
				using (Bitmap warm = Run(bmp, img => img.AdjustTemperature(3000)))
					Assert.True(warm.GetPixel(1, 1).R > warm.GetPixel(1, 1).B + 40);
				using (Bitmap cool = Run(bmp, img => img.AdjustTemperature(20000)))
					Assert.True(cool.GetPixel(1, 1).B > cool.GetPixel(1, 1).R + 40);
			}
		}

		[Fact]
		public void HistogramEqualizeSpreadsTheLevelsOverTheWholeRange()
		{
			// The four levels 100, 110, 120 and 130 each hold a quarter of the pixels, so
			// equalizing spreads them to 0, 85, 170 and 255.
			using (Bitmap bmp = Columns(4, x => Color.FromArgb(100 + x * 10, 100 + x * 10, 100 + x * 10)))
			using (Bitmap eq = Run(bmp, img => img.AutoEqualizeHistogram()))
			{
				Assert.Equal(0, eq.GetPixel(0, 0).G);
				Assert.Equal(85, eq.GetPixel(1, 0).G);
				Assert.Equal(255, eq.GetPixel(3, 0).G);
			}
			// luminance moved all the way to its cumulative share: a quarter of the pixels each
			using (Bitmap bmp = Columns(4, x => Color.FromArgb(100 + x * 10, 100 + x * 10, 100 + x * 10)))
			using (Bitmap lum = Run(bmp, img => img.AdjustLumSatHistogram(0, 100)))
			{
				// Each column's luminance moves to its cumulative share: 1/4 of 255 gives 64 for
				// the first, up to 255 for the last.
				Assert.Equal(Color.FromArgb(64, 64, 64).ToArgb(), lum.GetPixel(0, 0).ToArgb());
				Assert.Equal(Color.FromArgb(255, 255, 255).ToArgb(), lum.GetPixel(3, 0).ToArgb());
			}
		}

		[Fact]
		public void WhiteBalancesRemoveAColourCast()
		{
			// a reddish gray ramp: red 40..240, green and blue 20..120
			using (Bitmap bmp = Columns(11, x => Color.FromArgb(40 + x * 20, 20 + x * 10, 20 + x * 10)))
			{
				using (Bitmap gw = Run(bmp, img => img.WhiteBalanceGrayWorld()))
				{
					// After the gray-world balance the middle column must be neutral: red within 2
					// of green, and green equal to blue.
					Color c = gw.GetPixel(5, 0);
					Assert.InRange(c.R - c.G, -2, 2);
					Assert.Equal(c.G, c.B);
				}
				using (Bitmap aw = Run(bmp, img => img.WhiteBalanceAutoWhite()))
				{
					Assert.Equal(Color.FromArgb(255, 255, 255).ToArgb(), aw.GetPixel(10, 0).ToArgb());
					// The brightest column, 240,120,120, is scaled to white. The darkest,
					// 40,20,20, becomes 40 * 255 / 240 = 42.5 and 20 * 255 / 120 = 42.5, both
					// rounding to 43.
					Assert.Equal(Color.FromArgb(43, 43, 43).ToArgb(), aw.GetPixel(0, 0).ToArgb());
				}
				using (Bitmap go = Run(bmp, img => img.AdjustGainOffset()))
				{
					Assert.Equal(Color.Black.ToArgb(), go.GetPixel(0, 0).ToArgb());
					Assert.Equal(Color.White.ToArgb(), go.GetPixel(10, 0).ToArgb());
					// Gain and offset stretch darkest to black and brightest to white. The middle
					// column 140,70,70 gives (140 - 40) * 255 / 200 = 127.5 and (70 - 20) * 255 /
					// 100 = 127.5, both 127.
					Assert.Equal(Color.FromArgb(127, 127, 127).ToArgb(), go.GetPixel(5, 0).ToArgb());
				}
			}
		}

		[Fact]
		public void BlackAndWhiteByThresholdAndByDithering()
		{
			using (Bitmap ramp = Columns(256, x => Color.FromArgb(x, x, x)))
			using (Bitmap bw = Run(ramp, img => img.ConvertToBlackWhite(1, 100)))
			{
				// With mode 1 and cut 100, level 100 stays black and 101 becomes white.
				Assert.Equal(Color.Black.ToArgb(), bw.GetPixel(100, 5).ToArgb());
				Assert.Equal(Color.White.ToArgb(), bw.GetPixel(101, 5).ToArgb());
			}
			using (Bitmap mid = Columns(40, x => Color.FromArgb(128, 128, 128)))
				for (int mode = 0; mode <= 2; mode += 2)
					using (Bitmap bw = Run(mid, img => img.ConvertToBlackWhite(mode, 0)))
					{
						int white = 0;
						for (int y = 0; y < 10; y++)
							for (int x = 0; x < 40; x++)
							{
								Color c = bw.GetPixel(x, y);
								Assert.True(c.ToArgb() == Color.Black.ToArgb() || c.ToArgb() == Color.White.ToArgb());
								if (c.R == 255) white++;
							}
						Assert.InRange(white, 180, 220);
					}
		}

		[Theory]
		[InlineData(IEThreshMode.Mean, 0)]
		[InlineData(IEThreshMode.MeanMinMax, 0)]
		public void LocalThresholdFollowsTheNeighbourhood(IEThreshMode mode, int offset)
		{
			// a step from 60 to 90: dark for a global cut at 128, but brighter than its side
			using (Bitmap step = Columns(20, x => x < 10 ? Color.FromArgb(60, 60, 60) : Color.FromArgb(90, 90, 90)))
			using (Bitmap bw = Run(step, img => img.ConvertToBlackWhite_localThreshold(4, mode, offset)))
			{
				// The last dark column, 9, goes black next to the step. Columns 10 and 19, at
				// level 90, go white even though 90 is below a global cut of 128.
				Assert.Equal(Color.Black.ToArgb(), bw.GetPixel(9, 5).ToArgb());
				Assert.Equal(Color.White.ToArgb(), bw.GetPixel(10, 5).ToArgb());
				Assert.Equal(Color.White.ToArgb(), bw.GetPixel(19, 5).ToArgb());
			}
		}

		[Fact]
		public void ReduceColorLeavesAtMostTheNumberAsked()
		{
			using (Bitmap ramp = Columns(256, x => Color.FromArgb(x, 255 - x, x / 2)))
			using (Bitmap four = Run(ramp, img => img.ReduceColor(4)))
			using (IEImage count = new IEImage())
			{
				count.CopyFromImage(four);
				// Reducing to 4 colours must leave between 2 and 4 distinct colours.
				Assert.InRange(count.CalcImageColorCount(), 2, 4);
			}
		}

		[Fact]
		public void MedianFilterRemovesALonePixel()
		{
			using (Bitmap bmp = Columns(10, x => Color.FromArgb(50, 60, 70)))
			{
				bmp.SetPixel(5, 5, Color.White);
				using (Bitmap med = Run(bmp, img => img.MedianFilter()))
					Assert.Equal(Color.FromArgb(50, 60, 70).ToArgb(), med.GetPixel(5, 5).ToArgb());
			}
		}

		[Fact]
		public void EdgeDetectorsMarkTheStepOnly()
		{
			using (Bitmap step = Columns(30, x => x < 15 ? Color.FromArgb(40, 40, 40) : Color.FromArgb(200, 200, 200)))
			{
				using (Bitmap sobel = Run(step, img => img.EdgeDetect_Sobel()))
				{
					// The step lies between columns 14 and 15. Sobel must give 255 there and 0
					// well away from it, at columns 3 and 26.
					Assert.Equal(255, sobel.GetPixel(14, 5).R);
					Assert.Equal(0, sobel.GetPixel(3, 5).R);
					Assert.Equal(0, sobel.GetPixel(26, 5).R);
				}
				// as the editor runs it: the edge map inverted, edges black on white
				using (Bitmap sc = Run(step, img => { img.EdgeDetect_ShenCastan(0.99, 0.9, 7, 0, true); img.Negative(); }))
				{
					// After Negative the edge is black at column 14 or 15, and flat areas are
					// white.
					Assert.True(sc.GetPixel(14, 5).R == 0 || sc.GetPixel(15, 5).R == 0);
					Assert.Equal(255, sc.GetPixel(3, 5).R);
					Assert.Equal(255, sc.GetPixel(26, 5).R);
				}
			}
		}
	}
}

/*
 * Tests that load, save and reload images through IEImage and IEViewer, using files under
 * ietestdata in the base directory. TestFile deletes any earlier copy, so checks for a file's
 * existence and header see only this run. TwoColours draws the pattern that later lines sample: a
 * red block at the top left, a red strip on the right, blue elsewhere. Saves pass
 * (IEFileFormats)(-1), and the tests rely on the format then coming from the file's extension.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using Xunit;

namespace RenviTra.IEvolution.Tests
{
	public class IEImageTests
	{
		private static readonly Color Red = Color.FromArgb(200, 30, 20);
		private static readonly Color Blue = Color.FromArgb(10, 40, 220);

		private static string TestFile(string name)
		{
			string dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ietestdata");
			Directory.CreateDirectory(dir);
			string path = Path.Combine(dir, name);
			if (File.Exists(path)) File.Delete(path);
			return path;
		}

		/// <summary>
		/// Blue, with red at x &lt; 10 in the top half and red at x &gt;= 30.
		/// </summary>
		private static Bitmap TwoColours(int width = 40, int height = 20)
		{
			Bitmap bmp = new Bitmap(width, height, PixelFormat.Format24bppRgb);
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
					bmp.SetPixel(x, y, (x < 10 && y < height / 2) || x >= 30 ? Red : Blue);
			return bmp;
		}

		private static string MakePng(string name, int width, int height)
		{
			string path = TestFile(name);
			using (Bitmap bmp = TwoColours(width, height)) bmp.Save(path, ImageFormat.Png);
			return path;
		}

		[Theory]
		[InlineData("copy.bmp", 0)]
		[InlineData("copy.tif", 0)]
		[InlineData("copy.jpg", 24)]
		public void LoadedFileIsSavedInAnotherFormatWithSizePixelsAndDpi(string target, int tolerance)
		{
			string png = MakePng("source.png", 40, 20);
			string copy = TestFile(target);
			using (IEViewer viewer = new IEViewer())
			{
				Assert.True(viewer.Image.LoadImage(png));
				// The DPI is set after loading so the test can check that it survives into the
				// other format.
				viewer.Image.IOParams.DpiX = 300;
				viewer.Image.IOParams.DpiY = 300;
				viewer.Image.SaveImage(copy, (IEFileFormats)(-1));
			}
			IEImage back = new IEImage();
			Assert.True(back.LoadImage(copy));
			Assert.Equal(300, back.IOParams.DpiX);
			Assert.Equal(300, back.IOParams.DpiY);
			using (Bitmap bmp = back.CreateBitmap())
			{
				Assert.Equal(new Size(40, 20), bmp.Size);
				// Pixel 2,2 falls in the red block and 20,15 in the blue. The tolerance of 24 is
				// for JPEG's lossy storage.
				Color left = bmp.GetPixel(2, 2), right = bmp.GetPixel(20, 15);
				Assert.InRange(left.R, Red.R - tolerance, Red.R + tolerance);
				Assert.InRange(left.B, Red.B - tolerance, Red.B + tolerance);
				Assert.InRange(right.B, Blue.B - tolerance, Blue.B + tolerance);
				Assert.InRange(right.R, Blue.R - tolerance, Blue.R + tolerance);
			}
			back.Dispose();
		}

		[Fact]
		public void UnknownExtensionWritesNoFile()
		{
			string path = TestFile("picture.xyz");
			IEImage img = new IEImage();
			using (Bitmap bmp = TwoColours()) img.CopyFromImage(bmp);
			img.SaveImage(path, (IEFileFormats)(-1));
			img.Dispose();
			// An unknown extension must leave no file behind.
			Assert.False(File.Exists(path));
		}

		[Theory]
		[InlineData("copy.wbmp", new byte[] { 0, 0, 40, 20 }, false)]
		[InlineData("copy.wdp", new byte[] { 0x49, 0x49, 0xBC, 0x01 }, true)]
		public void WbmpAndJpegXrAreWrittenInTheirFormatAndLoadAgain(string target, byte[] head, bool colour)
		{
			string path = TestFile(target);
			IEImage img = new IEImage();
			using (Bitmap bmp = TwoColours()) img.CopyFromImage(bmp);
			img.SaveImage(path, (IEFileFormats)(-1));
			img.Dispose();
			// The first four bytes must match the expected header. For WBMP, the last two of them
			// are the width 40 and height 20.
			Assert.Equal(head, File.ReadAllBytes(path).Take(4));
			IEImage back = new IEImage();
			Assert.True(back.LoadImage(path));
			using (Bitmap bmp = back.CreateBitmap())
			{
				Assert.Equal(new Size(40, 20), bmp.Size);
				// WBMP is black and white: the red and the blue are both dark
				Assert.Equal((colour ? Red : Color.Black).ToArgb(), bmp.GetPixel(2, 2).ToArgb());
				// Pixel 2,15 lies below the red block, so it is blue.
				Assert.Equal((colour ? Blue : Color.Black).ToArgb(), bmp.GetPixel(2, 15).ToArgb());
			}
			back.Dispose();
		}

		[Fact]
		public void InfoOfAnOldFileKeepsThePixelsAndCarriesItsDpiIntoTheSave()
		{
			string old = TestFile("old.tif");
			string path = TestFile("new.bmp");
			IEImage img = new IEImage();
			using (Bitmap bmp = TwoColours(60, 50)) img.CopyFromImage(bmp);
			img.IOParams.DpiX = 150;
			img.IOParams.DpiY = 150;
			img.SaveImage(old, IEFileFormats.TIFF);
			img.Dispose();
			img = new IEImage();
			// the editor builds its backup paths with '\'
			img.LoadImageInfo(old.Replace('/', '\\'));
			// New 40 x 20 pixels replace the image, while the info read from the old 60 x 50 file
			// stays. The saved copy must therefore have width 40 and 150 DPI.
			using (Bitmap bmp = TwoColours()) img.CopyFromImage(bmp);
			img.SaveImage(path, (IEFileFormats)(-1));
			img.Dispose();
			IEImage back = new IEImage();
			back.LoadImageInfo(path);
			Assert.Equal(40, back.IOParams.Width);
			Assert.Equal(150, back.IOParams.DpiX);
			back.Dispose();
		}

		[Fact]
		public void ThumbnailIsReducedWhileParamsKeepTheFileSize()
		{
			string png = MakePng("big.png", 600, 400);
			IEImage img = new IEImage();
			img.IOParams.GetThumbnail = true;
			img.LoadImage(png);
			// The thumbnail's long side is 256, and 400 * 256 / 600 = 170.67 rounds to 171.
			// IOParams still reports the file's width of 600.
			Assert.Equal(new Size(256, 171), new Size(img.Width, img.Height));
			Assert.Equal(600, img.IOParams.Width);
			img.Dispose();
		}

		[Fact]
		public void ColourCountCountsDistinctColours()
		{
			IEImage img = new IEImage();
			using (Bitmap bmp = TwoColours())
			{
				bmp.SetPixel(20, 5, Color.White);
				img.CopyFromImage(bmp);
			}
			// Red, blue and the one white pixel make 3 distinct colours.
			Assert.Equal(3, img.CalcImageColorCount());
			img.Dispose();
		}

		/// <summary>
		/// The steps of the editor's magic wand: select, cast the selection to white, crop the
		/// selection's box onto black.
		/// </summary>
		private static Bitmap MagicWandMask(Bitmap bmp, int x, int y, bool maxFilter, out Rectangle box)
		{
			using (IEViewer viewer = new IEViewer())
			{
				IEImage img = viewer.Image;
				img.CopyFromImage(bmp);
				img.MagicWandMaxFilter = maxFilter;
				img.MagicWandMode = IEImage.MagicWandType.WandContiguos;
				img.MagicWandTolerance = 15;
				img.SelectMagicWand(x, y, IEImage.SelOp.None);
				// Every selected pixel is cast to white. BackColor black then fills the unselected
				// parts of the cropped box.
				img.CastColorRange(new IERGB(0, 0, 0), new IERGB(255, 255, 255), new IERGB(255, 255, 255));
				img.BackColor = Color.Black;
				box = img.SelectedBoundingBox;
				IEImage result = new IEImage();
				img.CopySelectedImageTo(result);
				Bitmap mask = result.CreateBitmap();
				result.Dispose();
				return mask;
			}
		}

		[Fact]
		public void MagicWandSelectsOnlyTheTouchedRegion()
		{
			Rectangle box;
			using (Bitmap bmp = TwoColours())
			{
				// the red block at the top left; the red strip at x >= 30 is not joined to it
				using (Bitmap mask = MagicWandMask(bmp, 3, 3, false, out box))
					Assert.Equal(new Rectangle(0, 0, 10, 10), box);
				// the blue area: its box holds the red block, which stays black
				using (Bitmap mask = MagicWandMask(bmp, 15, 5, false, out box))
				{
					// The blue area spans x 0 to 29. Its box also holds the red block, which comes
					// out black at 5,5.
					Assert.Equal(new Rectangle(0, 0, 30, 20), box);
					Assert.Equal(box.Size, mask.Size);
					Assert.Equal(Color.Black.ToArgb(), mask.GetPixel(5, 5).ToArgb());
					Assert.Equal(Color.White.ToArgb(), mask.GetPixel(15, 5).ToArgb());
					Assert.Equal(Color.White.ToArgb(), mask.GetPixel(5, 15).ToArgb());
				}
			}
		}

		[Fact]
		public void MagicWandMaxFilterGrowsTheSelectionByOnePixel()
		{
			Rectangle box;
			using (Bitmap bmp = TwoColours())
			using (Bitmap mask = MagicWandMask(bmp, 35, 5, true, out box))
			{
				// The max filter grows the strip x 30 to 39 by one pixel to the left, so the box
				// starts at 29 with width 11. Mask column 0, which is image x 29, is therefore
				// white.
				Assert.Equal(new Rectangle(29, 0, 11, 20), box);
				Assert.Equal(Color.White.ToArgb(), mask.GetPixel(0, 5).ToArgb());
			}
		}
	}
}

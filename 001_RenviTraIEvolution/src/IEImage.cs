using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace RenviTra.IEvolution
{
	/// <summary>
	/// One image of the engine: a native view (TImageEnViewContainer) that holds a bitmap, its
	/// selection and its input/output parameters. Pixels pass in and out as GDI+ bitmaps.
	/// </summary>
	public class IEImage : IDisposable
	{
		/// <summary>
		/// Handle of the native view, shared with IOParams and the other helpers.
		/// </summary>
		internal ulong hview;
		private IOParams ioparams;
		private TWainParams twainparams;
		private IOPrintPreviewParams printpreviewparams;

		private bool legacyBitmap;
		private bool simplifiedParamsDialogs = true;
		private Color backColor = Color.White;
		private bool magicWandMaxFilter;
		private int magicWandTolerance;
		private MagicWandType magicWandMode;

		/// <summary>
		/// Formats left out of every save dialog of the process (FileFormatRemove).
		/// </summary>
		private static readonly HashSet<IEFileFormats> removedFormats = new HashSet<IEFileFormats>();

		/// <summary>
		/// Formats the save dialog offers, with their extensions; the first extension is the one
		/// added to a name typed without one.
		/// </summary>
		private static readonly object[,] saveFormats = {
			{ IEFileFormats.JPEG, "JPEG Bitmap", "*.jpg;*.jpeg;*.jpe" },
			{ IEFileFormats.PNG, "Portable Network Graphics", "*.png" },
			{ IEFileFormats.TIFF, "TIFF Bitmap", "*.tif;*.tiff" },
			{ IEFileFormats.BMP, "Windows Bitmap", "*.bmp" },
			{ IEFileFormats.GIF, "CompuServe Bitmap", "*.gif" },
			{ IEFileFormats.ICO, "Windows Icon", "*.ico" },
			{ IEFileFormats.TGA, "Targa Bitmap", "*.tga;*.targa" },
			{ IEFileFormats.PXM, "Portable Pixmap", "*.ppm;*.pgm;*.pbm" },
			{ IEFileFormats.JP2, "JPEG2000", "*.jp2" },
			{ IEFileFormats.J2K, "JPEG2000 Code Stream", "*.j2k;*.jpc;*.j2c" },
			{ IEFileFormats.WBMP, "Wireless Bitmap", "*.wbmp" },
			{ IEFileFormats.WDP, "JPEG XR", "*.wdp;*.hdp;*.jxr" },
			{ IEFileFormats.WebP, "WebP", "*.webp" }
		};

		/// <summary>
		/// Pixel formats, numbered by bits per pixel.
		/// </summary>
		public enum PixelFormat
		{
			ie24RGB = 24,
			ie32RGB = 32
		}

		public enum PrintDialogs
		{
			PrintPreview = 0
		}

		public enum PrintSize { }
		public enum PrintHorizontalPos { }
		public enum PrintVerticalPos { }

		[Flags]
		public enum PreviewParamsOptions
		{
			ImageData = 1,
			AppliedParams = 2,
			PRV_POPUP = 4
		}

		[Flags]
		public enum ImProcPages
		{
			ImPageHistogram = 1
		}

		public enum MagicWandType
		{
			WandContiguos = 0,
			WandGlobal = 1
		}

		public enum SelOp
		{
			None = 0
		}

		public IEImage()
		{
			hview = TImageEnViewContainer.TImageEnViewContainerCreate(IntPtr.Zero);
			ioparams = new IOParams(hview);
			twainparams = new TWainParams(hview);
			printpreviewparams = new IOPrintPreviewParams(hview);
		}

		/// <summary>
		/// The handle is cleared, so a second Dispose or the finalizer destroys nothing twice.
		/// </summary>
		public void Dispose()
		{
			if (hview != 0) TImageEnViewContainer.TImageEnViewContainerDestroy(hview);
			hview = 0;
			GC.SuppressFinalize(this);
		}

		~IEImage()
		{
			Dispose();
		}

		public IOParams IOParams { get { return ioparams; } }
		public TWainParams TWainParams { get { return twainparams; } }
		public IOPrintPreviewParams PrintPreviewParams { get { return printpreviewparams; } }

		public bool LegacyBitmap
		{
			get { return legacyBitmap; }
			set { legacyBitmap = value; TImageEnViewContainer.TImageEnViewSetLegacyBitmap(hview, value); }
		}

		public bool SimplifiedParamsDialogs
		{
			get { return simplifiedParamsDialogs; }
			set { simplifiedParamsDialogs = value; TImageEnViewContainer.TImageEnViewIOSetSimplifiedParamsDialogs(hview, value); }
		}

		/// <summary>
		/// Fills what CopySelectedImageTo leaves outside the selection.
		/// </summary>
		public Color BackColor
		{
			get { return backColor; }
			set { backColor = value; TImageEnViewContainer.TImageEnViewSetBackground(hview, new IERGB(value)); }
		}

		public int Width { get { return TImageEnViewContainer.TImageEnViewGetBitmapWidth(hview); } }
		public int Height { get { return TImageEnViewContainer.TImageEnViewGetBitmapHeight(hview); } }

		#region Pixels

		/// <summary>
		/// Replaces the image by a copy of the bitmap. 24 and 32 bits per pixel are copied as they
		/// are; any other format is first drawn into a 24-bit copy.
		/// </summary>
		public void CopyFromImage(Bitmap source)
		{
			Bitmap src = source;
			int bpp = System.Drawing.Image.GetPixelFormatSize(source.PixelFormat);
			if (source.PixelFormat != System.Drawing.Imaging.PixelFormat.Format24bppRgb && source.PixelFormat != System.Drawing.Imaging.PixelFormat.Format32bppArgb && source.PixelFormat != System.Drawing.Imaging.PixelFormat.Format32bppRgb)
			{
				src = new Bitmap(source.Width, source.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				using (Graphics g = Graphics.FromImage(src)) g.DrawImage(source, 0, 0, source.Width, source.Height);
				bpp = 24;
			}
			BitmapData data = src.LockBits(new Rectangle(0, 0, src.Width, src.Height), ImageLockMode.ReadOnly, src.PixelFormat);
			try
			{
				// Origin 0: the first row in memory is the top row.
				TImageEnViewContainer.TIEBitmapCopyFromMemory(hview, data.Scan0, src.Width, src.Height, bpp, 0, data.Stride);
			}
			finally
			{
				src.UnlockBits(data);
				if (!ReferenceEquals(src, source)) src.Dispose();
			}
		}

		/// <summary>
		/// Returns a new bitmap with a copy of the image: 32-bit ARGB when the image has an alpha
		/// channel, else 24-bit RGB. The bitmap carries the image's DPI.
		/// </summary>
		public Bitmap CreateBitmap()
		{
			int w = Width, h = Height;
			if (w <= 0 || h <= 0) throw new InvalidOperationException("The image is empty.");
			bool alpha = TImageEnViewContainer.TImageEnViewGetPixelFormat(hview) == (int)PixelFormat.ie32RGB;
			Bitmap bmp = new Bitmap(w, h, alpha ? System.Drawing.Imaging.PixelFormat.Format32bppArgb : System.Drawing.Imaging.PixelFormat.Format24bppRgb);
			BitmapData data = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp.PixelFormat);
			try
			{
				TImageEnViewContainer.TImageEnViewCopyBitmapToBuffer(hview, data.Scan0, data.Stride);
			}
			finally
			{
				bmp.UnlockBits(data);
			}
			if (ioparams.DpiX > 0 && ioparams.DpiY > 0) bmp.SetResolution(ioparams.DpiX, ioparams.DpiY);
			return bmp;
		}

		/// <summary>
		/// The image of the current layer as a bitmap (the whole image while there are no layers).
		/// </summary>
		public Bitmap GetNetImage()
		{
			return CreateBitmap();
		}

		#endregion

		#region Input/output

		/// <summary>
		/// Loads the file, of whatever format its content shows; with IOParams.GetThumbnail set, a
		/// reduced image. IOParams then holds the file's size and DPI. Returns false when nothing
		/// could be read.
		/// </summary>
		public bool LoadImage(string fileName)
		{
			TImageEnViewContainer.TImageEnViewIOLoadFromFile(hview, fileName, -1);
			return Width > 0;
		}

		/// <summary>
		/// Reads only the file's parameters (size, DPI, metadata) into IOParams; the pixels stay.
		/// The metadata is written again by the next SaveImage.
		/// </summary>
		public void LoadImageInfo(string fileName)
		{
			TImageEnViewContainer.TImageEnViewIOParamsFromFile(hview, fileName);
		}

		/// <summary>
		/// Writes the image with the DPI of IOParams. A format of -1 takes the format from the
		/// extension. Where the format can't be written, no file is made.
		/// </summary>
		public void SaveImage(string fileName, IEFileFormats format)
		{
			TImageEnViewContainer.TImageEnViewIOSaveToFile(hview, fileName, (int)format);
		}

		/// <summary>
		/// Leaves the format out of the save dialogs of every image from now on.
		/// </summary>
		public static void FileFormatRemove(IEFileFormats format)
		{
			removedFormats.Add(format);
		}

		/// <summary>
		/// Shows a save dialog and returns the chosen path, or "" when cancelled. An empty filter
		/// lists the formats the engine writes; extendedFilters ("Name|*.ext") are added after.
		/// filterIndex 0 selects the first entry.
		/// </summary>
		public string ExecuteSaveDialog(string initialDir, string initialFileName, bool alwaysAnimate, int filterIndex, string extendedFilters, string title, string filter)
		{
			if (string.IsNullOrEmpty(filter))
			{
				List<string> parts = new List<string>();
				for (int i = 0; i < saveFormats.GetLength(0); i++)
				{
					if (removedFormats.Contains((IEFileFormats)saveFormats[i, 0])) continue;
					parts.Add(saveFormats[i, 1] + " (" + saveFormats[i, 2] + ")|" + saveFormats[i, 2]);
				}
				filter = string.Join("|", parts.ToArray());
			}
			if (!string.IsNullOrEmpty(extendedFilters)) filter = filter + "|" + extendedFilters;
			using (SaveFileDialog dlg = new SaveFileDialog())
			{
				dlg.Filter = filter;
				dlg.FilterIndex = filterIndex + 1;
				dlg.InitialDirectory = initialDir;
				dlg.FileName = initialFileName;
				dlg.Title = title;
				dlg.OverwritePrompt = false;
				return dlg.ShowDialog() == DialogResult.OK ? dlg.FileName : "";
			}
		}

		/// <summary>
		/// Shows the image in a print preview, fitted to the page margins, from which it can be
		/// printed. Without a printer there is no page to preview: the user is told and false is
		/// returned.
		/// </summary>
		public bool PrintPreviewDialog(PrintDialogs dialogType, string taskName, bool printAnnotations, string caption)
		{
			if (PrinterSettings.InstalledPrinters.Count == 0)
			{
				MessageBox.Show("No printers are installed.", caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}
			using (Bitmap bmp = CreateBitmap())
			using (PrintDocument doc = new PrintDocument())
			using (PrintPreviewDialog dlg = new PrintPreviewDialog())
			{
				doc.DocumentName = taskName;
				doc.PrintPage += delegate (object sender, PrintPageEventArgs e)
				{
					Rectangle m = e.MarginBounds;
					float scale = Math.Min((float)m.Width / bmp.Width, (float)m.Height / bmp.Height);
					e.Graphics.DrawImage(bmp, m.X, m.Y, bmp.Width * scale, bmp.Height * scale);
				};
				dlg.Document = doc;
				dlg.Text = caption;
				dlg.ShowDialog();
				return true;
			}
		}

		public void SelectTWainSource()
		{
			TImageEnViewContainer.TImageEnViewIOSelectTWainSource(hview);
		}

		public bool AcquireFromTWain()
		{
			return TImageEnViewContainer.TImageEnViewIOAcquireFromTWain(hview);
		}

		#endregion

		#region Processing

		public PreviewParamsOptions PreviewParams
		{
			get { return (PreviewParamsOptions)TImageEnViewContainer.TImageEnViewGetPreviewParams(hview); }
			set { TImageEnViewContainer.TImageEnViewSetPreviewParams(hview, (int)value); }
		}

		/// <summary>
		/// The engine's preview dialog; its one page the program opens is the histogram, shown
		/// here as the counts of luminance (gray) and of red, green and blue (lines) over 0..255.
		/// The image stays as it is. Returns true when closed with OK.
		/// </summary>
		public bool DoImageProcessingPreviews(ImProcPages pages)
		{
			int[,] hist = new int[4, 256];
			int top = 1;
			using (Bitmap bmp = CreateBitmap())
			{
				BitmapData data = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
				int[] px = new int[bmp.Width * bmp.Height];
				System.Runtime.InteropServices.Marshal.Copy(data.Scan0, px, 0, px.Length);
				bmp.UnlockBits(data);
				foreach (int p in px)
				{
					int r = p >> 16 & 255, g = p >> 8 & 255, b = p & 255;
					int[] v = { (r * 299 + g * 587 + b * 114) / 1000, r, g, b };
					for (int k = 0; k < 4; k++) top = Math.Max(top, ++hist[k, v[k]]);
				}
			}
			using (Form dlg = new Form())
			using (Button ok = new Button())
			using (Button cancel = new Button())
			{
				dlg.Text = "Histogram";
				dlg.ClientSize = new Size(532, 330);
				dlg.StartPosition = FormStartPosition.CenterParent;
				ok.Text = "OK";
				ok.DialogResult = DialogResult.OK;
				ok.SetBounds(364, 296, 75, 25);
				cancel.Text = "Cancel";
				cancel.DialogResult = DialogResult.Cancel;
				cancel.SetBounds(447, 296, 75, 25);
				dlg.Controls.Add(ok);
				dlg.Controls.Add(cancel);
				dlg.AcceptButton = ok;
				dlg.CancelButton = cancel;
				dlg.Paint += delegate (object sender, PaintEventArgs e)
				{
					Pen[] pens = { Pens.Gray, Pens.Red, Pens.Green, Pens.Blue };
					e.Graphics.FillRectangle(Brushes.White, 10, 10, 512, 276);
					for (int k = 0; k < 4; k++)
						for (int i = 0; i < 256; i++)
						{
							int h = hist[k, i] * 270 / top;
							if (k == 0) e.Graphics.DrawLine(pens[0], 10 + i * 2, 286, 10 + i * 2, 286 - h);
							else if (i > 0) e.Graphics.DrawLine(pens[k], 8 + i * 2, 286 - hist[k, i - 1] * 270 / top, 10 + i * 2, 286 - h);
						}
				};
				return dlg.ShowDialog() == DialogResult.OK;
			}
		}

		/// <summary>
		/// Counts the distinct RGB colours of the image.
		/// </summary>
		public int CalcImageColorCount()
		{
			return TImageEnViewContainer.TImageEnViewProcCalcImageNumColors(hview);
		}

		public void Blur(double radius) { TImageEnViewContainer.TImageEnViewProcBlur(hview, radius); }
		public void ModifyHSV(int hue, int sat, int val) { TImageEnViewContainer.TImageEnViewProcHSVvar(hview, hue, sat, val); }
		public void AutoEqualizeHistogram() { TImageEnViewContainer.TImageEnViewProcHistAutoEqualize(hview); }
		public void AdjustLumSatHistogram(double saturation, double luminance) { TImageEnViewContainer.TImageEnViewProcAdjustLumSatHistogram(hview, saturation, luminance); }
		public void AdjustTemperature(int temperature) { TImageEnViewContainer.TImageEnProcAdjustTemperature(hview, temperature); }
		public void AdjustGainOffset() { TImageEnViewContainer.TImageEnViewProcAdjustGainOffset(hview); }
		public void WhiteBalanceAutoWhite() { TImageEnViewContainer.TImageEnViewProcWhiteBalance_AutoWhite(hview); }
		public void WhiteBalanceGrayWorld() { TImageEnViewContainer.TImageEnViewProcWhiteBalance_GrayWorld(hview); }
		public void ConvertToTrueColor() { TImageEnViewContainer.TImageEnViewProcConvertTo24Bit(hview); }
		public void ReduceColor(int numColors) { TImageEnViewContainer.TImageEnViewProcConvertTo(hview, numColors); }
		public void RemoveRedEyes() { TImageEnViewContainer.TImageEnViewProcRemoveRedEyes(hview); }
		public void Negative() { TImageEnViewContainer.TImageEnViewProcNegative(hview); }
		public void EdgeDetect_Sobel() { TImageEnViewContainer.TImageEnViewProcEdgeDetect_Sobel(hview); }

		public void EdgeDetect_ShenCastan(double ratio, double smooth, int windowSize, int thinFactor, bool doHysteresis)
		{
			TImageEnViewContainer.TImageEnViewProcEdgeDetect_ShenCastan(hview, ratio, smooth, windowSize, thinFactor, doHysteresis);
		}

		/// <summary>
		/// A 3x3 median with no change of brightness or contrast.
		/// </summary>
		public void MedianFilter()
		{
			TImageEnViewContainer.TImageEnViewProcMedianFilter(hview, 3, 3, 0, 0, 1, 0, 0);
		}

		/// <summary>
		/// mode 0 dithers ordered, 1 cuts at threshold, 2 dithers by Floyd-Steinberg.
		/// </summary>
		public void ConvertToBlackWhite(int mode, int threshold)
		{
			if (mode == 0) TImageEnViewContainer.TImageEnViewProcConvertToBWOrdered(hview);
			else if (mode == 1) TImageEnViewContainer.TImageEnViewProcConvertToBWThreshold(hview, threshold);
			else TImageEnViewContainer.TImageEnViewProcConvertToBW_FloydSteinberg(hview);
		}

		public void ConvertToBlackWhite_localThreshold(int winSize = 4, IEThreshMode mode = IEThreshMode.Mean, int offset = 0)
		{
			TImageEnViewContainer.TImageEnViewProcConvertToBWLocalThreshold(hview, winSize, (int)mode, offset);
		}

		#endregion

		#region Layers

		public AntialiasMode LayersRotationFilter
		{
			get { return (AntialiasMode)TImageEnViewContainer.TImageEnViewGetSet_LayersRotationFilter(hview, false, 0); }
			set { TImageEnViewContainer.TImageEnViewGetSet_LayersRotationFilter(hview, true, (int)value); }
		}

		public int LayersCount { get { return TImageEnViewContainer.TImageEnViewLayersGetCount(hview); } }

		public int LayersCurrent
		{
			get { return TImageEnViewContainer.TImageEnViewLayersGetCurrent(hview); }
			set { TImageEnViewContainer.TImageEnViewLayersSetCurrent(hview, value); }
		}

		public IELayer CurrentLayer { get { return new IELayer(hview, LayersCurrent); } }

		/// <summary>
		/// layer -1 means every layer.
		/// </summary>
		public void LayersFixRotations(int layer = -1) { TImageEnViewContainer.TImageEnViewLayersFixRotations(hview, layer); }
		public void LayersFixBorders(int layer = -1) { TImageEnViewContainer.TImageEnViewLayersFixBorders(hview, layer); }

		#endregion

		#region Selection

		public bool MagicWandMaxFilter
		{
			get { return magicWandMaxFilter; }
			set { magicWandMaxFilter = value; TImageEnViewContainer.TImageEnViewSetMagicWandMaxFilter(hview, value); }
		}

		public int MagicWandTolerance
		{
			get { return magicWandTolerance; }
			set { magicWandTolerance = value; TImageEnViewContainer.TImageEnViewSetMagicWandTolerance(hview, value); }
		}

		public MagicWandType MagicWandMode
		{
			get { return magicWandMode; }
			set { magicWandMode = value; TImageEnViewContainer.TImageEnViewSetMagicWandMode(hview, (int)value); }
		}

		/// <summary>
		/// Selects the pixels whose colour lies within MagicWandTolerance of the pixel at x,y:
		/// those joined to it (WandContiguos) or all of them (WandGlobal).
		/// </summary>
		public void SelectMagicWand(int x, int y, SelOp op)
		{
			TImageEnViewContainer.TImageEnViewSelectMagicWand(hview, x, y, (int)op);
		}

		/// <summary>
		/// Within the selection (the whole image when there is none), pixels whose red, green and
		/// blue each lie between those of beginColor and endColor become castColor.
		/// </summary>
		public void CastColorRange(IERGB beginColor, IERGB endColor, IERGB castColor)
		{
			TImageEnViewContainer.TImageEnViewProcCastColorRange(hview, beginColor, endColor, castColor);
		}

		/// <summary>
		/// The smallest rectangle holding the selection; empty when nothing is selected.
		/// </summary>
		public Rectangle SelectedBoundingBox
		{
			get
			{
				return Rectangle.FromLTRB(TImageEnViewContainer.TImageEnViewGetSelectBoundingBox(hview, 0), TImageEnViewContainer.TImageEnViewGetSelectBoundingBox(hview, 1),
					TImageEnViewContainer.TImageEnViewGetSelectBoundingBox(hview, 2), TImageEnViewContainer.TImageEnViewGetSelectBoundingBox(hview, 3));
			}
		}

		/// <summary>
		/// Copies the bounding box of the selection into destination; pixels outside the selection
		/// get BackColor.
		/// </summary>
		public void CopySelectedImageTo(IEImage destination)
		{
			TImageEnViewContainer.TImageEnViewCopySelectionToBitmap(hview, destination.hview);
		}

		#endregion
	}

	/// <summary>
	/// One layer of an image, read live from the view.
	/// </summary>
	public class IELayer
	{
		private ulong hview;
		private int idx;

		internal IELayer(ulong hView, int index)
		{
			hview = hView;
			idx = index;
		}

		public double Opacity { get { return TImageEnViewContainer.TImageEnViewLayersGetSetOpacity(hview, idx, false, 0); } }
		public int PosX { get { return TImageEnViewContainer.TImageEnViewLayerGetPosXY(hview, idx, 0); } }
		public int PosY { get { return TImageEnViewContainer.TImageEnViewLayerGetPosXY(hview, idx, 1); } }
		public bool Visible { get { return TImageEnViewContainer.TImageEnViewLayerGetVisible(hview, idx); } }
	}
}

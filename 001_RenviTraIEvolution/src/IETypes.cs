using System;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace RenviTra.IEvolution
{
	/// <summary>
	/// A 24-bit colour as the engine stores it: three bytes in the order blue, green, red, passed
	/// by value to the imports.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct IERGB
	{
		public byte b;
		public byte g;
		public byte r;

		public IERGB(int red, int green, int blue)
		{
			r = (byte)red;
			g = (byte)green;
			b = (byte)blue;
		}

		/// <summary>
		/// The alpha of the colour is dropped.
		/// </summary>
		public IERGB(Color color) : this(color.R, color.G, color.B)
		{
		}
	}

	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct IERGBA
	{
		public byte b;
		public byte g;
		public byte r;
		public byte a;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct IERGB48
	{
		public ushort b;
		public ushort g;
		public ushort r;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct IECMYK
	{
		public byte c;
		public byte m;
		public byte y;
		public byte k;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct IERect
	{
		public int X;
		public int Y;
		public int Width;
		public int Height;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct IEPoint
	{
		public int X;
		public int Y;
	}

	/// <summary>
	/// The four corners x0,y0 to x3,y3, in the order of TImageEnProcPerspectiveDraw.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct IEQuadCoords
	{
		public int x0, y0, x1, y1, x2, y2, x3, y3;
	}

	/// <summary>
	/// Result of TImageEnViewProcGetDominantColor: the share of the image and the colour.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct RetVal1
	{
		public int Percentage;
		public IERGB Color;
	}

	/// <summary>
	/// File formats as the engine numbers them. -1 (no member) lets the engine choose: by content
	/// when loading, by the file extension when saving.
	/// </summary>
	public enum IEFileFormats
	{
		BMP = 1,
		JPEG = 2,
		PNG = 3,
		TIFF = 4,
		GIF = 5,
		ICO = 6,
		TGA = 7,
		PXM = 8,
		JP2 = 9,
		J2K = 10,
		WBMP = 11,
		WDP = 12,
		WebP = 13,
		PSD = 14,
		EPS = 15,
		INFO = 16,
		JpegNewJFIF = 17,
		JpegNewExif = 18,
		IFF_ILBM = 19
	}

	/// <summary>
	/// Annotation kinds, as set by TImageEnVectSetObjKind in the IEObject* constructors.
	/// </summary>
	public enum IEObjectType
	{
		Line = 1,
		Box = 2,
		Ellipse = 3,
		Arc = 4,
		Bitmap = 5,
		Text = 6,
		Ruler = 7,
		Polyline = 8,
		Angle = 9,
		Memo = 10,
		LineLabel = 11
	}

	public enum IEScrollBars
	{
		None = 0,
		Horizontal = 1,
		Vertical = 2,
		Both = 3
	}

	public enum IEBorderStyle
	{
		None = 0,
		Ctl3D = 1
	}

	/// <summary>
	/// The remaining enums are passed to and from the engine only as integers.
	/// </summary>
	public enum IEResampleFilter { }
	public enum IEObjectShape { }
	public enum RenderOperation { }
	public enum IERCenter { }
	public enum UndoModeType { }
	public enum IEPenStyles { }
	public enum IEBrushStyles { }
	public enum IEObjectStyles { }
	public enum IEMeasureUnits { }
	public enum IELanguage { }
	public enum IEFontStyle { }
	public enum IOPages { }

	/// <summary>
	/// Local threshold kinds of ConvertToBlackWhite_localThreshold.
	/// </summary>
	public enum IEThreshMode
	{
		Mean = 0,
		Median = 1,
		MeanMinMax = 2
	}

	public enum AntialiasMode
	{
		AntialiasNone = 0,
		AntialiasLow = 1
	}

	/// <summary>
	/// Thin wrappers that share a native handle with the object that made them.
	/// </summary>
	public class IEHandleWrapper
	{
		internal ulong handle;

		internal IEHandleWrapper(ulong Handle)
		{
			handle = Handle;
		}
	}

	public class IPTC_Info : IEHandleWrapper { internal IPTC_Info(ulong h) : base(h) { } }
	public class DICOM_Info : IEHandleWrapper { internal DICOM_Info(ulong h) : base(h) { } }
	public class JPEGMarkers : IEHandleWrapper { internal JPEGMarkers(ulong h) : base(h) { } }
	public class IEImagingAnnotations : IEHandleWrapper { internal IEImagingAnnotations(ulong h) : base(h) { } }
	public class IEDictionary : IEHandleWrapper { internal IEDictionary(ulong h) : base(h) { } }
	public class IETagsHandler : IEHandleWrapper { internal IETagsHandler(ulong h) : base(h) { } }

	/// <summary>
	/// Scanner settings of a view, kept in the engine's TWAIN integer table.
	/// </summary>
	public class TWainParams : IEHandleWrapper
	{
		internal TWainParams(ulong h) : base(h) { }

		public bool UseScannerDialog
		{
			get { return TImageEnViewContainer.TIETWainParamsGetValInteger(handle, 0) != 0; }
			set { TImageEnViewContainer.TIETWainParamsSetValInteger(handle, 0, value ? 1 : 0); }
		}
	}

	/// <summary>
	/// Print preview settings of a view, kept in the engine's print preview table.
	/// </summary>
	public class IOPrintPreviewParams : IEHandleWrapper
	{
		internal IOPrintPreviewParams(ulong h) : base(h) { }

		public enum IOSize
		{
			PrevNormal = 0,
			PrevFitToPage = 1,
			PrevStretchToPage = 2,
			PrevSpecifiedSize = 3,
			PrevCustom = 4
		}

		public IOSize Size
		{
			get { return (IOSize)(int)TImageEnViewContainer.TIOPrintPreviewParamsGet(handle, 0); }
			set { TImageEnViewContainer.TIOPrintPreviewParamsSet(handle, 0, (int)value); }
		}
	}

	/// <summary>
	/// Base of the animations an IEMulti can run; a subclass owns the native animation object.
	/// </summary>
	public abstract class IEAnimation
	{
		/// <summary>
		/// Set once a view owns the native object, so this wrapper no longer destroys it.
		/// </summary>
		public bool ExternalDestroy;

		internal abstract ulong getHandle();
	}

	public class IEProgressEventArgs : EventArgs
	{
		public int Percentage;

		public IEProgressEventArgs(int percentage)
		{
			Percentage = percentage;
		}
	}

	/// <summary>
	/// Would hand a managed stream to the engine. The engine exports no stream bridge, so this
	/// fails openly instead of passing a handle the engine cannot read.
	/// </summary>
	internal class TIEXStream : IDisposable
	{
		internal ulong delphistream;

		internal TIEXStream(Stream stream)
		{
			throw new NotSupportedException("The imaging engine has no stream bridge; use a file.");
		}

		public void Dispose()
		{
		}
	}

	internal static class IEUtils
	{
		/// <summary>
		/// Reads a zero-terminated ANSI string from a buffer filled by the engine.
		/// </summary>
		internal static string CreateStringFromByte(byte[] buffer)
		{
			int len = Array.IndexOf(buffer, (byte)0);
			if (len < 0) len = buffer.Length;
			return Encoding.Default.GetString(buffer, 0, len);
		}
	}
}

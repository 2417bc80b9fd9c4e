/*
 * Wraps a native image-parameter object, reached through the handle in hview, as a .NET class with
 * one typed property per setting on top of a few generic native accessors. Each scalar property
 * forwards to TImageEnViewContainer with the handle and a fixed slot number. The property's type
 * picks the integer, double, string, wide-string, RGB or double-array accessor, and booleans and
 * enums are converted on the way. Strings come back as native UTF-16 buffers that are copied into
 * managed strings and then released with IEFreeMem. Nested structs group several double slots,
 * such as the parts of a GPS coordinate, into one value, and the constructor builds the IPTC,
 * DICOM, annotation, JPEG-marker and dictionary helpers once from the same handle. Apart from
 * those helpers nothing is cached, so every read reflects whatever the last load, set or reset
 * left in the native object.
 */
using System;
using System.Runtime.InteropServices;
using System.IO;

namespace RenviTra.IEvolution
{
	/// <summary>
	/// Only code in this assembly can create an instance, because the constructor is internal, and
	/// an instance keeps no copy of the values it exposes: each property get is a fresh native
	/// call. A slot number is read by the accessor it is passed to. Integer slot 47
	/// (PNG_Interlaced), double slot 47 (EXIF_GPSTimeStampHour) and string slot 47
	/// (EXIF_GPSDateStamp) therefore go through three different calls. A new property needs a
	/// number not yet used in its own accessor family, and its getter and setter must use the same
	/// number.
	/// </summary>
	public class IOParams
	{
		/// <summary>
		/// Native handle passed as the first argument of every TImageEnViewContainer call in this
		/// class. It is set once in the constructor and never reassigned, so one IOParams always
		/// addresses the same native object for its whole lifetime.
		/// </summary>
		private ulong hview;
		/// <summary>
		/// Helper objects are created once with the same handle and returned unchanged by the
		/// IPTC_Info, DICOM_Info, ImagingAnnotations and JPEG_Markers properties, so every caller
		/// of one IOParams shares the same helper instance.
		/// </summary>
		private IPTC_Info iptc_info;
		private DICOM_Info dicom_info;
		private IEImagingAnnotations imagingannotations;
		private JPEGMarkers jpegmarkers;
		/// <summary>
		/// Unlike the other helpers, this one is built from a separate handle that
		/// TIOParamsValsGetDict returns for hview. That handle is fetched once, at construction,
		/// and not again on each Dict read.
		/// </summary>
		private IEDictionary dict;

		/// <summary>
		/// Assigns the field first because each following line reads the field hview, not the
		/// parameter hView. With the first line moved below the others, every helper would receive
		/// the field's default value of 0 instead of the real handle.
		/// </summary>
		internal IOParams(ulong hView)
		{
			hview = hView;
			iptc_info = new IPTC_Info(hview);
			dicom_info = new DICOM_Info(hview);
			imagingannotations = new IEImagingAnnotations(hview);
			jpegmarkers = new JPEGMarkers(hview);
			dict = new IEDictionary(TImageEnViewContainer.TIOParamsValsGetDict(hview));
		}

		/// <summary>
		/// Name-based access for settings that have no typed property here. Both the name and the
		/// value travel as strings, and any lookup of prop or parsing of value happens on the
		/// native side, so a misspelled name is not caught by this method.
		/// </summary>
		public void SetProperty(string prop, string value)
		{
			TImageEnViewContainer.TIOParamsValsSetProperty(hview, prop, value);
		}

		/// <summary>
		/// Read counterpart of SetProperty. The native call returns a UTF-16 buffer that this
		/// method must release. It copies the buffer with Marshal.PtrToStringUni, which yields null
		/// for a zero pointer, then frees it with IEFreeMem before returning the managed copy.
		/// </summary>
		public string GetProperty(string prop)
		{
			IntPtr s = TImageEnViewContainer.TIOParamsValsGetProperty(hview, prop);
			// The copy has to be made before IEFreeMem runs. With these two steps swapped,
			// PtrToStringUni would read memory that had already been released. Every string getter
			// in this class repeats this order.
			string ret = Marshal.PtrToStringUni(s);
			TImageEnViewContainer.IEFreeMem(s);
			return ret;
		}
		/// <summary>
		/// Writes the whole parameter set to a file given by path. The file format, overwriting and
		/// any error reporting are handled entirely by the native call.
		/// </summary>
		public void Save(string filename)
		{
			TImageEnViewContainer.TIOParamsValsSaveToFile(hview, filename);
		}

		/// <summary>
		/// Saves to a .NET Stream by wrapping it in a TIEXStream and handing the wrapper's
		/// delphistream handle to the native side, which cannot take a managed Stream directly.
		/// </summary>
		public void Save(Stream stream)
		{
			TIEXStream ws = new TIEXStream(stream);
			// The finally block disposes the wrapper whether the native save returns or throws, so
			// a failed write does not leave the wrapper alive. Any exception still reaches the
			// caller after the disposal.
			try
			{
				TImageEnViewContainer.TIOParamsValsSaveToStream(hview, ws.delphistream);
			}
			finally
			{
				ws.Dispose();
			}
		}

		/// <summary>
		/// Reads parameters from a file given by path. Because nothing is cached on the managed
		/// side, all properties read afterwards reflect the loaded values.
		/// </summary>
		public void Load(string filename)
		{
			TImageEnViewContainer.TIOParamsValsLoadFromFile(hview, filename);
		}

		/// <summary>
		/// Counterpart of Save(Stream), with the same wrap, call and dispose sequence around the
		/// native load.
		/// </summary>
		public void Load(Stream stream)
		{
			TIEXStream ws = new TIEXStream(stream);
			// As in Save(Stream), try/finally ties the wrapper's lifetime to this one call, so a
			// load that throws still disposes it.
			try
			{
				TImageEnViewContainer.TIOParamsValsLoadFromStream(hview, ws.delphistream);
			}
			finally
			{
				ws.Dispose();
			}
		}

		/// <summary>
		/// Read-only, since this class has no setter for string slot 0. The getter uses the same
		/// copy-then-free sequence as GetProperty.
		/// </summary>
		public string FileName
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 0);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
		}
		/// <summary>
		/// Read-only string slot 1, fetched and freed the same way as FileName.
		/// </summary>
		public string FileFormatDescription
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 1);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
		}
		/// <summary>
		/// The raw integer in slot 101 is cast to IEFileFormats without checking that it names a
		/// member. A number the enum does not define comes back as an unnamed enum value rather
		/// than an exception, and the setter sends (int)value unchecked.
		/// </summary>
		public IEFileFormats FileFormat
		{
			get
			{
				return (IEFileFormats)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 101);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 101, (int)value);
			}
		}
		/// <summary>
		/// BitsPerSample and SamplesPerPixel, like every plain int property in this class, pass
		/// values through unchanged in both directions. No range is checked here, so 0 or a
		/// negative number reaches the native object exactly as given.
		/// </summary>
		public int BitsPerSample
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 0);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 0, value);
			}
		}
		public int SamplesPerPixel
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 1);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 1, value);
			}
		}
		/// <summary>
		/// Width and Height use integer slots 2 and 3. These are separate from OriginalWidth and
		/// OriginalHeight (111, 112), JPEG_OriginalWidth and JPEG_OriginalHeight (37, 38) and
		/// EXIF_ImageWidth and EXIF_ImageHeight (64, 65). Writing one of these properties does not
		/// update the others in this code.
		/// </summary>
		public int Width
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 2);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 2, value);
			}
		}
		public int Height
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 3);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 3, value);
			}
		}
		public int DpiX
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 4);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 4, value);
			}
		}
		public int DpiY
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 5);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 5, value);
			}
		}
		/// <summary>
		/// General image index and count in integer slots 84 and 85. These are distinct from the
		/// format-specific index slots used further down: TIFF 7, GIF 17, ICO 43, CUR 44 and DCX
		/// 77.
		/// </summary>
		public int ImageIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 84);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 84, value);
			}
		}
		public int ImageCount
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 85);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 85, value);
			}
		}
		/// <summary>
		/// Booleans are stored as integers: any nonzero value reads as true, and a write stores
		/// exactly 1 or 0. For example, if the native slot holds 2, the getter returns true, and
		/// assigning that result back stores 1, so the original 2 is not preserved.
		/// </summary>
		public bool GetThumbnail
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 86) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 86, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// Same integer-to-boolean mapping as GetThumbnail, on integer slot 118.
		/// </summary>
		public bool IsResource
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 118) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 118, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// General orientation flag on integer slot 106. TIFF_EnableAdjustOrientation (16) and
		/// JPEG_EnableAdjustOrientation (81) use their own slots, and nothing in this class keeps
		/// the three in step.
		/// </summary>
		public bool EnableAdjustOrientation
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 106) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 106, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// Forwards to the native default reset. No value is cached here, so every later property
		/// read sees the defaults. The helper objects keep their references because they are not
		/// recreated.
		/// </summary>
		public void SetToDefaultValues()
		{
			TImageEnViewContainer.TIOParamsValsSetDefaultParams(hview);
		}
		/// <summary>
		/// Enum setters send (int)value, the member's numeric value, so renumbering a
		/// TIFFCompression member would change what gets stored. TIFFCompression.LZW, for example,
		/// is sent as 5, and a stored 11 reads back as Unknown.
		/// </summary>
		public TIFFCompression TIFF_Compression
		{
			get
			{
				return (TIFFCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 6);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 6, (int)value);
			}
		}
		/// <summary>
		/// TIFF_ZIPCompression uses integer slot 105 and is independent of TIFF_Compression in slot
		/// 6. Nothing here sets one when the other changes.
		/// </summary>
		public TIFFZIPCompression TIFF_ZIPCompression
		{
			get
			{
				return (TIFFZIPCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 105);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 105, (int)value);
			}
		}
		/// <summary>
		/// TIFFByteOrder.BigEndian is 0, so a slot left at zero reads as BigEndian and not as an
		/// undefined value.
		/// </summary>
		public TIFFByteOrder TIFF_ByteOrder
		{
			get
			{
				return (TIFFByteOrder)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 104);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 104, (int)value);
			}
		}
		/// <summary>
		/// TIFF-specific page selection in slot 7, kept apart from the general ImageIndex in slot
		/// 84.
		/// </summary>
		public int TIFF_ImageIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 7);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 7, value);
			}
		}
		/// <summary>
		/// TIFF_GetTile and TIFF_SubIndex forward without validation. What a given number selects
		/// is decided on the native side.
		/// </summary>
		public int TIFF_GetTile
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 109);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 109, value);
			}
		}
		public int TIFF_SubIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 103);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 103, value);
			}
		}
		/// <summary>
		/// Read-only integer slot 8. This class has only a getter, so the TIFF image count cannot
		/// be assigned through it.
		/// </summary>
		public int TIFF_ImageCount
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 8);
			}
		}
		/// <summary>
		/// TIFFPhotometInterpret.WhiteIsZero is 0, so an untouched zero slot reads as WhiteIsZero.
		/// Values above 7 come back as unnamed enum values.
		/// </summary>
		public TIFFPhotometInterpret TIFF_PhotometInterpret
		{
			get
			{
				return (TIFFPhotometInterpret)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 9);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 9, (int)value);
			}
		}
		/// <summary>
		/// TIFFPlanarConf starts at 1 (Chunky). A slot holding 0 comes back as (TIFFPlanarConf)0,
		/// which has no name, and Enum.IsDefined returns false for it.
		/// </summary>
		public TIFFPlanarConf TIFF_PlanarConf
		{
			get
			{
				return (TIFFPlanarConf)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 10);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 10, (int)value);
			}
		}
		/// <summary>
		/// Pixel offsets in integer slots 11 and 12, passed through without sign or range checks.
		/// </summary>
		public int TIFF_XPos
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 11);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 11, value);
			}
		}
		public int TIFF_YPos
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 12);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 12, value);
			}
		}
		/// <summary>
		/// String setters pass the managed string straight to TIOParamsValsSetValString. How the
		/// argument is marshaled, and what happens with null, is decided by that call's declaration
		/// and not by this property.
		/// </summary>
		public string TIFF_DocumentName
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 2);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 2, value);
			}
		}
		/// <summary>
		/// String slot 3. Each string property owns a distinct number in the string family, and
		/// this one is separate from integer slot 3 (Height).
		/// </summary>
		public string TIFF_ImageDescription
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 3);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 3, value);
			}
		}
		public string TIFF_PageName
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 4);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 4, value);
			}
		}
		/// <summary>
		/// TIFF page number and page count in integer slots 13 and 14 are independent values.
		/// Nothing here checks that the page number is below the count.
		/// </summary>
		public int TIFF_PageNumber
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 13);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 13, value);
			}
		}
		public int TIFF_PageCount
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 14);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 14, value);
			}
		}
		/// <summary>
		/// Read-only like TIFF_ImageCount: integer slot 15 can be read but not written through this
		/// class.
		/// </summary>
		public int TIFF_Orientation
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 15);
			}
		}
		/// <summary>
		/// TIFF-only orientation flag on integer slot 16, using the usual nonzero-is-true mapping.
		/// </summary>
		public bool TIFF_EnableAdjustOrientation
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 16) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 16, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// GIF_Version is kept as a string in string slot 5, not as an integer, so it goes through
		/// the copy-then-free read sequence.
		/// </summary>
		public string GIF_Version
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 5);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 5, value);
			}
		}
		/// <summary>
		/// TGA text fields take string slots 6, 7 and 8 in turn, and each has the same get, free
		/// and set pattern.
		/// </summary>
		public string TGA_Descriptor
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 6);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 6, value);
			}
		}
		public string TGA_Author
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 7);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 7, value);
			}
		}
		public string TGA_ImageName
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 8);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 8, value);
			}
		}
		/// <summary>
		/// EXIF string tags occupy string slots 9 through 29. Slot 23 is the exception and belongs
		/// to PS_Title further down, so EXIF_Artist jumps to 24.
		/// </summary>
		public string EXIF_ImageDescription
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 9);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 9, value);
			}
		}
		public string EXIF_Make
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 10);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 10, value);
			}
		}
		public string EXIF_Model
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 11);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 11, value);
			}
		}
		public string EXIF_Software
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 12);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 12, value);
			}
		}
		/// <summary>
		/// Date and time tags are plain strings here. This class does no parsing or format
		/// checking, so any text assigned is stored as given.
		/// </summary>
		public string EXIF_DateTime
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 13);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 13, value);
			}
		}
		public string EXIF_Copyright
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 14);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 14, value);
			}
		}
		public string EXIF_ExifVersion
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 15);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 15, value);
			}
		}
		public string EXIF_DateTimeOriginal
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 16);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 16, value);
			}
		}
		public string EXIF_DateTimeDigitized
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 17);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 17, value);
			}
		}
		/// <summary>
		/// The three subsecond strings use slots 18, 19 and 20 and are not linked in this code to
		/// the date-time strings they sit beside.
		/// </summary>
		public string EXIF_SubsecTime
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 18);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 18, value);
			}
		}
		public string EXIF_SubsecTimeOriginal
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 19);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 19, value);
			}
		}
		public string EXIF_SubsecTimeDigitized
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 20);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 20, value);
			}
		}
		public string EXIF_FlashPixVersion
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 21);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 21, value);
			}
		}
		public string EXIF_RelatedSoundFile
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 22);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 22, value);
			}
		}
		/// <summary>
		/// Uses string slot 24, skipping 23, which is taken by PS_Title.
		/// </summary>
		public string EXIF_Artist
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 24);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 24, value);
			}
		}
		/// <summary>
		/// EXIF_XPTitle through EXIF_XPSubject follow in string slots 25 to 29 in declaration
		/// order.
		/// </summary>
		public string EXIF_XPTitle
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 25);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 25, value);
			}
		}
		public string EXIF_XPComment
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 26);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 26, value);
			}
		}
		public string EXIF_XPAuthor
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 27);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 27, value);
			}
		}
		public string EXIF_XPKeywords
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 28);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 28, value);
			}
		}
		public string EXIF_XPSubject
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 29);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 29, value);
			}
		}
		/// <summary>
		/// Integer slot 107. EXIF_XPRating is the only XP tag stored as an int instead of a string.
		/// </summary>
		public int EXIF_XPRating
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 107);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 107, value);
			}
		}
		/// <summary>
		/// Builds a new IETagsHandler around the handle returned by TIOParamsValsGetEXIF_MakerNote
		/// on every read. The helpers above are created only once, but two reads of this property
		/// give two distinct wrapper objects.
		/// </summary>
		public IETagsHandler EXIF_MakerNote
		{
			get
			{
				return new IETagsHandler(TImageEnViewContainer.TIOParamsValsGetEXIF_MakerNote(hview));
			}
		}
		/// <summary>
		/// EXIF_UserComment is the only property that uses the wide-string accessor pair. Its slot
		/// 0 is separate from string slot 0 (FileName). The result is still copied with
		/// PtrToStringUni and then freed with IEFreeMem.
		/// </summary>
		public string EXIF_UserComment
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValWString(hview, 0);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValWString(hview, 0, value);
			}
		}
		/// <summary>
		/// The GPS time stamp is three independent doubles in slots 47, 48 and 49. Nothing combines
		/// or range-checks them, so an hour of 25 is stored as given.
		/// </summary>
		public double EXIF_GPSTimeStampHour
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 47);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 47, value);
			}
		}
		public double EXIF_GPSTimeStampMinute
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 48);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 48, value);
			}
		}
		public double EXIF_GPSTimeStampSecond
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 49);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 49, value);
			}
		}
		/// <summary>
		/// Track and destination bearing are bare doubles in slots 50 and 51. Their reference
		/// letters are separate strings (EXIF_GPSTrackRef, EXIF_GPSDestBearingRef) that must be set
		/// on their own.
		/// </summary>
		public double EXIF_GPSTrack
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 50);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 50, value);
			}
		}
		public double EXIF_GPSDestBearing
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 51);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 51, value);
			}
		}
		/// <summary>
		/// PDF metadata strings take string slots 30 to 35 in declaration order.
		/// </summary>
		public string PDF_Title
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 30);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 30, value);
			}
		}
		public string PDF_Author
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 31);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 31, value);
			}
		}
		public string PDF_Subject
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 32);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 32, value);
			}
		}
		public string PDF_Keywords
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 33);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 33, value);
			}
		}
		public string PDF_Creator
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 34);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 34, value);
			}
		}
		public string PDF_Producer
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 35);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 35, value);
			}
		}
		/// <summary>
		/// GIF frame settings are plain ints in slots 17 to 26, with the two booleans at 22 and 23
		/// using the nonzero-is-true mapping.
		/// </summary>
		public int GIF_ImageIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 17);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 17, value);
			}
		}
		public int GIF_ImageCount
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 18);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 18, value);
			}
		}
		public int GIF_XPos
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 19);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 19, value);
			}
		}
		public int GIF_YPos
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 20);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 20, value);
			}
		}
		public int GIF_DelayTime
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 21);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 21, value);
			}
		}
		/// <summary>
		/// This flag (integer slot 22) and the colour in GIF_TransparentColor (RGB slot 0) are
		/// stored separately. Setting the colour does not set the flag here.
		/// </summary>
		public bool GIF_HasTransparentColor
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 22) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 22, (value ? 1 : 0));
			}
		}
		public bool GIF_Interlaced
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 23) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 23, (value ? 1 : 0));
			}
		}
		public int GIF_WinWidth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 24);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 24, value);
			}
		}
		public int GIF_WinHeight
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 25);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 25, value);
			}
		}
		public int GIF_Ratio
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 26);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 26, value);
			}
		}
		/// <summary>
		/// JPEGColorSpace.RGB is 0, so a zero slot reads as RGB. Values above 4 arrive as unnamed
		/// enum values.
		/// </summary>
		public JPEGColorSpace JPEG_ColorSpace
		{
			get
			{
				return (JPEGColorSpace)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 27);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 27, (int)value);
			}
		}
		/// <summary>
		/// Plain int with no clamping here. TIFF_JPEGQuality (slot 70) and DICOM_JPEGQuality (slot
		/// 121) are separate settings that this property does not touch.
		/// </summary>
		public int JPEG_Quality
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 28);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 28, value);
			}
		}
		public JPEGDCTMethod JPEG_DCTMethod
		{
			get
			{
				return (JPEGDCTMethod)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 29);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 29, (int)value);
			}
		}
		public bool JPEG_OptimalHuffman
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 30) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 30, (value ? 1 : 0));
			}
		}
		public int JPEG_Smooth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 31);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 31, value);
			}
		}
		/// <summary>
		/// Slot 108. In JPEGCromaSubsampling, NONE is 2 and MEDIUM is 0, so an untouched zero reads
		/// as MEDIUM.
		/// </summary>
		public JPEGCromaSubsampling JPEG_CromaSubsampling
		{
			get
			{
				return (JPEGCromaSubsampling)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 108);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 108, (int)value);
			}
		}
		public bool JPEG_Progressive
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 32) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 32, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// JPEG_Scale picks a scale by enum, with AutoCalc at 0. JPEG_UsedScale in integer slot 34
		/// is a separate plain int that this class neither derives from JPEG_Scale nor checks
		/// against it.
		/// </summary>
		public JPEGScale JPEG_Scale
		{
			get
			{
				return (JPEGScale)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 33);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 33, (int)value);
			}
		}
		public int JPEG_UsedScale
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 34);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 34, value);
			}
		}
		/// <summary>
		/// Warning total and code in slots 35 and 36 are writable as well as readable, so a caller
		/// can clear them by assigning 0.
		/// </summary>
		public int JPEG_WarningTot
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 35);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 35, value);
			}
		}
		public int JPEG_WarningCode
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 36);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 36, value);
			}
		}
		/// <summary>
		/// JPEG-specific original dimensions in slots 37 and 38, distinct from the general
		/// OriginalWidth and OriginalHeight (111, 112).
		/// </summary>
		public int JPEG_OriginalWidth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 37);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 37, value);
			}
		}
		public int JPEG_OriginalHeight
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 38);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 38, value);
			}
		}
		public int PCX_Version
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 39);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 39, value);
			}
		}
		public PCXCompression PCX_Compression
		{
			get
			{
				return (PCXCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 40);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 40, (int)value);
			}
		}
		/// <summary>
		/// BMPVersion starts at 0 (BM). BMP_Compression in slot 42 is an independent setting.
		/// </summary>
		public BMPVersion BMP_Version
		{
			get
			{
				return (BMPVersion)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 41);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 41, (int)value);
			}
		}
		public BMPCompression BMP_Compression
		{
			get
			{
				return (BMPCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 42);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 42, (int)value);
			}
		}
		/// <summary>
		/// ICO and CUR image indexes and the cursor hot spot are plain ints in slots 43 to 46,
		/// passed through without bounds checks.
		/// </summary>
		public int ICO_ImageIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 43);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 43, value);
			}
		}
		public int CUR_ImageIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 44);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 44, value);
			}
		}
		public int CUR_XHotSpot
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 45);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 45, value);
			}
		}
		public int CUR_YHotSpot
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 46);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 46, value);
			}
		}
		/// <summary>
		/// Integer slot 47 here is a different slot from double slot 47 (EXIF_GPSTimeStampHour) and
		/// string slot 47 (EXIF_GPSDateStamp), because each goes through its own accessor.
		/// </summary>
		public bool PNG_Interlaced
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 47) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 47, (value ? 1 : 0));
			}
		}
		public PNGFilter PNG_Filter
		{
			get
			{
				return (PNGFilter)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 48);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 48, (int)value);
			}
		}
		/// <summary>
		/// PNG_Compression is a plain int in slot 49 with no enum or range limit on this side.
		/// </summary>
		public int PNG_Compression
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 49);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 49, value);
			}
		}
		/// <summary>
		/// TGA offsets in slots 50 and 51 and flags in 52 and 53, which use the usual
		/// integer-to-boolean mapping.
		/// </summary>
		public int TGA_XPos
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 50);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 50, value);
			}
		}
		public int TGA_YPos
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 51);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 51, value);
			}
		}
		public bool TGA_Compressed
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 52) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 52, (value ? 1 : 0));
			}
		}
		public bool TGA_GrayLevel
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 53) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 53, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// AVI frame count is an int (slot 54) while the frame delay is a double (double slot 55).
		/// MEDIAFILE_FrameCount and MEDIAFILE_FrameDelayTime use other slots (78 and double 79).
		/// </summary>
		public int AVI_FrameCount
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 54);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 54, value);
			}
		}
		public double AVI_FrameDelayTime
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 55);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 55, value);
			}
		}
		/// <summary>
		/// EXIFOrientation starts at 1 (TopLeftSide), so a stored 0 reads back as an unnamed value.
		/// Example: slot 56 holding 6 reads as RightSideTop, and assigning LeftSideBottom stores 8.
		/// </summary>
		public EXIFOrientation EXIF_Orientation
		{
			get
			{
				return (EXIFOrientation)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 56);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 56, (int)value);
			}
		}
		public EXIFResolutionUnit EXIF_ResolutionUnit
		{
			get
			{
				return (EXIFResolutionUnit)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 57);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 57, (int)value);
			}
		}
		public EXIFYCbCrPositioning EXIF_YCbCrPositioning
		{
			get
			{
				return (EXIFYCbCrPositioning)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 58);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 58, (int)value);
			}
		}
		public EXIFExposureProgram EXIF_ExposureProgram
		{
			get
			{
				return (EXIFExposureProgram)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 59);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 59, (int)value);
			}
		}
		/// <summary>
		/// From here several EXIF tags are raw ints with no enum (MeteringMode, LightSource, Flash
		/// and others). The caller works with the numeric codes directly, and nothing here checks
		/// them.
		/// </summary>
		public int EXIF_MeteringMode
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 60);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 60, value);
			}
		}
		public int EXIF_LightSource
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 61);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 61, value);
			}
		}
		public int EXIF_Flash
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 62);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 62, value);
			}
		}
		public int EXIF_ColorSpace
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 63);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 63, value);
			}
		}
		public int EXIF_ImageWidth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 64);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 64, value);
			}
		}
		public int EXIF_ImageHeight
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 65);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 65, value);
			}
		}
		/// <summary>
		/// EXIFFocalPlaneResolutionUnit and EXIFResolutionUnit have the same numbering (NoUnit 1,
		/// Inch 2, Centimeter 3) but are separate types stored in separate slots (66 and 57).
		/// </summary>
		public EXIFFocalPlaneResolutionUnit EXIF_FocalPlaneResolutionUnit
		{
			get
			{
				return (EXIFFocalPlaneResolutionUnit)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 66);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 66, (int)value);
			}
		}
		public int EXIF_SensingMethod
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 67);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 67, value);
			}
		}
		public int EXIF_FileSource
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 68);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 68, value);
			}
		}
		public int EXIF_SceneType
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 69);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 69, value);
			}
		}
		/// <summary>
		/// Each read creates a new IERGB and lets the native call fill it through ref. Changes made
		/// to a returned value do not reach the native object until the value is passed to the
		/// setter.
		/// </summary>
		public IERGB GIF_TransparentColor
		{
			get
			{
				IERGB ret = new IERGB();
				TImageEnViewContainer.TIOParamsValsGetValRGB(hview, 0, ref ret);
				return ret;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValRGB(hview, 0, value);
			}
		}
		/// <summary>
		/// Background colours use RGB slots 1 to 5 for GIF, ICO, CUR, PNG and TGA in that order,
		/// each read and written independently.
		/// </summary>
		public IERGB GIF_Background
		{
			get
			{
				IERGB ret = new IERGB();
				TImageEnViewContainer.TIOParamsValsGetValRGB(hview, 1, ref ret);
				return ret;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValRGB(hview, 1, value);
			}
		}
		public IERGB ICO_Background
		{
			get
			{
				IERGB ret = new IERGB();
				TImageEnViewContainer.TIOParamsValsGetValRGB(hview, 2, ref ret);
				return ret;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValRGB(hview, 2, value);
			}
		}
		public IERGB CUR_Background
		{
			get
			{
				IERGB ret = new IERGB();
				TImageEnViewContainer.TIOParamsValsGetValRGB(hview, 3, ref ret);
				return ret;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValRGB(hview, 3, value);
			}
		}
		public IERGB PNG_Background
		{
			get
			{
				IERGB ret = new IERGB();
				TImageEnViewContainer.TIOParamsValsGetValRGB(hview, 4, ref ret);
				return ret;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValRGB(hview, 4, value);
			}
		}
		public IERGB TGA_Background
		{
			get
			{
				IERGB ret = new IERGB();
				TImageEnViewContainer.TIOParamsValsGetValRGB(hview, 5, ref ret);
				return ret;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValRGB(hview, 5, value);
			}
		}
		/// <summary>
		/// TGA_AspectRatio and TGA_Gamma take double slots 0 and 1. The double numbering continues
		/// through the EXIF values below up to 20, and the GPS groups use 21 onward.
		/// </summary>
		public double TGA_AspectRatio
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 0);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 0, value);
			}
		}
		public double TGA_Gamma
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 1);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 1, value);
			}
		}
		/// <summary>
		/// EXIF resolutions are doubles in slots 2 and 3. They are not tied to DpiX and DpiY
		/// (integer slots 4 and 5) by anything in this class.
		/// </summary>
		public double EXIF_XResolution
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 2);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 2, value);
			}
		}
		public double EXIF_YResolution
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 3);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 3, value);
			}
		}
		/// <summary>
		/// Exposure, aperture and lens values in double slots 4 to 16 are passed through unchanged,
		/// with no unit conversion or range checks.
		/// </summary>
		public double EXIF_ExposureTime
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 4);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 4, value);
			}
		}
		public double EXIF_FNumber
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 5);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 5, value);
			}
		}
		public double EXIF_CompressedBitsPerPixel
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 6);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 6, value);
			}
		}
		public double EXIF_ShutterSpeedValue
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 7);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 7, value);
			}
		}
		public double EXIF_ApertureValue
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 8);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 8, value);
			}
		}
		public double EXIF_BrightnessValue
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 9);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 9, value);
			}
		}
		public double EXIF_ExposureBiasValue
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 10);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 10, value);
			}
		}
		public double EXIF_MaxApertureValue
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 11);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 11, value);
			}
		}
		public double EXIF_SubjectDistance
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 12);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 12, value);
			}
		}
		public double EXIF_FocalLength
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 13);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 13, value);
			}
		}
		public double EXIF_FocalPlaneXResolution
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 14);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 14, value);
			}
		}
		public double EXIF_FocalPlaneYResolution
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 15);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 15, value);
			}
		}
		public double EXIF_ExposureIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 16);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 16, value);
			}
		}
		/// <summary>
		/// Array-valued EXIF tags go through a double-array accessor addressed by array number and
		/// element index. WhitePoint is array 0 with two elements, so the index must be 0 or 1.
		/// Anything else throws ArgumentOutOfRangeException before any native call.
		/// </summary>
		public double GetEXIF_WhitePoint(int index)
		{
			if (index < 0 || index > 1)
				throw new ArgumentOutOfRangeException("index");
			return TImageEnViewContainer.TIOParamsValsGetValDoubleArray(hview, 0, index);
		}
		/// <summary>
		/// Same 0-to-1 bound as the getter, checked before the write, so an out-of-range index
		/// leaves array 0 untouched.
		/// </summary>
		public void SetEXIF_WhitePoint(int index, double value)
		{
			if (index < 0 || index > 1)
				throw new ArgumentOutOfRangeException("index");
			TImageEnViewContainer.TIOParamsValsSetValDoubleArray(hview, 0, index, value);
		}
		/// <summary>
		/// Array 1 with six elements, indices 0 to 5; index 6 throws.
		/// </summary>
		public double GetEXIF_PrimaryChromaticities(int index)
		{
			if (index < 0 || index > 5)
				throw new ArgumentOutOfRangeException("index");
			return TImageEnViewContainer.TIOParamsValsGetValDoubleArray(hview, 1, index);
		}
		public void SetEXIF_PrimaryChromaticities(int index, double value)
		{
			if (index < 0 || index > 5)
				throw new ArgumentOutOfRangeException("index");
			TImageEnViewContainer.TIOParamsValsSetValDoubleArray(hview, 1, index, value);
		}
		/// <summary>
		/// Array 2 with three elements, indices 0 to 2.
		/// </summary>
		public double GetEXIF_YCbCrCoefficients(int index)
		{
			if (index < 0 || index > 2)
				throw new ArgumentOutOfRangeException("index");
			return TImageEnViewContainer.TIOParamsValsGetValDoubleArray(hview, 2, index);
		}
		public void SetEXIF_YCbCrCoefficients(int index, double value)
		{
			if (index < 0 || index > 2)
				throw new ArgumentOutOfRangeException("index");
			TImageEnViewContainer.TIOParamsValsSetValDoubleArray(hview, 2, index, value);
		}
		/// <summary>
		/// Array 3 with six elements, indices 0 to 5.
		/// </summary>
		public double GetEXIF_ReferenceBlackWhite(int index)
		{
			if (index < 0 || index > 5)
				throw new ArgumentOutOfRangeException("index");
			return TImageEnViewContainer.TIOParamsValsGetValDoubleArray(hview, 3, index);
		}
		/// <summary>
		/// Writes array 3 with the same 0-to-5 bound. It takes a value argument and carries no Get
		/// or Set prefix.
		/// </summary>
		public void EXIF_ReferenceBlackWhite(int index, double value)
		{
			if (index < 0 || index > 5)
				throw new ArgumentOutOfRangeException("index");
			TImageEnViewContainer.TIOParamsValsSetValDoubleArray(hview, 3, index, value);
		}
		/// <summary>
		/// Reads array 4 and casts the double to int, which truncates toward zero: a stored 99.7
		/// returns 99 and -0.5 returns 0. The valid indices are 0 and 1.
		/// </summary>
		public int EXIF_ISOSpeedRatings(int index)
		{
			if (index < 0 || index > 1)
				throw new ArgumentOutOfRangeException("index");
			return (int)TImageEnViewContainer.TIOParamsValsGetValDoubleArray(hview, 4, index);
		}
		/// <summary>
		/// The int value widens implicitly to double for the native call, and that conversion is
		/// exact for every int. A value written here therefore reads back unchanged through
		/// EXIF_ISOSpeedRatings.
		/// </summary>
		public void SetEXIF_ISOSpeedRatings(int index, int value)
		{
			if (index < 0 || index > 1)
				throw new ArgumentOutOfRangeException("index");
			TImageEnViewContainer.TIOParamsValsSetValDoubleArray(hview, 4, index, value);
		}
		/// <summary>
		/// Double slot 17. DICOM_J2000Rate (double slot 83) is a separate value and is not changed
		/// by this property.
		/// </summary>
		public double J2000_Rate
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 17);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 17, value);
			}
		}
		/// <summary>
		/// Returns the instance made in the constructor every time. No native call happens here,
		/// and two reads give the same reference.
		/// </summary>
		public IPTC_Info IPTC_Info
		{
			get
			{
				return iptc_info;
			}
		}
		public DICOM_Info DICOM_Info
		{
			get
			{
				return dicom_info;
			}
		}
		public JPEGMarkers JPEG_Markers
		{
			get
			{
				return jpegmarkers;
			}
		}
		public IEImagingAnnotations ImagingAnnotations
		{
			get
			{
				return imagingannotations;
			}
		}
		/// <summary>
		/// Uses a dedicated native getter and setter pair instead of the slot accessors. The value
		/// is a bool on both sides, so no integer mapping is applied.
		/// </summary>
		public bool EXIF_HasEXIFData
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetEXIF_HasEXIFData(hview);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetEXIF_HasEXIFData(hview, value);
			}
		}
		/// <summary>
		/// TIFF_JPEGQuality is independent of JPEG_Quality (slot 28) and DICOM_JPEGQuality (slot
		/// 121).
		/// </summary>
		public int TIFF_JPEGQuality
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 70);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 70, value);
			}
		}
		/// <summary>
		/// Paper sizes are plain ints (PDF 71 and 72, PS 74 and 75). No unit conversion is applied
		/// here.
		/// </summary>
		public int PDF_PaperWidth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 71);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 71, value);
			}
		}
		public int PDF_PaperHeight
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 72);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 72, value);
			}
		}
		/// <summary>
		/// PDFCompression and PSCompression number their members differently: JPEG is 4 in
		/// PDFCompression but 3 in PSCompression. Casting one enum to the other therefore changes
		/// the meaning.
		/// </summary>
		public PDFCompression PDF_Compression
		{
			get
			{
				return (PDFCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 73);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 73, (int)value);
			}
		}
		public int PS_PaperWidth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 74);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 74, value);
			}
		}
		public int PS_PaperHeight
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 75);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 75, value);
			}
		}
		public PSCompression PS_Compression
		{
			get
			{
				return (PSCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 76);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 76, (int)value);
			}
		}
		public int DCX_ImageIndex
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 77);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 77, value);
			}
		}
		/// <summary>
		/// PS_Title takes string slot 23, which is why the EXIF strings skip that number.
		/// </summary>
		public string PS_Title
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 23);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 23, value);
			}
		}
		/// <summary>
		/// Media-file frame count (int 78) and delay (double 79) are stored apart from the AVI pair
		/// (54, double 55).
		/// </summary>
		public int MEDIAFILE_FrameCount
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 78);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 78, value);
			}
		}
		public double MEDIAFILE_FrameDelayTime
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 79);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 79, value);
			}
		}
		/// <summary>
		/// The RAW and PSD switches from here are integer-backed booleans in slots 80 to 91 and
		/// 102. They follow the nonzero-is-true, write-1-or-0 rule.
		/// </summary>
		public bool RAW_AutoAdjustColors
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 80) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 80, (value ? 1 : 0));
			}
		}
		public bool JPEG_EnableAdjustOrientation
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 81) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 81, (value ? 1 : 0));
			}
		}
		public bool JPEG_GetExifThumbnail
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 82) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 82, (value ? 1 : 0));
			}
		}
		public bool PSD_LoadLayers
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 83) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 83, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// Integer slot 102 is separate from PSD_LoadLayers in slot 83. Setting one does not change
		/// the other here.
		/// </summary>
		public bool PSD_ReplaceLayers
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 102) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 102, (value ? 1 : 0));
			}
		}
		public bool RAW_HalfSize
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 87) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 87, (value ? 1 : 0));
			}
		}
		public bool RAW_UseAutoWB
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 88) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 88, (value ? 1 : 0));
			}
		}
		public bool RAW_UseCameraWB
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 89) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 89, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// RAW tuning values in double slots 18 and 19, with no range checking on this side.
		/// </summary>
		public double RAW_Gamma
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 18);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 18, value);
			}
		}
		public double RAW_Bright
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 19);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 19, value);
			}
		}
		public bool BMP_HandleTransparency
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 90) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 90, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// The value is one string in both directions. This class does no parsing, so the whole
		/// text is replaced on each assignment.
		/// </summary>
		public string XMP_Info
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 36);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 36, value);
			}
		}
		public bool RAW_QuickInterpolate
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 91) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 91, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// RAW_Camera uses string slot 37 and RAW_ExtraParams slot 41. Slots 38 to 40 belong to
		/// EXIF_ImageUniqueID, EXIF_GPSSatellites and EXIF_GPSMapDatum.
		/// </summary>
		public string RAW_Camera
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 37);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 37, value);
			}
		}
		public string RAW_ExtraParams
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 41);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 41, value);
			}
		}
		/// <summary>
		/// GPS text tags take string slots 42 to 47 in declaration order.
		/// </summary>
		public string EXIF_GPSVersionID
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 42);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 42, value);
			}
		}
		public string EXIF_GPSStatus
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 43);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 43, value);
			}
		}
		public string EXIF_GPSMeasureMode
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 44);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 44, value);
			}
		}
		public string EXIF_GPSTrackRef
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 45);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 45, value);
			}
		}
		public string EXIF_GPSDestBearingRef
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 46);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 46, value);
			}
		}
		public string EXIF_GPSDateStamp
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 47);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 47, value);
			}
		}
		/// <summary>
		/// Newer EXIF tags are raw ints in integer slots 92 to 100, passed through without enums or
		/// validation.
		/// </summary>
		public int EXIF_ExposureMode
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 92);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 92, value);
			}
		}
		public int EXIF_WhiteBalance
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 93);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 93, value);
			}
		}
		public int EXIF_FocalLengthIn35mmFilm
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 94);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 94, value);
			}
		}
		public int EXIF_SceneCaptureType
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 95);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 95, value);
			}
		}
		public int EXIF_GainControl
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 96);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 96, value);
			}
		}
		public int EXIF_Contrast
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 97);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 97, value);
			}
		}
		public int EXIF_Saturation
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 98);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 98, value);
			}
		}
		public int EXIF_Sharpness
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 99);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 99, value);
			}
		}
		public int EXIF_SubjectDistanceRange
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 100);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 100, value);
			}
		}
		public string EXIF_ImageUniqueID
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 38);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 38, value);
			}
		}
		/// <summary>
		/// Double slot 20, the last single EXIF double before the GPS groups that begin at 21.
		/// </summary>
		public double EXIF_DigitalZoomRatio
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 20);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 20, value);
			}
		}
		/// <summary>
		/// Value type that groups one GPS coordinate as a reference plus degrees, minutes and
		/// seconds. As a struct, a property get returns a copy. To change one part, read it into a
		/// local, change the field and assign the whole struct back, which rewrites all four slots.
		/// </summary>
		public struct GPSPosition
		{
			public GPSCoordinateReference Reference;
			public double Degrees;
			public double Minutes;
			public double Seconds;
			/// <summary>
			/// Plain field assignment with no normalization, so minutes of 75 or negative degrees
			/// are kept as given.
			/// </summary>
			public GPSPosition(GPSCoordinateReference refe, double degr, double minu, double seco)
			{
				Reference = refe;
				Degrees = degr;
				Minutes = minu;
				Seconds = seco;
			}
		}
		/// <summary>
		/// Reads four consecutive double slots, 21 to 24, as reference, degrees, minutes and
		/// seconds. The reference is stored as a double and cast back through the enum, so a stored
		/// 1.0 becomes South and a fractional 2.9 truncates to 2, East.
		/// </summary>
		public GPSPosition EXIF_GPSLatitude
		{
			get
			{
				return new GPSPosition((GPSCoordinateReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 21),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 22),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 23),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 24));
			}

			// Writes the four slots in order, reference first, as separate native calls. If one
			// call throws, the slots written before it keep their new values. The enum is sent as
			// its number, so West is stored as 3.0.
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 21, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 22, value.Degrees);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 23, value.Minutes);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 24, value.Seconds);
			}
		}
		/// <summary>
		/// Same layout as EXIF_GPSLatitude on slots 25 to 28. The setter accepts any of the four
		/// GPSCoordinateReference members without checking them.
		/// </summary>
		public GPSPosition EXIF_GPSLongitude
		{
			get
			{
				return new GPSPosition((GPSCoordinateReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 25),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 26),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 27),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 28));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 25, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 26, value.Degrees);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 27, value.Minutes);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 28, value.Seconds);
			}
		}
		/// <summary>
		/// Destination latitude on slots 29 to 32, read and written like EXIF_GPSLatitude.
		/// </summary>
		public GPSPosition EXIF_GPSDestLatitude
		{
			get
			{
				return new GPSPosition((GPSCoordinateReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 29),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 30),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 31),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 32));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 29, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 30, value.Degrees);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 31, value.Minutes);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 32, value.Seconds);
			}
		}
		/// <summary>
		/// Destination longitude on slots 33 to 36, which completes the run of four-slot groups
		/// from 21.
		/// </summary>
		public GPSPosition EXIF_GPSDestLongitude
		{
			get
			{
				return new GPSPosition((GPSCoordinateReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 33),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 34),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 35),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 36));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 33, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 34, value.Degrees);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 35, value.Minutes);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 36, value.Seconds);
			}
		}
		/// <summary>
		/// Pairs an above-or-below reference with an altitude. This code does not tie the sign of
		/// Altitude to the reference, so both can be set freely.
		/// </summary>
		public struct GPSAltitude
		{
			public GPSAltitudeReference Reference;
			public double Altitude;
			public GPSAltitude(GPSAltitudeReference Ref, double Alt)
			{
				Reference = Ref;
				Altitude = Alt;
			}
		}
		/// <summary>
		/// Slots 37 and 38. For example, BelowSeaLevel with 12.5 writes 1.0 to slot 37 and 12.5 to
		/// slot 38, and reading them back gives the same pair.
		/// </summary>
		public GPSAltitude EXIF_GPSAltitude
		{
			get
			{
				return new GPSAltitude((GPSAltitudeReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 37),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 38));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 37, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 38, value.Altitude);
			}
		}
		/// <summary>
		/// GPSSpeedReference and GPSDistanceReference both define Knots as 2 but are different
		/// types. Each must be cast to its own enum.
		/// </summary>
		public struct GPSSpeed
		{
			public GPSSpeedReference Reference;
			public double Speed;
			public GPSSpeed(GPSSpeedReference Ref, double Spe)
			{
				Reference = Ref;
				Speed = Spe;
			}
		}
		/// <summary>
		/// Speed reference and value in double slots 39 and 40, written reference first as two
		/// separate calls.
		/// </summary>
		public GPSSpeed EXIF_GPSSpeed
		{
			get
			{
				return new GPSSpeed((GPSSpeedReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 39),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 40));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 39, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 40, value.Speed);
			}
		}
		public struct GPSDirection
		{
			public GPSDirectionReference Reference;
			public double Direction;
			public GPSDirection(GPSDirectionReference Ref, double Dir)
			{
				Reference = Ref;
				Direction = Dir;
			}
		}
		/// <summary>
		/// Image direction in double slots 41 and 42, with TrueDirection at 0.
		/// </summary>
		public GPSDirection EXIF_GPSImgDirection
		{
			get
			{
				return new GPSDirection((GPSDirectionReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 41),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 42));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 41, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 42, value.Direction);
			}
		}
		public struct GPSDistance
		{
			public GPSDistanceReference Reference;
			public double Distance;
			public GPSDistance(GPSDistanceReference Ref, double Dis)
			{
				Reference = Ref;
				Distance = Dis;
			}
		}
		/// <summary>
		/// Destination distance in double slots 43 and 44. Kilometers is 0, so a zero slot reads as
		/// Kilometers.
		/// </summary>
		public GPSDistance EXIF_GPSDestDistance
		{
			get
			{
				return new GPSDistance((GPSDistanceReference)TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 43),
					TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 44));
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 43, (double)value.Reference);
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 44, value.Distance);
			}
		}
		/// <summary>
		/// String slots 39 and 40 hold the satellites and map datum text, fetched and freed like
		/// every other string.
		/// </summary>
		public string EXIF_GPSSatellites
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 39);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 39, value);
			}
		}
		public string EXIF_GPSMapDatum
		{
			get
			{
				IntPtr s = TImageEnViewContainer.TIOParamsValsGetValString(hview, 40);
				string ret = Marshal.PtrToStringUni(s);
				TImageEnViewContainer.IEFreeMem(s);
				return ret;
			}
			set
			{
				TImageEnViewContainer.TIOParamsValsSetValString(hview, 40, value);
			}
		}
		/// <summary>
		/// Double slot 45, directly after the GPS distance pair and before HDP_ImageQuality at 46.
		/// </summary>
		public double EXIF_GPSDOP
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 45);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 45, value);
			}
		}
		/// <summary>
		/// Forwards to the native EXIF reset. Nothing EXIF-related is cached here, so later reads
		/// of the EXIF properties show whatever state the reset leaves.
		/// </summary>
		public void ResetEXIF()
		{
			TImageEnViewContainer.TIOParamsResetEXIF(hview);
		}
		/// <summary>
		/// Forwards to the native info reset. The same no-cache rule means every property read
		/// afterwards goes back to the native object.
		/// </summary>
		public void ResetInfo()
		{
			TImageEnViewContainer.TIOParamsResetInfo(hview);
		}
		/// <summary>
		/// Takes no arguments. The image the thumbnail is built from is whatever the native object
		/// behind hview provides.
		/// </summary>
		public void UpdateEXIFThumbnail()
		{
			TImageEnViewContainer.TIOParamsUpdateEXIFThumbnail(hview);
		}
		/// <summary>
		/// Quality is a double (slot 46) while the lossless switch is an integer-backed boolean
		/// (slot 110). The two are stored independently.
		/// </summary>
		public double HDP_ImageQuality
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 46);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 46, value);
			}
		}
		public bool HDP_Lossless
		{
			get
			{
				if (TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 110) != 0)
					return true;
				else return false;
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 110, (value ? 1 : 0));
			}
		}
		/// <summary>
		/// General original dimensions in integer slots 111 and 112, distinct from
		/// JPEG_OriginalWidth and JPEG_OriginalHeight.
		/// </summary>
		public int OriginalWidth
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 111);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 111, value);
			}
		}
		public int OriginalHeight
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 112);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 112, value);
			}
		}
		/// <summary>
		/// BMPRAW layout settings occupy integer slots 113 to 117. The three enum-typed ones take
		/// whatever number is stored, without validation.
		/// </summary>
		public BMPRAWChannelOrder BMPRAW_ChannelOrder
		{
			get
			{
				return (BMPRAWChannelOrder)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 113);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 113, (int)value);
			}
		}
		public BMPRAWPlanes BMPRAW_Planes
		{
			get
			{
				return (BMPRAWPlanes)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 114);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 114, (int)value);
			}
		}
		public int BMPRAW_RowAlign
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 115);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 115, value);
			}
		}
		public int BMPRAW_HeaderSize
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 116);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 116, value);
			}
		}
		public BMPRAWDataFormat BMPRAW_DataFormat
		{
			get
			{
				return (BMPRAWDataFormat)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 117);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 117, (int)value);
			}
		}
		/// <summary>
		/// Returns the dictionary wrapper built at construction from the handle that
		/// TIOParamsValsGetDict returned then. The same object comes back on every read.
		/// </summary>
		public IEDictionary Dict
		{
			get
			{
				return dict;
			}
		}
		/// <summary>
		/// DICOM numeric settings use double slots 80 to 83, well past the GPS range, and are
		/// passed through unchanged.
		/// </summary>
		public double DICOM_WindowCenterOffset
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 80);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 80, value);
			}
		}
		public double DICOM_RescaleIntercept
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 81);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 81, value);
			}
		}
		public double DICOM_RescaleSlope
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 82);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 82, value);
			}
		}
		public double DICOM_J2000Rate
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValDouble(hview, 83);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValDouble(hview, 83, value);
			}
		}
		/// <summary>
		/// DicomRange.Adjust is 0, so a zero slot reads as Adjust. DICOM_Compression in slot 120
		/// follows the DicomCompression numbering below.
		/// </summary>
		public DicomRange DICOM_Range
		{
			get
			{
				return (DicomRange)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 119);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 119, (int)value);
			}
		}
		public DicomCompression DICOM_Compression
		{
			get
			{
				return (DicomCompression)TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 120);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 120, (int)value);
			}
		}
		public int DICOM_JPEGQuality
		{
			get
			{
				return TImageEnViewContainer.TIOParamsValsGetValInteger(hview, 121);
			}

			set
			{
				TImageEnViewContainer.TIOParamsValsSetValInteger(hview, 121, value);
			}
		}

		/// <summary>
		/// The nested enums supply the numbers sent to and read from native integer slots. The
		/// numbers, not the names, are what gets stored, so members must keep their values. Several
		/// types reuse a name with different numbers: RLE is 1 in BMPCompression, 3 in
		/// DicomCompression and 0 in PSCompression.
		/// </summary>
		public enum BMPCompression
		{
			Uncompressed = 0,
			RLE = 1
		}
		public enum BMPRAWChannelOrder
		{
			RGB = 0,
			BGR = 1
		}
		public enum BMPRAWDataFormat
		{
			Binary = 0,
			TextDecimal = 1,
			TextHex = 2
		}
		public enum BMPRAWPlanes
		{
			Interleaved = 0,
			Planar = 1
		}
		public enum BMPVersion
		{
			BM = 0,
			BM3 = 1,
			BMOS2V1 = 2,
			BMOS2V2 = 3
		}
		/// <summary>
		/// Eleven members from 0 to 10. A stored number outside that range reads back through
		/// DICOM_Compression as an unnamed value.
		/// </summary>
		public enum DicomCompression
		{
			Uncompressed_Implicit = 0,
			Uncompressed = 1,
			Uncompressed_BE = 2,
			RLE = 3,
			LSJPEG1 = 4,
			LSJPEG2 = 5,
			JPEG = 6,
			JPEG12Bit = 7,
			JPEG2000 = 8,
			LosslessJPEG2000 = 9,
			MPEG = 10
		}
		public enum DicomRange
		{
			Adjust = 0,
			SetBlackWhite = 1
		}
		/// <summary>
		/// Numbering starts at 1, so a zero in slot 59 reads as an unnamed EXIFExposureProgram
		/// value.
		/// </summary>
		public enum EXIFExposureProgram
		{
			ManualControl = 1,
			ProgramNormal = 2,
			AperturePriority = 3,
			ShutterPriority = 4,
			ProgramCreative = 5,
			ProgramAction = 6,
			PortraitMode = 7,
			LandscapeMode = 8
		}
		public enum EXIFFocalPlaneResolutionUnit
		{
			NoUnit = 1,
			Inch = 2,
			Centimeter = 3
		}
		/// <summary>
		/// Eight members numbered 1 to 8. EXIF_Orientation casts any other stored number without
		/// error.
		/// </summary>
		public enum EXIFOrientation
		{
			TopLeftSide = 1,
			TopRightSide = 2,
			BottomRightSide = 3,
			BottomLeftSide = 4,
			LeftSideTop = 5,
			RightSideTop = 6,
			RightSideBottom = 7,
			LeftSideBottom = 8
		}
		public enum EXIFResolutionUnit
		{
			NoUnit = 1,
			Inch = 2,
			Centimeter = 3
		}
		public enum EXIFYCbCrPositioning
		{
			CenterOfPixelArray = 1,
			DatumPoint = 2
		}
		public enum GPSAltitudeReference
		{
			AboveSeaLevel = 0,
			BelowSeaLevel = 1
		}
		/// <summary>
		/// One enum serves both latitude and longitude. The number is stored in a double slot and
		/// cast back, as EXIF_GPSLatitude shows.
		/// </summary>
		public enum GPSCoordinateReference
		{
			North = 0,
			South = 1,
			East = 2,
			West = 3
		}
		public enum GPSDirectionReference
		{
			TrueDirection = 0,
			MagneticDirection = 1
		}
		public enum GPSDistanceReference
		{
			Kilometers = 0,
			Miles = 1,
			Knots = 2
		}
		public enum GPSSpeedReference
		{
			KilometersPerHour = 0,
			MilesPerHour = 1,
			Knots = 2
		}
		public enum JPEGColorSpace
		{
			RGB = 0,
			GrayScale = 1,
			YCbCr = 2,
			CMYK = 3,
			YCbCrK = 4
		}
		/// <summary>
		/// NONE is 2, not 0. Code that treats zero as "no subsampling" would pick MEDIUM instead.
		/// </summary>
		public enum JPEGCromaSubsampling
		{
			MEDIUM = 0,
			HIGH = 1,
			NONE = 2
		}
		public enum JPEGDCTMethod
		{
			ISLOW = 0,
			IFAST = 1,
			FLOAT = 2
		}
		/// <summary>
		/// AutoCalc is 0 and FullSize is 1, so a zero slot means AutoCalc.
		/// </summary>
		public enum JPEGScale
		{
			AutoCalc = 0,
			FullSize = 1,
			Half = 2,
			Quarter = 3,
			Eighth = 4
		}
		public enum PCXCompression
		{
			Uncompressed = 0,
			RLE = 1
		}
		public enum PDFCompression
		{
			UNCOMPRESSED = 0,
			RLE = 1,
			G4FAX = 2,
			G3FAX2D = 3,
			JPEG = 4,
			LZW = 5
		}
		/// <summary>
		/// Values reach native integer slot 48 exactly as listed. None is 0 and All is 5.
		/// </summary>
		public enum PNGFilter
		{
			None = 0,
			Sub = 1,
			Paeth = 2,
			Up = 3,
			Avg = 4,
			All = 5
		}
		public enum PSCompression
		{
			RLE = 0,
			G4FAX = 1,
			G3FAX2D = 2,
			JPEG = 3
		}
		public enum TIFFByteOrder
		{
			BigEndian = 0,
			LittleEndian = 1
		}
		/// <summary>
		/// Twelve members from 0 to 11, with Unknown as the highest number.
		/// </summary>
		public enum TIFFCompression
		{
			Uncompressed = 0,
			CCITT1D = 1,
			G3Fax1D = 2,
			G3Fax2D = 3,
			G4Fax = 4,
			LZW = 5,
			OldJpeg = 6,
			Jpeg = 7,
			PackBits = 8,
			ZIP = 9,
			Deflate = 10,
			Unknown = 11
		}
		public enum TIFFPhotometInterpret
		{
			WhiteIsZero = 0,
			BlackIsZero = 1,
			RGB = 2,
			RGBPalette = 3,
			TranspMask = 4,
			CMYK = 5,
			YCBCR = 6,
			CIELAB = 7
		}
		/// <summary>
		/// Starts at 1, matching the note on TIFF_PlanarConf that a stored 0 has no name.
		/// </summary>
		public enum TIFFPlanarConf
		{
			Chunky = 1,
			Planar = 2
		}
		public enum TIFFZIPCompression
		{
			Fast = 0,
			Normal = 1,
			Max = 2
		}
	}
}

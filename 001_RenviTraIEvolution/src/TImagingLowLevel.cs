/*
 * Declares the managed signatures for calling into the native iecore.dll library, grouped into
 * internal static-only classes by the native object each set of entry points works on: a TIFF
 * handler, a tag reader, a rectangle list, animation and flow views, a plugin pair, a dictionary
 * and a test hook. Native objects are identified by opaque UInt64 handles that callers obtain from
 * a Create entry point or elsewhere and pass as the first argument to later calls. No managed
 * state is kept here, since each method is a direct extern binding. Strings marked CharSet.Unicode
 * cross as UTF-16, and every bool parameter or return uses the default four-byte Win32 BOOL
 * marshalling.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;

namespace RenviTra.IEvolution {

    //  TIETIFFHandler
    //
    internal class TImageEnTIFFHandler {
        /// <summary>
        /// Returns the UInt64 handle that every other method in this class takes as tiffhan;
        /// nothing in managed code tracks it, so the caller holds it and later passes it to
        /// TIETIFFHandlerDestroy, which takes the same type.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerCreate")] public static extern UInt64 TIETIFFHandlerCreate();
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerDestroy")] public static extern void TIETIFFHandlerDestroy(UInt64 tiffhan);

        /// <summary>
        /// CharSet.Unicode sends the filename as a UTF-16 pointer, so paths with non-ASCII
        /// characters pass unchanged; the bool result is read from a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerReadFile", CharSet = CharSet.Unicode)] 
        public static extern bool TIETIFFHandlerReadFile(UInt64 tiffhan, string filename);
        /// <summary>
        /// The stream argument is a UInt64, not a System.IO.Stream, so callers pass a native stream
        /// handle; a managed stream cannot be given here directly.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerReadStream")] 
        public static extern bool TIETIFFHandlerReadStream(UInt64 tiffhan, UInt64 stream);
        /// <summary>
        /// Unlike the read entries, both write entries return void, so nothing in the signature
        /// reports a failed write to the caller.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerWriteFile", CharSet = CharSet.Unicode)] 
        public static extern void TIETIFFHandlerWriteFile(UInt64 tiffhan, string filename, int page);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerWriteStream")] 
        public static extern void TIETIFFHandlerWriteStream(UInt64 tiffhan, UInt64 stream, int page);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerFreeData")] 
        public static extern void TIETIFFHandlerFreeData(UInt64 tiffhan);

        /// <summary>
        /// Tag queries address a page first and then a tag position within that page, so both
        /// counts here are per page and GetPagesCount takes no page argument.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetTagsCount")] 
        public static extern int TIETIFFHandlerGetTagsCount(UInt64 tiffhan, int pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetPagesCount")] 
        public static extern int TIETIFFHandlerGetPagesCount(UInt64 tiffhan);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetTagCode")] 
        public static extern int TIETIFFHandlerGetTagCode(UInt64 tiffhan, int pageIndex, int tagIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetTagType")] 
        public static extern int TIETIFFHandlerGetTagType(UInt64 tiffhan, int pageIndex, int tagIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetTagLength")] 
        public static extern int TIETIFFHandlerGetTagLength(UInt64 tiffhan, int pageIndex, int tagIndex);
        /// <summary>
        /// The getters and DeleteTag take a tag index, while FindTag is the only entry here that
        /// takes a tag code and returns an int.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerFindTag")] 
        public static extern int TIETIFFHandlerFindTag(UInt64 tiffhan, int pageIndex, int tagCode);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerDeleteTag")] 
        public static extern void TIETIFFHandlerDeleteTag(UInt64 tiffhan, int pageIndex, int tagIndex);
        /// <summary>
        /// Text comes back as a raw IntPtr rather than a string, so the marshaller neither copies
        /// nor frees it; callers convert it themselves, for example with Marshal.PtrToStringUni,
        /// and CharSet has no effect on an IntPtr return.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetTagDescription", CharSet = CharSet.Unicode)] 
        public static extern IntPtr TIETIFFHandlerGetTagDescription(UInt64 tiffhan, int pageIndex, int tagIndex);
        /// <summary>
        /// The extra arrayIndex selects one element of the tag's value; GetString has no such
        /// argument.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetInteger")] 
        public static extern int TIETIFFHandlerGetInteger(UInt64 tiffhan, int pageindex, int tagIndex, int arrayIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetString", CharSet = CharSet.Unicode)] 
        public static extern IntPtr TIETIFFHandlerGetString(UInt64 tiffhan, int pageIndex, int tagIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetFloat")] 
        public static extern double TIETIFFHandlerGetFloat(UInt64 tiffhan, int pageIndex, int tagIndex, int arrayIndex);
        /// <summary>
        /// Setters address a tag by code plus an explicit tagType, unlike the getters above, which
        /// take a tag index and no type.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerSetInteger")] 
        public static extern void TIETIFFHandlerSetInteger(UInt64 tiffhan, int pageIndex, int tagCode, int tagType, int v);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerSetString", CharSet = CharSet.Unicode)] 
        public static extern void TIETIFFHandlerSetString(UInt64 tiffhan, int pageIndex, int tagCode, int tagType, string v);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerSetFloat")] 
        public static extern void TIETIFFHandlerSetFloat(UInt64 tiffhan, int pageIndex, int tagCode, int tagType, double v);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerDeletePage")] 
        public static extern void TIETIFFHandlerDeletePage(UInt64 tiffhan, int pageIndex);
        /// <summary>
        /// The insert entries differ only in their source: a native stream handle, a file name, or,
        /// for InsertPageAsImage, a UInt64 view handle; all take the destination page index last
        /// and report success as a BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertTIFFStream")] 
        public static extern bool TIETIFFHandlerInsertTIFFStream(UInt64 tiffhan, UInt64 Stream, int pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertTIFFFile", CharSet = CharSet.Unicode)] 
        public static extern bool TIETIFFHandlerInsertTIFFFile(UInt64 tiffhan, string FileName, int pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertPageAsFile", CharSet = CharSet.Unicode)] 
        public static extern bool TIETIFFHandlerInsertPageAsFile(UInt64 tiffhan, string FileName, int pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertPageAsStream")] 
        public static extern bool TIETIFFHandlerInsertPageAsStream(UInt64 tiffhan, UInt64 Stream, int pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertPageAsImage")] 
        public static extern bool TIETIFFHandlerInsertPageAsImage(UInt64 tiffhan, UInt64 hview, int pageIndex);
        /// <summary>
        /// Returns a size in bytes, while TIETIFFHandlerGetTagLength above has the same arguments
        /// and is a separate entry point.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerGetTagLengthInBytes")] 
        public static extern int TIETIFFHandlerGetTagLengthInBytes(UInt64 tiffhan, int pageIndex, int tagIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerChangeTagCode")] 
        public static extern void TIETIFFHandlerChangeTagCode(UInt64 tiffhan, int pageIndex, int tagIndex, int newCode);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerSaveTagToFile", CharSet = CharSet.Unicode)] 
        public static extern void TIETIFFHandlerSaveTagToFile(UInt64 tiffhan, int pageIndex, int tagIndex, string fileName);
        /// <summary>
        /// MovePage takes a current and a new position, while ExchangePage takes two positions;
        /// both refer to pages of the same handler.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerMovePage")] 
        public static extern void TIETIFFHandlerMovePage(UInt64 tiffhan, int CurIndex, int NewIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerExchangePage")] 
        public static extern void TIETIFFHandlerExchangePage(UInt64 tiffhan, int Index1, int Index2);

        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerLittleEndian")] 
        public static extern bool TIETIFFHandlerLittleEndian(UInt64 tiffhan);
        /// <summary>
        /// The signature combines a doset flag with a value of the return type, the shape used
        /// throughout the animation and flow classes below, so one entry point covers both reading
        /// and writing.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerVersion")] 
        public static extern int TIETIFFHandlerVersion(UInt64 tiffhan, bool doset, int value);

        /// <summary>
        /// InsertPage1 takes only a position, while InsertPage2 also takes a second handler and a
        /// page of it; both return an int.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertPage1")]
        public static extern int TIETIFFHandlerInsertPage1(UInt64 tiffhan, int pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerInsertPage2")]
        public static extern int TIETIFFHandlerInsertPage2(UInt64 tiffhan, int pageIndex, UInt64 sourceHandler, int sourcePage);
        /// <summary>
        /// The source handler comes after the source page and tag indices and before the
        /// destination page, so the two int pairs sit on either side of it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETIFFHandlerCopyTag")]
        public static extern void TIETIFFHandlerCopyTag(UInt64 tiffhan, int srcPageIndex, int srcTagIndex, UInt64 source, int dstPageIndex);
    }

    // TIETagsHandler
    //
    internal class TIETagsHandler {
        /// <summary>
        /// Returns a raw IntPtr with no length attached, so reading through it relies on a separate
        /// count such as TIETagsHandlerGetDataLength and a copy like Marshal.Copy.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetDataPointer")]
        public static extern IntPtr TIETagsHandlerGetDataPointer(UInt64 htagsHandler);
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetDataLength")]
        public static extern int TIETagsHandlerGetDataLength(UInt64 htagsHandler);
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerUpdate")]
        public static extern void TIETagsHandlerUpdate(UInt64 htagsHandler);
        /// <summary>
        /// This class addresses tags by their code in the Tag argument rather than by position, so
        /// there is no index lookup step as in the TIFF handler.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerTagExists")]
        public static extern bool TIETagsHandlerTagExists(UInt64 htagsHandler, int Tag);
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerTagLength")]
        public static extern int TIETagsHandlerTagLength(UInt64 htagsHandler, int Tag);

        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetInteger")]
        public static extern int TIETagsHandlerGetInteger(UInt64 htagsHandler, int Tag);
        /// <summary>
        /// The Indexed variants add an index into the tag's values; the plain forms take the tag
        /// alone.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetIntegerIndexed")]
        public static extern int TIETagsHandlerGetIntegerIndexed(UInt64 htagsHandler, int Tag, int index);
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetRational")]
        public static extern double TIETagsHandlerGetRational(UInt64 htagsHandler, int Tag);
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetRationalIndexed")]
        public static extern double TIETagsHandlerGetRationalIndexed(UInt64 htagsHandler, int Tag, int index);
        /// <summary>
        /// Like GetDataPointer, this hands back an unmarshalled pointer, so its meaning and length
        /// must come from other calls such as TIETagsHandlerTagLength.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetRawTagData")]
        public static extern IntPtr TIETagsHandlerGetRawTagData(UInt64 htagsHandler, int Tag);
        /// <summary>
        /// As with the TIFF handler's GetString, the text returns as an IntPtr that the caller
        /// converts; the CharSet setting does not change that.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetString", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIETagsHandlerGetString(UInt64 htagsHandler, int Tag);
        /// <summary>
        /// [In, Out] with LPArray passes the array as a pointer and copies what native code writes
        /// back into it; no length goes with it, so the caller must allocate the array large enough
        /// beforehand, and the result is bytes rather than UTF-16 text.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETagsHandlerGetMiniString")]
        public static extern void TIETagsHandlerGetMiniString(UInt64 htagsHandler, int Tag, [In, Out, MarshalAs(UnmanagedType.LPArray)] byte[] outstr);
    }

    // TIERectList 
    //
    internal class TIERectList {
        [DllImport("iecore.dll", EntryPoint = "RectList_GetCount")]
        public static extern int RectList_GetCount(UInt64 hobject);
        /// <summary>
        /// ref IERect lets native code fill a caller-owned struct, so IERect's field layout must
        /// match the native one; itemIndex is meant to stay below the value from RectList_GetCount.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "RectList_GetItem")]
        public static extern void RectList_GetItem(UInt64 hobject, int itemIndex, ref IERect result);
        /// <summary>
        /// Takes the same list handle as the two calls above, so they cannot be used on it once it
        /// has been freed.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "RectList_Free")]
        public static extern void RectList_Free(UInt64 hobject);
    }	// TIERectList

	// TIEAnimation
	// 
	internal unsafe class TIEAnimation {
		/// <summary>
		/// Every property here follows the doset pattern: a flag, a value of the returned type, and
		/// the handle first; bool values marshal as four-byte BOOLs.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationDepth")]
		public static extern int TIEAnimationDepth(UInt64 handle, bool doset, int newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationShowBorder")]
		public static extern bool TIEAnimationShowBorder(UInt64 handle, bool doset, bool newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationShadowAlphaMin")]
		public static extern int TIEAnimationShadowAlphaMin(UInt64 handle, bool doset, int newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationShadowAlphaMax")]
		public static extern int TIEAnimationShadowAlphaMax(UInt64 handle, bool doset, int newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationShowScrollbar")]
		public static extern bool TIEAnimationShowScrollbar(UInt64 handle, bool doset, bool newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationShowText")]
		public static extern bool TIEAnimationShowText(UInt64 handle, bool doset, bool newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationLastFrameZoomFilter")]
		public static extern int TIEAnimationLastFrameZoomFilter(UInt64 handle, bool doset, int newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationFramesZoomFilter")]
		public static extern int TIEAnimationFramesZoomFilter(UInt64 handle, bool doset, int newValue);

		[DllImport("iecore.dll", EntryPoint = "TIEAnimationAnimDuration")]
		public static extern int TIEAnimationAnimDuration(UInt64 handle, bool doset, int newValue);
		/// <summary>
		/// Takes only the handle and returns nothing, unlike the property entries above.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIEAnimationRestartAnimation")]
		public static extern void TIEAnimationRestartAnimation(UInt64 handle);
	}

	// TIEHorizontalFlow
	// 
	internal unsafe class TIEHorizontalFlow {
		/// <summary>
		/// Create returns the handle that the property entries in this class take, and Destroy
		/// takes the same UInt64.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowCreate")]
		public static extern UInt64 TIEHorizontalFlowCreate();
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowDestroy")]
		public static extern void TIEHorizontalFlowDestroy(UInt64 handle);

		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowHorizontalDistance")]
		public static extern int TIEHorizontalFlowHorizontalDistance(UInt64 handle, bool doset, int newValue);
		/// <summary>
		/// The percentage, angle and zoom properties carry doubles, while HorizontalDistance
		/// carries an int.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowImagesHorizontalPercentage")]
		public static extern double TIEHorizontalFlowImagesHorizontalPercentage(UInt64 handle, bool doset, double newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowImagesVerticalPercentage")]
		public static extern double TIEHorizontalFlowImagesVerticalPercentage(UInt64 handle, bool doset, double newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowRotateAngle")]
		public static extern double TIEHorizontalFlowRotateAngle(UInt64 handle, bool doset, double newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowImagesZoom")]
		public static extern double TIEHorizontalFlowImagesZoom(UInt64 handle, bool doset, double newValue);
		[DllImport("iecore.dll", EntryPoint = "TIEHorizontalFlowCurrentImageZoom")]
		public static extern double TIEHorizontalFlowCurrentImageZoom(UInt64 handle, bool doset, double newValue);
	};

	// TIECircularFlow
	// 
	internal unsafe class TIECircularFlow {
		/// <summary>
		/// Like the horizontal flow, creation and destruction are a pair of entries around one
		/// UInt64 handle.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowCreate")]
		public static extern UInt64 TIECircularFlowCreate();
		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowDestroy")]
		public static extern void TIECircularFlowDestroy(UInt64 handle);

		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowImagesSizePercentage")]
		public static extern double TIECircularFlowImagesSizePercentage(UInt64 handle, bool doset, double newValue);
		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowImagesZoom")]
		public static extern double TIECircularFlowImagesZoom(UInt64 handle, bool doset, double newValue);
		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowCurrentImageZoom")]
		public static extern double TIECircularFlowCurrentImageZoom(UInt64 handle, bool doset, double newValue);
		/// <summary>
		/// VisibleImages is the only int-valued property in this class; the others carry doubles.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowVisibleImages")]
		public static extern int TIECircularFlowVisibleImages(UInt64 handle, bool doset, int newValue);
		[DllImport("iecore.dll", EntryPoint = "TIECircularFlowEllipseAngle")]
		public static extern double TIECircularFlowEllipseAngle(UInt64 handle, bool doset, double newValue);
	};  // TIECircularFlow 


	// TIEMiscPluginsImageMagick
	// 
	internal unsafe class TIEMiscPluginsImageMagick {
		/// <summary>
		/// Neither entry takes a handle, so both act on library-wide state rather than on one
		/// native object.
		/// </summary>
		[DllImport("iecore.dll", EntryPoint = "TIEMiscPluginsImageMagickRegisterPlugin")]
		public static extern bool TIEMiscPluginsImageMagickRegisterPlugin();
		[DllImport("iecore.dll", EntryPoint = "TIEMiscPluginsImageMagickIsAvailable")]
		public static extern bool TIEMiscPluginsImageMagickIsAvailable();
	};  // TIEMiscPluginsImageMagick 


    // TIEDictionary
    // 
    internal unsafe class TIEDictionary {
        [DllImport("iecore.dll", EntryPoint = "TIEDictionaryClear")]
        public static extern void TIEDictionaryClear(UInt64 handle);
        /// <summary>
        /// The key crosses as UTF-16 through CharSet.Unicode, while the value is a plain double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDictionaryInsertDouble", CharSet = CharSet.Unicode)]
        public static extern void TIEDictionaryInsertDouble(UInt64 handle, string key, double value);
    };	// TIEDictionary 


    // TIETests
    // 
    internal unsafe class TIETests {
        /// <summary>
        /// Takes a single int and returns a raw IntPtr, which the caller converts itself.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETest", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIETest(int param1);
    };  // TIETests 


}

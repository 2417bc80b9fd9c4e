/*
 * Declares managed entry points into iecore.dll for a native multi-image view. Apart from an empty
 * constructor and the callback delegate types, every member is a static extern call.
 * TImageEnMultiContainerCreate takes a parent window handle and returns a ulong, and every other
 * call takes that ulong as its first argument, hmulti. The order is therefore: create, then
 * getters, setters, actions and callback registrations on that handle, then
 * TImageEnMultiContainerDestroy. The class keeps no state; view state lives natively behind the
 * handle, and events come back through delegates the native side invokes.
 */
using System;
using System.Runtime.InteropServices;

using System.Windows.Forms ;
using System.Drawing ;
namespace RenviTra.IEvolution
{
    /// <summary>
    /// All members are static, so an instance carries nothing. The ulong returned by
    /// TImageEnMultiContainerCreate identifies a view, and the caller must keep it and pass it on
    /// every call.
    /// </summary>
    internal class TImageEnMultiContainer
    {
        /// <summary>
        /// Constructing this class does not create a native view. Only TImageEnMultiContainerCreate
        /// does, so an instance is never required to use the declarations below.
        /// </summary>
        public TImageEnMultiContainer()
        {
        }

        /// <summary>
        /// The library is resolved on the first call, not when the class loads. A missing
        /// iecore.dll raises DllNotFoundException and a missing export raises
        /// EntryPointNotFoundException at that first call. The result is a 64-bit ulong in both 32-
        /// and 64-bit processes and must be passed back unchanged as hmulti.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern ulong TImageEnMultiContainerCreate(System.IntPtr parent);

        /// <summary>
        /// Takes the same ulong that TImageEnMultiContainerCreate returned, so it belongs at the
        /// end of a view's use, after every other call and callback registration on that handle.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiContainerDestroy(ulong hmulti);

        /// <summary>
        /// The area is given as origin plus size, not two corners. A view spanning 10,10 to 110,60
        /// is passed as 10, 10, 100, 50. TImageEnMultiSetImageRect below uses corners instead.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetBounds(ulong hmulti, int left, int top, int width, int height);

        /// <summary>
        /// CharSet.Unicode makes the marshaller pass filename as a UTF-16 wide string. Declarations
        /// here without CharSet use the ANSI default, so string arguments are converted differently
        /// depending on which export is called.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMultiLoadFromFile(ulong hmulti, string filename);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMultiSaveToFile(ulong hmulti, string filename);

        /// <summary>
        /// Boolean results are marshalled as a 4-byte Win32 BOOL, so any nonzero native value
        /// arrives as true and zero as false.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiSelectAcquireSource(ulong hmulti);

        /// <summary>
        /// The success of an acquisition arrives only as this Boolean; no further detail reaches
        /// managed code through this signature.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiAcquire(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiUpdate(ulong hmulti);
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetLanguage(ulong hmulti, int language);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetLanguage(ulong hmulti);

        /// <summary>
        /// Native code keeps only a function pointer made from the delegate, and the garbage
        /// collector cannot see it. The caller must hold the delegate in a field for as long as the
        /// handle may raise progress events, or the pointer can outlive the delegate.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnProgress(ulong hmulti, OnProgressCallBack callback);

        /// <summary>
        /// No UnmanagedFunctionPointer attribute is present, so the function pointer built for this
        /// delegate uses the platform default calling convention. The same applies to every
        /// callback delegate in this class.
        /// </summary>
        internal delegate void OnProgressCallBack(Int32 percentage);


        /// <summary>
        /// Setters take IERGB by value, so the struct is copied into the call and later changes to
        /// the caller's variable have no effect on the view.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetBackground(ulong hmulti, IERGB color);

        /// <summary>
        /// Getters take IERGB by ref: the caller supplies a variable and the native side writes the
        /// color into it. This in-place pattern repeats for every Get...(ref IERGB result) below.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiGetBackground(ulong hmulti, ref IERGB result);

        /// <summary>
        /// Many properties are exchanged as bare ints. No managed enum constrains them, so any int
        /// value reaches the native side unchanged, and callers must use the codes the native
        /// library expects.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetScrollBars(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetScrollBars(ulong hmulti, int v);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetScrollBarsAlwaysVisible(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetScrollBarsAlwaysVisible(ulong hmulti);

        /// <summary>
        /// Border style is another integer code passed straight through. Reading it back returns
        /// whatever int the native side holds.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetBorderStyle(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetBorderStyle(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetGridWidth(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetGridWidth(ulong hmulti);

        /// <summary>
        /// Store type is set and read as a plain int, like the other coded properties; no managed
        /// check of the value happens before the call.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetStoreType(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetStoreType(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbWidth(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetThumbWidth(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbHeight(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetThumbHeight(ulong hmulti);

        /// <summary>
        /// Aborting is readable and writable. A long native operation can be flagged through
        /// TImageEnMultiSetAborting, and that Boolean is marshalled as a 4-byte BOOL like the
        /// others.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetAborting(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetAborting(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetDisplayMode(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetDisplayMode(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetStyle(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetStyle(ulong hmulti, int val);


        /// <summary>
        /// Takes an int and returns nothing, so any effect is visible only through later calls on
        /// the same handle.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSelectIOParams(ulong hmulti, int val);

        /// <summary>
        /// DoPreviews works on one image chosen by idx, with pp as an int option. Whether the
        /// operation completed comes back as a Boolean.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiDoPreviews(ulong hmulti, int idx, int pp);


        /// <summary>
        /// Preview parameters travel as a single int, so a combined setting is read and written
        /// whole rather than field by field.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetPreviewParams(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetPreviewParams(ulong hmulti, int param);

        /// <summary>
        /// ViewX and ViewY are separate int getters and setters. Moving the view diagonally
        /// therefore takes two calls, one per axis.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetViewX(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetViewX(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetViewY(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetViewY(ulong hmulti);

        /// <summary>
        /// CenterSelected and CenterFrame take only the handle. They act on the view's current
        /// selection or frame, so the relevant selection or frame must already be set.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiCenterSelected(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiCenterFrame(ulong hmulti);


        /// <summary>
        /// The ImageParams family addresses one per-image value by idx and a param code, with one
        /// export per value type: Int, Str, RGB and Double. The caller must pick the variant
        /// matching the type behind each code.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageParamsInt(ulong hmulti, int idx, int param, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetImageParamsInt(ulong hmulti, int idx, int param);

        /// <summary>
        /// No CharSet is given, so instr is converted to an ANSI string, unlike the Unicode
        /// file-name imports.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageParamsStr(ulong hmulti, int idx, int param, string instr);

        /// <summary>
        /// The caller allocates outstr. [In, Out] with LPArray lets bytes written by native code
        /// reach the managed array. No length is passed, so the array must already be large enough
        /// for what the native side writes, and the caller decodes the bytes itself.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiGetImageParamsStr(ulong hmulti, int idx, int param, [In, Out, MarshalAs(UnmanagedType.LPArray)] byte[] outstr);


        /// <summary>
        /// RGB image parameters mirror the global color pattern: by value to set, by ref to read
        /// into a caller variable.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageParamsRGB(ulong hmulti, int idx, int param, IERGB val);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiGetImageParamsRGB(ulong hmulti, int idx, int param, ref IERGB result);


        /// <summary>
        /// pos selects which caption of image idx is set. Like the other string setters without
        /// CharSet, the text crosses as ANSI.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageTextCaption(ulong hmulti, int idx, int pos, string instr);

        /// <summary>
        /// Reading a caption uses the same caller-sized byte buffer scheme as
        /// TImageEnMultiGetImageParamsStr, with the same need to size the array beforehand.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiGetImageTextCaption(ulong hmulti, int idx, int pos, [In, Out, MarshalAs(UnmanagedType.LPArray)] byte[] outstr);


        /// <summary>
        /// The font for caption position pos is set in one call: color by value, face name as an
        /// ANSI string, and height and style as ints.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageTextFont(ulong hmulti, int pos, IERGB color, string name, int height, int style);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageTextBackground(ulong hmulti, IERGB val);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiGetImageTextBackground(ulong hmulti, ref IERGB result);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbnailsBackgroundSelected(ulong hmulti, IERGB val);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiGetThumbnailsBackgroundSelected(ulong hmulti, ref IERGB result);

        /// <summary>
        /// UpdateImage takes an index and returns nothing, so refreshing several images means one
        /// call per idx.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiUpdateImage(ulong hmulti, int idx);

        /// <summary>
        /// InsertImage and InsertImageEx take the position where the image goes.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiInsertImage(ulong hmulti, int idx);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiInsertImageEx(ulong hmulti, int idx);

        /// <summary>
        /// MoveImage takes both the source idx and the destination position in a single call.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiMoveImage(ulong hmulti, int idx, int destination);

        /// <summary>
        /// AppendImage takes no position and reports an int instead.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiAppendImage(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiDeleteImage(ulong hmulti, int idx);


        /// <summary>
        /// DeleteSelectedImages needs no index because it acts on the view's current selection,
        /// unlike DeleteImage, which takes an explicit idx.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiDeleteSelectedImages(ulong hmulti);

        /// <summary>
        /// The count is read fresh from native code on each call. Loops that insert or delete
        /// should reread it rather than cache it.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetImageCount(ulong hmulti);

        /// <summary>
        /// SetImage and SetImageEx receive a second handle, hview, of the same ulong kind as
        /// hmulti. The signatures show nothing about ownership of hview moving across.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImage(ulong hmulti, int idx, ulong hview);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageEx(ulong hmulti, int idx, ulong hview);

        /// <summary>
        /// The file name is UTF-16 because of CharSet.Unicode. Success arrives as a Boolean, so a
        /// load failure is visible to the caller only through this result.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern Boolean TImageEnMultiSetImageFromFile(ulong hmulti, int idx, string FileName);

        /// <summary>
        /// Here the region is two corners, not origin plus size. The area 10,10 to 110,60 is passed
        /// as 10, 10, 110, 60, whereas TImageEnMultiSetBounds would take 10, 10, 100, 50.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageRect(ulong hmulti, int idx, ulong hview, int x1, int y1, int x2, int y2);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiClear(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetImageVisibility(ulong hmulti, int idx);

        /// <summary>
        /// Hit tests turn a position into an int. ImageAtPos and InsertingPoint take x and y, while
        /// ImageAtGridPos takes a row and column of the thumbnail grid instead of coordinates.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiImageAtPos(ulong hmulti, int x, int y);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiImageAtGridPos(ulong hmulti, int row, int col);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiInsertingPoint(ulong hmulti, int x, int y);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbnailResampleFilter(ulong hmulti, int filter);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetThumbnailResampleFilter(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetEnableResamplingOnMinor(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetEnableResamplingOnMinor(ulong hmulti);

        /// <summary>
        /// PrepareSpaceFor describes images by width, height, bit count and how many are expected,
        /// all as ints in one call.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiPrepareSpaceFor(ulong hmulti, int Width, int Height, int Bitcount, int ImageCount);

        /// <summary>
        /// Single selection is written and read as one int index. Deselect and SelectSeek change it
        /// without the caller supplying an index.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSelectedImage(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetSelectedImage(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiDeselect(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSelectSeek(ulong hmulti, int pos);

        // Multi-selectioning properties .

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetMultiSelecting(ulong hmulti, Boolean val);

        /// <summary>
        /// Multi-selecting is a Boolean mode flag, separate from the index list read below.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetMultiSelecting(ulong hmulti);

        /// <summary>
        /// The selected set is read one entry at a time. With a count of 3, the caller passes index
        /// 0, 1 and 2 and receives one int per call.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetMultiSelectedImages(ulong hmulti, int index);

        /// <summary>
        /// This count bounds the index argument of TImageEnMultiGetMultiSelectedImages and is
        /// reread natively each time it is called.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetMultiSelectedImagesCount(ulong hmulti);

        /// <summary>
        /// UnSelectImage removes one idx and SelectAll selects everything. Both change the set that
        /// the two calls above report.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiUnSelectImage(ulong hmulti, int idx);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSelectAll(ulong hmulti);

        // Animation

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetPlaying(ulong hmulti, Boolean val);

        /// <summary>
        /// Playing, PlayLoop and VisibleFrame control animation through Boolean and int properties
        /// on the same handle as the thumbnails.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetPlaying(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetPlayLoop(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetPlayLoop(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetVisibleFrame(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetVisibleFrame(ulong hmulti);

        /// <summary>
        /// TransitionRunning is read-only here; there is no setter for it in this class.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetTransitionRunning(ulong hmulti);

        /// <summary>
        /// Borders and gaps are each set and read as separate int properties, one export per side
        /// or gap.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetHorizBorder(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetHorizBorder(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetVertBorder(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetVertBorder(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetBottomGap(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetBottomGap(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetUpperGap(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetUpperGap(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetVisibleSelection(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetVisibleSelection(ulong hmulti);

        /// <summary>
        /// The setter takes a value plus a Boolean, while the getter returns a single int. A write
        /// changes the value named by val, and a read yields the combined int. The key pair below
        /// follows the same shape.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetMouseInteract(ulong hmulti, int val, Boolean op);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetMouseInteract(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetKeyInteract(ulong hmulti, int val, Boolean op);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetKeyInteract(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSelectionWidth(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetSelectionWidth(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSelectionColor(ulong hmulti, IERGB val);

        /// <summary>
        /// RemoveCorrupted is a Boolean option on the view, read back through its own getter.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetRemoveCorrupted(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetRemoveCorrupted(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetDrawImageBackground(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetDrawImageBackground(ulong hmulti);

        /// <summary>
        /// Cache size is a plain int; no range check happens before the value crosses to native
        /// code.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageCacheSize(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetImageCacheSize(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetTransitionEffect(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetTransitionEffect(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetTransitionDuration(ulong hmulti, int val);

        /// <summary>
        /// This getter pairs with TImageEnMultiSetTransitionDuration even though its name lacks
        /// Get.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiTransitionDuration(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbnailsBackground(ulong hmulti, IERGB val);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetEnableMultiSelect(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetEnableMultiSelect(ulong hmulti);

        /// <summary>
        /// The setter and the getter of this pair carry different names, so the read side is
        /// TImageEnMultiGetMultiSelectionOptions.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetMultiSelectRegion(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetMultiSelectionOptions(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbnailsBorderWidth(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetThumbnailsBorderWidth(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbnailsBorderColor(ulong hmulti, IERGB val);

        /// <summary>
        /// The wallpaper comes from another native handle, hview, and its placement from a separate
        /// int style.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetWallPaper(ulong hmulti, ulong hview);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetWallPaperStyle(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetWallPaperStyle(ulong hmulti);

        /// <summary>
        /// The dialog result is returned as IntPtr rather than string. The marshaller therefore
        /// neither converts nor frees the memory, and the caller reads the text from the pointer
        /// itself. multiSelect appears only in the open variant.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern System.IntPtr TImageEnMultiExecuteOpenDialog(ulong hmulti, string InitialDir, string InitialFileName, Boolean AlwaysAnimate, int FilterIndex, string ExtendedFilters, string Title, string Filter, Boolean multiSelect);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern System.IntPtr TImageEnMultiExecuteSaveDialog(ulong hmulti, string InitialDir, string InitialFileName, Boolean AlwaysAnimate, int FilterIndex, string ExtendedFilters, string Title, string Filter);

        /// <summary>
        /// The select callback receives the index as Int32. The delegate must be kept referenced
        /// for as long as the handle may fire it.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnImageSelect(ulong hmulti, OnImageSelectCallBack callback);

        internal delegate void OnImageSelectCallBack(Int32 idx);

        /// <summary>
        /// Copies image imageindex into the view identified by desthview, a second native handle.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiCopyImageToView(ulong hmulti, int imageindex, ulong desthview);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetFocus(ulong hmulti);

        // Animated GIF loading/saving

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOLoadFromStreamGif(ulong hmulti, ulong stream);

        /// <summary>
        /// stream is a ulong native handle, not a System.IO.Stream. Only a handle the native
        /// library understands can be passed, never a managed stream object.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSaveToStreamGif(ulong hmulti, ulong stream);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOLoadFromStreamTIFF(ulong hmulti, ulong stream);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSaveToStreamTIFF(ulong hmulti, ulong stream);

        /// <summary>
        /// Fills slot idx from a native stream handle and reports the outcome as a Boolean.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewSetImageFromStream(ulong hmulti, int idx, ulong stream);

        /// <summary>
        /// Click, double-click and finish-work callbacks take no arguments. The handler learns only
        /// that the event happened and must query the handle for details.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetOnClick(ulong hmulti, OnClickCallBack callback);

        internal delegate void OnClickCallBack();


        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnFinishWork(ulong hmulti, OnFinishWorkCallBack callback);

        internal delegate void OnFinishWorkCallBack();

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetOnDblClick(ulong hmulti, OnDblClickCallBack callback);

        internal delegate void OnDblClickCallBack();

        /// <summary>
        /// The ID request callback returns a ulong, so managed code answers the native side. An
        /// exception in the handler should be caught there, since it cannot unwind cleanly through
        /// native frames.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnImageIDRequest(ulong hmulti, OnImageIDRequestCallBack callback);

        internal delegate ulong OnImageIDRequestCallBack(Int32 ID);

        /// <summary>
        /// View changes arrive as an Int32 change code, passed straight to the handler.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnViewChange(ulong hmulti, OnViewChangeCallBack callback);

        internal delegate void OnViewChangeCallBack(Int32 change);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSoftShadowEnabled(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetSoftShadowEnabled(ulong hmulti);

        /// <summary>
        /// Soft shadow radius crosses as an 8-byte double, while the shadow offsets are ints.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSoftShadowRadius(ulong hmulti, double val);

        [DllImport("iecore.dll")]
        public static extern double TImageEnMultiGetSoftShadowRadius(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSoftShadowOffsetX(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetSoftShadowOffsetX(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetSoftShadowOffsetY(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetSoftShadowOffsetY(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetEnableAlphaChannel(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetEnableAlphaChannel(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetFillThumbnail(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMultiGetFillThumbnail(ulong hmulti);

        /// <summary>
        /// Both strings are UTF-16. codec is passed through as text for the native writer to
        /// interpret.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMultiSaveToFileAVI(ulong hmulti, string filename, string codec);
        /// <summary>
        /// The acquire-bitmap callback takes no arguments. The after-acquire callback declared
        /// further down carries an int change value instead.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSetOnAcquireBitmap(ulong hmulti, OnAcquireBitmapCallBack callback);

        internal delegate void OnAcquireBitmapCallBack();

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOAcquireFromWIA(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOSelectWIASource(ulong hmulti);

        /// <summary>
        /// The thread pool size is a plain int setting read back through
        /// TImageEnMViewGetThreadPoolSize.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetThreadPoolSize(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewGetThreadPoolSize(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewIsSelected(ulong hmulti, int index);

        /// <summary>
        /// AcquireOpen and AcquireClose bracket an acquisition session. Open reports success as a
        /// Boolean and Close returns nothing.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOAcquireOpen(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOAcquireClose(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSetAutoAdjustDPI(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOGetAutoAdjustDPI(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIODuplicateCompressionInfo(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSetSimplifiedParamsDialogs(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOGetSimplifiedParamsDialogs(ulong hmulti);

        /// <summary>
        /// directory and filterMask are UTF-16. The two Booleans choose whether unknown formats are
        /// allowed and whether formats are detected.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewFillFromDirectory(ulong hmulti, string directory, Boolean AllowUnknownFormats, Boolean DetectFileFormat, string filterMask);

        /// <summary>
        /// Without CharSet, taskname and caption cross as ANSI strings; the dialog outcome comes
        /// back as a Boolean.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIODoPrintPreviewDialog(ulong hmulti, string taskname, Boolean printAnnotations, string caption);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSetResetPrinter(ulong hmulti, Boolean val);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOGetResetPrinter(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMultiSelectSortList(ulong hmulti);

        /// <summary>
        /// Both frame colors are passed by value in one call together with an int preset index.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetPresetThumbnailFrame(ulong hmulti, int PresetIndex, IERGB UnSelectedColor, IERGB SelectedColor);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewMIOLoadFromMediaFile(ulong hmulti, string filename);

        /// <summary>
        /// Loads by file name as UTF-16, like the other Unicode-marked loaders below.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewLoadFromFileOnDemand(ulong hmulti, string fileName);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetEnableLoadEXIFThumbnails(ulong hmulti, Boolean v);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewGetEnableLoadEXIFThumbnails(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewGetLookAhead(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetLookAhead(ulong hmulti, int v);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewGetEnableAdjustOrientation(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetEnableAdjustOrientation(ulong hmulti, Boolean v);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewMIOGetPrintingFilterOnSubsampling(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSetPrintingFilterOnSubsampling(ulong hmulti, int v);

        /// <summary>
        /// A single export serves both dimensions. wh selects which one comes back as the int
        /// result for image idx.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewImageOriginalWidthHeight(ulong hmulti, int idx, int wh);

        /// <summary>
        /// FileFormat is an int code chosen by the caller, whereas the Auto variant takes only the
        /// file name.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewMIOLoadFromFileFormat(ulong hmulti, string FileName, int FileFormat);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewMIOLoadFromFileAuto(ulong hmulti, string FileName);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewMIOLoadFromURL(ulong hmulti, string URL);

        /// <summary>
        /// MouseDown and MouseUp share OnMouseCallBack, so one handler can serve both. Each
        /// registration is still separate, and each delegate must stay referenced.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetOnMouseDown(ulong hmulti, OnMouseCallBack callback);

        internal delegate void OnMouseCallBack(Int32 button, Int32 shift, Int32 x, Int32 y);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetOnMouseUp(ulong hmulti, OnMouseCallBack callback);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnImageDraw(ulong hmulti, OnImageDrawCallBack callback);

        /// <summary>
        /// The draw callback passes the image index, a position, a rectangle given by corners and a
        /// device-context value, all as Int32.
        /// </summary>
        internal delegate void OnImageDrawCallBack(Int32 idx, Int32 Left, Int32 Top, Int32 x1, Int32 y1, Int32 x2, Int32 y2, Int32 hdc);



        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiReloadImage(ulong hmulti, int imageIndex);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetThumbnailDisplayFilter(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetThumbnailDisplayFilter(ulong hmulti);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOSetOnAfterAcquireBitmap(ulong hmulti, OnAfterAcquireBitmapCallBack callback);

        internal delegate void OnAfterAcquireBitmapCallBack(int change);

        /// <summary>
        /// Snapshot save takes three Booleans: whether to include the cache, whether to compress,
        /// and whether to store parameters. The load counterpart returns a Boolean.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewSaveSnapshot(ulong hmulti, string FileName, Boolean SaveCache, Boolean Compressed, Boolean saveParams);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern Boolean TImageEnMViewLoadSnapshot(ulong hmulti, string FileName);

        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewGetImageToFile(ulong hmulti, int idx, string FileName);

        /// <summary>
        /// nf is passed as UTF-16. AutoDetect and LoadWhenViewed are independent Boolean options on
        /// the same call.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMIOLoadFromFiles(ulong hmulti, string nf, Boolean AutoDetect, Boolean LoadWhenViewed);

        /// <summary>
        /// Margins, sizes and gamma are doubles, while VerticalPos, HorizontalPos and Size are int
        /// codes, all in one call for image ImageIndex.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMIOPrintImage(ulong hmulti, int ImageIndex, double MarginLeft, double MarginTop, double MarginRight, double MarginBottom, int VerticalPos, int HorizontalPos, int Size, double SpecWidth, double SpecHeight, double GammaCorrection);

        /// <summary>
        /// Positions one image with explicit x, y, width and height doubles, instead of the
        /// alignment codes PrintImage takes.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMIOPrintImagePos(ulong hmulti, int ImageIndex, double x, double y, double Width, double Height, double GammaCorrection);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewMIOPrinterSetup(ulong hmulti);

        /// <summary>
        /// Prints a Columns by Rows grid. PrintSelected limits output to the selection, and the
        /// last three Booleans toggle box, text and shadow drawing.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMIOPrintImages(ulong hmulti, int Columns, int Rows, double HorizSpace, double VertSpace, Boolean PrintSelected, double MarginLeft, double MarginTop, double MarginRight, double MarginBottom, Boolean DrawBox, Boolean DrawText, Boolean DrawShadow);

        /// <summary>
        /// beforeImage is the index the selected images are moved in front of.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewMoveSelectedImagesTo(ulong hmulti, int beforeImage);

        /// <summary>
        /// One export serves as both getter and setter: doset says whether value is applied. A read
        /// call must still supply some value, which is ignored only if the native side honours
        /// doset. Other doset exports below share this shape.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewGetSetSelectionAntialiased(ulong hmulti, Boolean doset, Boolean value);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewGetSetLoadIconOnUnknownFormat(ulong hmulti, Boolean doset, Boolean value);

        /// <summary>
        /// The AppendImage variants differ by source: AppendImage2 takes a file name, AppendImage3
        /// takes dimensions and a pixel format, and AppendImage4 takes another native handle. Each
        /// returns an int.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern int TImageEnMultiAppendImage2(ulong hmulti, string filename);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiAppendImage3(ulong hmulti, int width, int height, int pixelformat);

        /// <summary>
        /// Tolerance is a double and the two Booleans are flags. The int result comes straight from
        /// native code.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiRemoveBlankPages(ulong hmulti, double Tolerance, Boolean Complete, Boolean LeftToRight);

        /// <summary>
        /// Loads into slot idx from FileName, choosing which image in the file by SourceImageIndex.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern Boolean TImageEnMultiSetImageFromFile2(ulong hmulti, int idx, string FileName, int SourceImageIndex);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewAllowMalformedPages(ulong hmulti, Boolean doset, Boolean value);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewImageCacheUseDisk(ulong hmulti, Boolean doset, Boolean value);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewAppendImage4(ulong hmulti, ulong Bitmap_hview);

        /// <summary>
        /// Builds FramesCount frames from two native view handles, one for the source and one for
        /// the target.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewCreateMorphingSequence(ulong hmulti, ulong Source_hview, ulong Target_hview, int FramesCount);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewDisplayImageAt(ulong hmulti, int imageIndex, int x, int y);

        /// <summary>
        /// Splits the grid held by SourceGrid_hview into cells of cellWidth by cellHeight, capped
        /// at maxCount, and returns an int.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewAppendSplit(ulong hmulti, ulong SourceGrid_hview, int cellWidth, int cellHeight, int maxCount);

        /// <summary>
        /// Same doSet shape as the Boolean variants, but on one image's int tag. newValue is
        /// supplied even on reads.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewImageTag_GetSet(ulong hmulti, Boolean doSet, int imageIndex, int newValue);

        /// <summary>
        /// Buffer is a raw pointer, so the memory must stay valid and unmoved for the whole call. A
        /// managed array would need pinning, for example with fixed or GCHandle, and BufferSize
        /// must give its length in bytes.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMIOLoadFromBuffer(ulong hmulti, IntPtr Buffer, int BufferSize, int Format);

        /// <summary>
        /// op selects the lock action and the int result comes back from native code unchanged.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern int TImageEnMViewLockUpdate(ulong hmulti, int op);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetBiDiMode(ulong hmulti, int v);

        /// <summary>
        /// Takes a window handle in the same IntPtr form that TImageEnMultiContainerCreate took,
        /// applied to an existing view handle.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewResetParent(ulong hmulti, IntPtr newParentHandle);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewShowText(ulong hmulti, Boolean doset, Boolean newValue);

        /// <summary>
        /// Unlike most callbacks, the position query returns an Int32, so the managed handler
        /// supplies a value back to native code for the given idx and point.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetOnImageAtPosQuery(ulong hmulti, OnImageAtPosQueryCallBack callback);

        internal delegate Int32 OnImageAtPosQueryCallBack(Int32 idx, Int32 x, Int32 y);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetAnimation(ulong hmulti, ulong newValue);

        /// <summary>
        /// GetTIEBitmap returns a ulong handle for image idx, and ReleaseBitmap takes the same idx
        /// plus saveChanges. They are used as a pair around work on that bitmap.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern ulong TImageEnMViewGetTIEBitmap(ulong hmulti, int idx);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewReleaseBitmap(ulong hmulti, int idx, Boolean saveChanges);

        /// <summary>
        /// Resets slot idx to a blank image of the given width, height and int pixel format.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMViewSetImage(ulong hmulti, int idx, int width, int height, int pixelformat);

        [DllImport("iecore.dll")]
        public static extern Boolean TImageEnMViewTrackMouseSelection(ulong hmulti, Boolean doset, Boolean newValue);

        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageTextTruncSide(ulong hmulti, int val);

        [DllImport("iecore.dll")]
        public static extern int TImageEnMultiGetImageTextTruncSide(ulong hmulti);

        /// <summary>
        /// Returns the grid width as Int32, computed natively from the view's current state.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern Int32 TImageEnMViewCalcGridWidth(ulong hmulti);

        /// <summary>
        /// SaveSelected restricts the TIFF output to the current selection; filename is UTF-16.
        /// </summary>
        [DllImport("iecore.dll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnMViewMIOSaveToFileTIFF(ulong hmulti, string filename, Boolean SaveSelected);

        /// <summary>
        /// The double variant completes the typed ImageParams set alongside Int, Str and RGB, using
        /// the same idx and param addressing.
        /// </summary>
        [DllImport("iecore.dll")]
        public static extern void TImageEnMultiSetImageParamsDouble(ulong hmulti, int idx, int param, double val);

        [DllImport("iecore.dll")]
        public static extern double TImageEnMultiGetImageParamsDouble(ulong hmulti, int idx, int param);
    }
}

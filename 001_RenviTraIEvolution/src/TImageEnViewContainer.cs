/*
 * Declares the managed entry points into iecore.dll as static extern methods, along with the
 * delegate types the native side calls back through. A host creates a view with
 * TImageEnViewContainerCreate, passing a parent window handle, and keeps the 64-bit value it
 * returns. Most other methods take that value first as hview, and objects inside a view are
 * addressed by a second Int32 handle, hobj. Results come back as return values, through ref
 * structs, as IntPtr pointers to native text, or written into byte arrays the caller supplies.
 * Callback setters hand managed delegates to native code, and the few methods without a handle act
 * on state that is not tied to one view.
 */
using System;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Windows.Forms;

namespace RenviTra.IEvolution
{
    /// <summary>
    /// This class is used to interop with the IEvolution dll (iecore.dll)
    /// </summary>
    internal partial class TImageEnViewContainer
    {
        #region TImageEnView
        /// <summary>
        /// The IntPtr parent is a window handle, such as Control.Handle from Windows Forms, that
        /// the native view is created under. The 64-bit result is the handle that later calls on
        /// this view take as hview. It must be stored until it is given to
        /// TImageEnViewContainerDestroy, and it is carried as UInt64 in both 32-bit and 64-bit
        /// processes.
        /// </summary>
        [DllImportAttribute("iecore.dll", EntryPoint = "TImageEnViewContainerCreate")]
        public static extern UInt64 TImageEnViewContainerCreate(IntPtr parent);
        /// <summary>
        /// After this call the handle must not be passed to any other entry point. Delegates
        /// registered for this view through the callback setters should stay referenced at least
        /// until this call returns, because the native side holds only raw function pointers to
        /// them.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewContainerDestroy")]
        public static extern void TImageEnViewContainerDestroy(UInt64 hview);
        /// <summary>
        /// Takes left, top, width and height, not a right and bottom edge. Placing the view at (10,
        /// 20) with a size of 300 by 200 passes 10, 20, 300, 200.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBounds")]
        public static extern void TImageEnViewSetBounds(UInt64 hview, Int32 left, Int32 top, Int32 width, Int32 height);
        /// <summary>
        /// CharSet.Unicode makes the marshaler pass filename as a UTF-16 string pointer, so paths
        /// with characters outside the ANSI code page arrive intact. The return is void, so this
        /// signature does not report a failed load. imageFormat is an integer format code chosen by
        /// the caller.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromFile", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOLoadFromFile(UInt64 hview, String filename, Int32 imageFormat);
        /// <summary>
        /// Uses the same string marshaling and Int32 format code as the load call. Nothing is
        /// returned, so the call itself gives the caller no sign of success.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSaveToFile", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOSaveToFile(UInt64 hview, String filename, Int32 imageFormat);
        /// <summary>
        /// The bool result uses the default P/Invoke marshaling for bool, a four-byte Win32 BOOL in
        /// which any non-zero value reads as true.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSelectTWainSource")]
        public static extern bool TImageEnViewIOSelectTWainSource(UInt64 hview);
        /// <summary>
        /// Returns a four-byte BOOL like the source selection call. No destination handle is
        /// passed, so the acquired image goes to the view named by hview.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOAcquireFromTWain")]
        public static extern bool TImageEnViewIOAcquireFromTWain(UInt64 hview);
        /// <summary>
        /// No CharSet is set, so filename is marshaled with the default ANSI encoding. Width and
        /// Height pass as plain integers and withAlpha as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOImportMetafile")]
        public static extern void TImageEnViewIOImportMetafile(UInt64 hview, String filename, Int32 Width, Int32 Height, bool withAlpha);
        /// <summary>
        /// Only this call receives the file name. TImageEnViewIOLoadFromAVI and
        /// TImageEnViewIOCloseAVIFile take just the view handle, so the open file must be
        /// remembered on the native side for that view. The Int32 result is handed back unchanged.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOOpenAVIFile", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOOpenAVIFile(UInt64 hview, String filename);
        /// <summary>
        /// Takes no file argument, so it acts on whatever file the open call attached to this view
        /// handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCloseAVIFile")]
        public static extern void TImageEnViewIOCloseAVIFile(UInt64 hview);
        /// <summary>
        /// FrameIndex picks one frame from the file attached by TImageEnViewIOOpenAVIFile. The
        /// number passes as a plain Int32, and nothing on the managed side checks its range.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromAVI")]
        public static extern void TImageEnViewIOLoadFromAVI(UInt64 hview, Int32 FrameIndex);
        /// <summary>
        /// Reads a per-view abort flag that TImageEnViewIOSetAborting writes. The value crosses as
        /// a four-byte BOOL in both directions.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetAborting")]
        public static extern bool TImageEnViewIOGetAborting(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetAborting")]
        public static extern void TImageEnViewIOSetAborting(UInt64 hview, bool val);
        /// <summary>
        /// The eight arguments are positional, and five of them are Strings, so swapping
        /// InitialDir, InitialFileName, ExtendedFilters, Title or Filter still compiles. The result
        /// is an IntPtr to native text, not a managed string. The caller converts it with the
        /// Marshal.PtrToString method that matches the native encoding, and the declaration does
        /// not say who frees that memory.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOExecuteOpenDialog", CharSet = CharSet.Unicode)]
        public static extern IntPtr TImageEnViewIOExecuteOpenDialog(UInt64 hview, String InitialDir, String InitialFileName, bool AlwaysAnimate, Int32 FilterIndex, String ExtendedFilters, String Title, String Filter);
        /// <summary>
        /// Has the same argument order and IntPtr result as the open dialog, so the returned
        /// pointer needs the same conversion.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOExecuteSaveDialog", CharSet = CharSet.Unicode)]
        public static extern IntPtr TImageEnViewIOExecuteSaveDialog(UInt64 hview, String InitialDir, String InitialFileName, bool AlwaysAnimate, Int32 FilterIndex, String ExtendedFilters, String Title, String Filter);
        /// <summary>
        /// Get/set pairs like this one carry a single setting for the view named by hview. Bool
        /// values cross as four-byte BOOLs in both directions.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetCenter")]
        public static extern bool TImageEnViewGetCenter(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetCenter")]
        public static extern void TImageEnViewSetCenter(UInt64 hview, bool v);
        /// <summary>
        /// The alpha channel flag is read and written through the view handle, so each view holds
        /// its own value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetEnableAlphaChannel")]
        public static extern bool TImageEnViewGetEnableAlphaChannel(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetEnableAlphaChannel")]
        public static extern void TImageEnViewSetEnableAlphaChannel(UInt64 hview, bool v);
        /// <summary>
        /// The zoom filter is an Int32 code. The managed side places no limits on it, so any value
        /// the caller passes reaches the native side unchanged.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetZoomFilter")]
        public static extern Int32 TImageEnViewGetZoomFilter(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetZoomFilter")]
        public static extern void TImageEnViewSetZoomFilter(UInt64 hview, Int32 v);
        /// <summary>
        /// Scroll bar mode is an Int32 code, read and written through separate entry points.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetScrollBars")]
        public static extern Int32 TImageEnViewGetScrollBars(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetScrollBars")]
        public static extern void TImageEnViewSetScrollBars(UInt64 hview, Int32 v);
        /// <summary>
        /// The getter returns one Int32, but the setter takes the value plus a bool op. A value
        /// read here therefore cannot be written back without also choosing op.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetMouseInteract")]
        public static extern Int32 TImageEnViewGetMouseInteract(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetMouseInteract")]
        public static extern void TImageEnViewSetMouseInteract(UInt64 hview, Int32 v, bool op);
        /// <summary>
        /// SetZoom and GetZoom both take the Int32 t. Reading back a zoom that was set with a given
        /// t means passing the same t to GetZoom. The zoom itself is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetZoom")]
        public static extern void TImageEnViewSetZoom(UInt64 hview, Double v, Int32 t);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetZoom")]
        public static extern Double TImageEnViewGetZoom(UInt64 hview, Int32 t);
        /// <summary>
        /// Takes only the handle. Effect and duration are supplied later to
        /// TImageEnViewRunTransition, so anything prepared here is kept natively for the view
        /// between the two calls.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewPrepareTransition")]
        public static extern void TImageEnViewPrepareTransition(UInt64 hview);
        /// <summary>
        /// Effect and duration are both plain Int32 values. This signature does not fix the unit of
        /// the duration.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewRunTransition")]
        public static extern void TImageEnViewRunTransition(UInt64 hview, Int32 Effect, Int32 duration);
        /// <summary>
        /// No size is passed, so the native side fits the image using the view's current state.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewFit")]
        public static extern void TImageEnViewFit(UInt64 hview);
        /// <summary>
        /// Takes only the handle and refreshes the whole view. TImageEnViewUpdateRect further down
        /// limits the refresh to a clip rectangle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewUpdate")]
        public static extern void TImageEnViewUpdate(UInt64 hview);
        /// <summary>
        /// Reports as a four-byte BOOL whether a selection exists. TImageEnViewDeselect clears it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelected")]
        public static extern bool TImageEnViewGetSelected(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewDeselect")]
        public static extern void TImageEnViewDeselect(UInt64 hview);
        /// <summary>
        /// Native code calls back through a function pointer that the marshaler builds from this
        /// delegate, using the default Winapi calling convention. Sender is the view handle, so one
        /// handler can serve several views. RedrawRect arrives as a pointer to a Rectangle the
        /// handler can read or change. Msg is marshaled as an ANSI string because the delegate sets
        /// no CharSet.
        /// </summary>
        public delegate void OnProgressCallBack(UInt64 Sender, Int32 Stage, Int32 PercentDone, bool RedrawNow, ref Rectangle RedrawRect, String Msg);
        /// <summary>
        /// The native side keeps only a raw function pointer, which the garbage collector does not
        /// track. The caller must hold the delegate in a field for as long as the view may report
        /// progress. If the delegate is collected, the native side ends up calling freed memory.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnProgress")]
        public static extern void TImageEnViewSetOnProgress(UInt64 hview, OnProgressCallBack callback);
        /// <summary>
        /// Returns a four-byte BOOL. pe is an Int32 selector, followed by IsResizeable as a BOOL
        /// and FormWidth and FormHeight as plain Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcDoPreviews")]
        public static extern bool TImageEnViewProcDoPreviews(UInt64 hview, Int32 pe, bool IsResizeable, Int32 FormWidth, Int32 FormHeight);
        /// <summary>
        /// The input/output counterpart takes only pe, with no form size, and also returns a
        /// four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIODoPreviews")]
        public static extern bool TImageEnViewIODoPreviews(UInt64 hview, Int32 pe);
        /// <summary>
        /// Source comes first and destination second. Swapping the two handles copies in the wrong
        /// direction and overwrites the image that was meant to be kept.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCopyImage")]
        public static extern void TImageEnViewCopyImage(UInt64 sourcehview, UInt64 desthview);
        /// <summary>
        /// Width and height are separate Int32 calls, so reading a size takes two calls. A 640 by
        /// 480 image returns 640 here and 480 from TImageEnViewGetBitmapHeight.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBitmapWidth")]
        public static extern Int32 TImageEnViewGetBitmapWidth(UInt64 hview);
        /// <summary>
        /// Writes the width alone, so changing both dimensions takes two calls. Between those calls
        /// the native side holds the new width with the old height.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBitmapWidth")]
        public static extern void TImageEnViewSetBitmapWidth(UInt64 hview, Int32 Width);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBitmapHeight")]
        public static extern Int32 TImageEnViewGetBitmapHeight(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBitmapHeight")]
        public static extern void TImageEnViewSetBitmapHeight(UInt64 hview, Int32 Height);
        /// <summary>
        /// The pixel format is exchanged as an Int32 code in both directions.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixelFormat")]
        public static extern Int32 TImageEnViewGetPixelFormat(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixelFormat")]
        public static extern void TImageEnViewSetPixelFormat(UInt64 hview, Int32 PixelFormat);
        /// <summary>
        /// The IERGBA result is passed by reference, so the marshaler gives the native code a
        /// pointer to the caller's struct and the pixel is written into it. C# requires the
        /// variable to be assigned before it can be passed by ref.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixelRGBA")]
        public static extern void TImageEnViewGetPixelRGBA(UInt64 hview, Int32 x, Int32 y, ref IERGBA result);
        /// <summary>
        /// Unlike the getter, this call takes the value by value: the whole IERGBA struct is copied
        /// into the call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixelRGBA")]
        public static extern void TImageEnViewSetPixelRGBA(UInt64 hview, Int32 x, Int32 y, IERGBA rgbaValue);
        /// <summary>
        /// Black-and-white pixels use a plain Int32 instead of a struct, in both the getter and the
        /// setter.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixelBW")]
        public static extern Int32 TImageEnViewGetPixelBW(UInt64 hview, Int32 x, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixelBW")]
        public static extern void TImageEnViewSetPixelBW(UInt64 hview, Int32 x, Int32 y, Int32 bwValue);
        /// <summary>
        /// Source is an Int32 selector for what is saved. The undo, redo and count calls that
        /// follow all take only the view handle, so they work on history kept natively per view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSaveUndo")]
        public static extern void TImageEnViewProcSaveUndo(UInt64 hview, Int32 Source);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClearUndo")]
        public static extern void TImageEnViewProcClearUndo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClearAllUndo")]
        public static extern void TImageEnViewProcClearAllUndo(UInt64 hview);
        /// <summary>
        /// autoRedo is the only option and travels as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcUndo")]
        public static extern void TImageEnViewProcUndo(UInt64 hview, bool autoRedo);
        /// <summary>
        /// Undo and redo depths are read separately as Int32 counts. Callers can test them against
        /// zero before calling TImageEnViewProcUndo or TImageEnViewProcRedo.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcUndoCount")]
        public static extern Int32 TImageEnViewProcUndoCount(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRedoCount")]
        public static extern Int32 TImageEnViewProcRedoCount(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClearRedo")]
        public static extern void TImageEnViewProcClearRedo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClearAllRedo")]
        public static extern void TImageEnViewProcClearAllRedo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRedo")]
        public static extern void TImageEnViewProcRedo(UInt64 hview);
        /// <summary>
        /// Takes the same kind of Int32 Source selector as TImageEnViewProcSaveUndo.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSaveRedo")]
        public static extern void TImageEnViewProcSaveRedo(UInt64 hview, Int32 Source);
        /// <summary>
        /// The clipboard calls take only the view handle. The clipboard itself is system-wide, so
        /// data moves between this view and any other program that uses it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCopyToClipboard")]
        public static extern void TImageEnViewProcCopyToClipboard(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcPasteFromClipStretch")]
        public static extern void TImageEnViewProcPasteFromClipStretch(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcPasteFromClipboard")]
        public static extern void TImageEnViewProcPasteFromClipboard(UInt64 hview);
        /// <summary>
        /// Pastes at the given x and y. The plain paste and the stretch variant above pass no
        /// position.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcPasteFromClipboardAt")]
        public static extern void TImageEnViewProcPasteFromClipboardAt(UInt64 hview, Int32 x, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCutToClipboard")]
        public static extern void TImageEnViewProcCutToClipboard(UInt64 hview);
        /// <summary>
        /// The parameter is named heview here, but it is the same view handle the other methods
        /// call hview.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcNegative")]
        public static extern void TImageEnViewProcNegative(UInt64 heview);
        /// <summary>
        /// Hue, saturation and luminance offsets pass as three Int32 values in that order. The HSV
        /// variant has the same shape, with value in the place of luminance.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcHSLvar")]
        public static extern void TImageEnViewProcHSLvar(UInt64 heview, Int32 oHue, Int32 oSat, Int32 oLum);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcHSVvar")]
        public static extern void TImageEnViewProcHSVvar(UInt64 heview, Int32 oHue, Int32 oSat, Int32 oVal);
        /// <summary>
        /// Red, green and blue intensities pass as three Int32 values in that order.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcIntensityRGBall")]
        public static extern void TImageEnViewProcIntensityRGBall(UInt64 heview, Int32 r, Int32 g, Int32 b);
        /// <summary>
        /// The contrast amount is a Double. TImageEnViewProcContrast2 also takes a Double, while
        /// TImageEnProcContrast3 takes Int32 values and channel flags.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcContrast")]
        public static extern void TImageEnViewProcContrast(UInt64 heview, Double vv);
        /// <summary>
        /// Selects a preset filter by Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcApplyFilterPreset")]
        public static extern void TImageEnViewProcApplyFilterPreset(UInt64 heview, Int32 filter);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertToGray")]
        public static extern void TImageEnViewProcConvertToGray(UInt64 heview);
        /// <summary>
        /// The background colour is an IERGB passed by value, so it is copied into the call. fangle
        /// is a Double, and antialiasMode is an int that follows the antialiasprocedure flag.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRotate")]
        public static extern void TImageEnViewProcRotate(UInt64 heview, double fangle, bool antialiasprocedure, int antialiasMode,
            IERGB backgroundColor);
        /// <summary>
        /// The flip direction is an Int32 parameter named integer.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcFlip")]
        public static extern void TImageEnViewProcFlip(UInt64 heview, Int32 integer);
        /// <summary>
        /// newWidth and newHeight come first, then two alignment codes and FillAlpha, all Int32.
        /// The arguments are positional, so swapping width and height still compiles.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcImageResize")]
        public static extern void TImageEnViewProcImageResize(UInt64 heview, Int32 newWidth, Int32 newHeight, Int32 HorizAlign, Int32 VertAlign, Int32 FillAlpha);
        /// <summary>
        /// Takes the target size and an Int32 filter code. Halving an 800 by 600 image passes 400
        /// and 300.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcResample")]
        public static extern void TImageEnViewProcResample(UInt64 heview, Int32 NewWidth, Int32 NewHeight, Int32 FilterType);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClear")]
        public static extern void TImageEnViewProcClear(UInt64 heview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClearSel")]
        public static extern void TImageEnViewProcClearSel(UInt64 heview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcHistAutoEqualize")]
        public static extern void TImageEnViewProcHistAutoEqualize(UInt64 heview);
        /// <summary>
        /// Takes no rectangle and works from the view's current selection, so a selection has to
        /// exist first, for example from TImageEnViewSelect.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCropSel")]
        public static extern void TImageEnViewProcCropSel(UInt64 heview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertToBWOrdered")]
        public static extern void TImageEnViewProcConvertToBWOrdered(UInt64 heview);
        /// <summary>
        /// The threshold is a single Int32. The ordered variant above takes no parameter besides
        /// the handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertToBWThreshold")]
        public static extern void TImageEnViewProcConvertToBWThreshold(UInt64 heview, Int32 Threshold);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertTo24Bit")]
        public static extern void TImageEnViewProcConvertTo24Bit(UInt64 heview);
        /// <summary>
        /// NumColors is the target colour count, passed as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertTo")]
        public static extern void TImageEnViewProcConvertTo(UInt64 heview, Int32 NumColors);
        /// <summary>
        /// Maximum, Minimum, Opening and Closing all have the same shape: the handle and an Int32
        /// WindowSize.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcMaximum")]
        public static extern void TImageEnViewProcMaximum(UInt64 heview, Int32 WindowSize);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcMinimum")]
        public static extern void TImageEnViewProcMinimum(UInt64 heview, Int32 WindowSize);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcOpening")]
        public static extern void TImageEnViewProcOpening(UInt64 heview, Int32 WindowSize);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClosing")]
        public static extern void TImageEnViewProcClosing(UInt64 heview, Int32 WindowSize);
        /// <summary>
        /// Takes five positional arguments: the Doubles Ratio and Smooth, then WindowSize and
        /// ThinFactor as Int32, then DoHysteresis as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcEdgeDetect_ShenCastan")]
        public static extern void TImageEnViewProcEdgeDetect_ShenCastan(UInt64 heview, Double Ratio, Double Smooth, Int32 WindowSize, Int32 ThinFactor, bool DoHysteresis);
        /// <summary>
        /// The fill colour is an IERGB copied by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcFill")]
        public static extern void TImageEnViewProcFill(UInt64 heview, IERGB FillColor);
        /// <summary>
        /// Returns the colour count as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCalcImageNumColors")]
        public static extern Int32 TImageEnViewProcCalcImageNumColors(UInt64 heview);
        /// <summary>
        /// Returns the detected angle as a Double. ResampleWidth, AngleRange, Precision and
        /// EdgeDetect pass in that order.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSkewDetection")]
        public static extern Double TImageEnViewProcSkewDetection(UInt64 heview, Int32 ResampleWidth, Int32 AngleRange, Double Precision, bool EdgeDetect);
        /// <summary>
        /// The language is an Int32 code held per view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLanguage")]
        public static extern void TImageEnViewSetLanguage(UInt64 hview, Int32 language);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetLanguage")]
        public static extern Int32 TImageEnViewGetLanguage(UInt64 hview);
        /// <summary>
        /// Preview parameters are exchanged as a single Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPreviewParams")]
        public static extern void TImageEnViewSetPreviewParams(UInt64 hview, Int32 xparams);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPreviewParams")]
        public static extern Int32 TImageEnViewGetPreviewParams(UInt64 hview);
        /// <summary>
        /// Auto-undo is a per-view flag that crosses as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSetAutoUndo")]
        public static extern void TImageEnViewProcSetAutoUndo(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGetAutoUndo")]
        public static extern bool TImageEnViewProcGetAutoUndo(UInt64 hview);
        /// <summary>
        /// The setter passes IERGB by value, and the getter writes into a ref IERGB. Both work on
        /// the same per-view colour.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBackground")]
        public static extern void TImageEnViewSetBackground(UInt64 hview, IERGB color);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBackground")]
        public static extern void TImageEnViewGetBackground(UInt64 hview, ref IERGB result);
        /// <summary>
        /// The undo limit is exchanged as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSetUndoLimit")]
        public static extern void TImageEnViewProcSetUndoLimit(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGetUndoLimit")]
        public static extern Int32 TImageEnViewProcGetUndoLimit(UInt64 hview);
        /// <summary>
        /// Takes two corner points, x1, y1 and x2, y2, not a width and height as
        /// TImageEnViewSetBounds does. Op is an Int32 operation code passed last.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelect")]
        public static extern void TImageEnViewSelect(UInt64 hview, Int32 x1, Int32 y1, Int32 x2, Int32 y2, Int32 Op);
        /// <summary>
        /// Only the seed point and Op are passed. Tolerance, maximum filter and mode are not
        /// arguments here, so they come from the values stored on the view by the setters below.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectMagicWand")]
        public static extern void TImageEnViewSelectMagicWand(UInt64 hview, Int32 x, Int32 y, Int32 Op);
        /// <summary>
        /// Returns one coordinate per call, chosen by pos, so reading a full bounding box takes
        /// four calls with four pos values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectBoundingBox")]
        public static extern Int32 TImageEnViewGetSelectBoundingBox(UInt64 hview, Int32 pos);
        /// <summary>
        /// Each call adds a single point, so a polygon with n vertices takes n calls.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewAddSelPoint")]
        public static extern void TImageEnViewAddSelPoint(UInt64 hview, Int32 x, Int32 y);
        /// <summary>
        /// Takes no coordinates. It marks a break in the run of points added by
        /// TImageEnViewAddSelPoint.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewAddSelBreak")]
        public static extern void TImageEnViewAddSelBreak(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetVisibleSelection")]
        public static extern bool TImageEnViewGetVisibleSelection(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetVisibleSelection")]
        public static extern void TImageEnViewSetVisibleSelection(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetMagicWandMaxFilter")]
        public static extern void TImageEnViewSetMagicWandMaxFilter(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetMagicWandMaxFilter")]
        public static extern bool TImageEnViewGetMagicWandMaxFilter(UInt64 hview);
        /// <summary>
        /// Tolerance is an Int32 with its own get/set pair, stored on the view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetMagicWandTolerance")]
        public static extern void TImageEnViewSetMagicWandTolerance(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetMagicWandTolerance")]
        public static extern Int32 TImageEnViewGetMagicWandTolerance(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetMagicWandMode")]
        public static extern void TImageEnViewSetMagicWandMode(UInt64 hview, Int32 mode);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetMagicWandMode")]
        public static extern Int32 TImageEnViewGetMagicWandMode(UInt64 hview);
        /// <summary>
        /// Tests one point and returns a four-byte BOOL. The coordinates pass as plain Int32
        /// values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIsPointInsideSelection")]
        public static extern bool TImageEnViewIsPointInsideSelection(UInt64 hview, Int32 x, Int32 y);
        /// <summary>
        /// The selection base is an Int32 code held per view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionBase")]
        public static extern void TImageEnViewSetSelectionBase(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionBase")]
        public static extern Int32 TImageEnViewGetSelectionBase(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewInvertSelection")]
        public static extern void TImageEnViewInvertSelection(UInt64 hview);
        /// <summary>
        /// A single Int32 Alpha is applied to the selected area.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectedAreaAlpha")]
        public static extern void TImageEnViewSetSelectedAreaAlpha(UInt64 hview, Int32 Alpha);
        /// <summary>
        /// Copies into the second view named by Desthview. That handle must come from another
        /// create call and must still be alive.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCopySelectionToBitmap")]
        public static extern void TImageEnViewCopySelectionToBitmap(UInt64 hview, UInt64 Desthview);
        /// <summary>
        /// Takes only the handle and closes off a selection built with the point calls above.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewEndSelect")]
        public static extern void TImageEnViewEndSelect(UInt64 hview);
        /// <summary>
        /// ViewX and ViewY are separate Int32 setters, so scrolling on both axes takes two calls.
        /// TImageEnViewSetViewXYSmooth further down sets both in one call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetViewX")]
        public static extern void TImageEnViewSetViewX(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetViewX")]
        public static extern Int32 TImageEnViewGetViewX(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetViewY")]
        public static extern void TImageEnViewSetViewY(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetViewY")]
        public static extern Int32 TImageEnViewGetViewY(UInt64 hview);
        /// <summary>
        /// AspectRatio is the only option. The zoom target is the view's current selection.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewZoomSelection")]
        public static extern void TImageEnViewZoomSelection(UInt64 hview, bool AspectRatio);
        /// <summary>
        /// x and y give the point, ZoomVal the zoom as a Double, and center is a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewZoomAt")]
        public static extern void TImageEnViewZoomAt(UInt64 hview, Int32 x, Int32 y, Double ZoomVal, bool center);
        /// <summary>
        /// Pair each LockPaint with a TImageEnViewUnLockPaint. The unlock call returns an Int32,
        /// while the lock call returns nothing.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLockPaint")]
        public static extern void TImageEnViewLockPaint(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewUnLockPaint")]
        public static extern Int32 TImageEnViewUnLockPaint(UInt64 hview);
        /// <summary>
        /// A per-view flag that crosses as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetScrollBarsAlwaysVisible")]
        public static extern void TImageEnViewSetScrollBarsAlwaysVisible(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetScrollBarsAlwaysVisible")]
        public static extern bool TImageEnViewGetScrollBarsAlwaysVisible(UInt64 hview);
        /// <summary>
        /// The Rectangle is copied by value, so the native side receives its four Int32 fields in
        /// the order X, Y, Width, Height.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewUpdateRect")]
        public static extern void TImageEnViewUpdateRect(UInt64 hview, Rectangle rclip);
        /// <summary>
        /// Screen-to-bitmap and bitmap-to-screen conversions work on one axis per call, so
        /// converting a point takes two calls, one for x and one for y.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewYScr2Bmp")]
        public static extern Int32 TImageEnViewYScr2Bmp(UInt64 hview, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewXScr2Bmp")]
        public static extern Int32 TImageEnViewXScr2Bmp(UInt64 hview, Int32 x);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewYBmp2Scr")]
        public static extern Int32 TImageEnViewYBmp2Scr(UInt64 hview, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewXBmp2Scr")]
        public static extern Int32 TImageEnViewXBmp2Scr(UInt64 hview, Int32 x);
        /// <summary>
        /// Two IERGB colours pass by value, in the order color1 then color2.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelColors")]
        public static extern void TImageEnViewSetSelColors(UInt64 hview, IERGB color1, IERGB color2);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewBlank")]
        public static extern void TImageEnViewBlank(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewClearAll")]
        public static extern void TImageEnViewClearAll(UInt64 hview);
        /// <summary>
        /// The grid display setting is a per-view flag exchanged as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetDisplayGrid")]
        public static extern bool TImageEnViewGetDisplayGrid(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetDisplayGrid")]
        public static extern void TImageEnViewSetDisplayGrid(UInt64 hview, bool val);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetForceALTkey")]
        public static extern void TImageEnViewSetForceALTkey(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetForceALTkey")]
        public static extern bool TImageEnViewGetForceALTkey(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetDelayDisplaySelection")]
        public static extern void TImageEnViewSetDelayDisplaySelection(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetDelayDisplaySelection")]
        public static extern bool TImageEnViewGetDelayDisplaySelection(UInt64 hview);
        /// <summary>
        /// Copies into the view Desthview at DestX, DestY. Both handles must be live.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCopyToBitmapWithAlpha")]
        public static extern void TImageEnViewCopyToBitmapWithAlpha(UInt64 hview, UInt64 Desthview, Int32 DestX, Int32 DestY);
        /// <summary>
        /// merge is the only option and passes as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewRemoveAlphaChannel")]
        public static extern void TImageEnViewRemoveAlphaChannel(UInt64 hview, bool merge);
        /// <summary>
        /// Auto-fit is a per-view flag pair.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetAutoFit")]
        public static extern void TImageEnViewSetAutoFit(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetAutoFit")]
        public static extern bool TImageEnViewGetAutoFit(UInt64 hview);
        /// <summary>
        /// The background style is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBackgroundStyle")]
        public static extern void TImageEnViewSetBackgroundStyle(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBackgroundStyle")]
        public static extern Int32 TImageEnViewGetBackgroundStyle(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetDelayZoomFilter")]
        public static extern void TImageEnViewSetDelayZoomFilter(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetDelayZoomFilter")]
        public static extern bool TImageEnViewGetDelayZoomFilter(UInt64 hview);
        /// <summary>
        /// taskname and caption have no CharSet, so they are marshaled as ANSI strings. The result
        /// is a four-byte BOOL, and dialogtype is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOPrintPreviewDialog")]
        public static extern bool TImageEnViewIOPrintPreviewDialog(UInt64 hview, Int32 dialogtype, String taskname, bool printAnnotations, String caption);
        /// <summary>
        /// Position and size are Doubles, so fractional values pass unchanged. GammaCorrection is
        /// the last Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOPrintImagePos")]
        public static extern void TImageEnViewIOPrintImagePos(UInt64 hview, Double x, Double y, Double Width, Double Height, Double GammaCorrection);
        /// <summary>
        /// Returns a four-byte BOOL and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOPrinterSetup")]
        public static extern bool TImageEnViewIOPrinterSetup(UInt64 hview);
        /// <summary>
        /// Takes eleven positional arguments: four Double margins in left, top, right, bottom
        /// order; then vertical position, horizontal position and a size code as Int32; then
        /// SpecWidth, SpecHeight and GammaCorrection as Doubles. Swapping two neighbouring margins
        /// still compiles.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOPrintImage")]
        public static extern void TImageEnViewIOPrintImage(UInt64 hview, Double MarginLeft, Double MarginTop, Double MarginRight, Double MarginBottom, Int32 VerticalPos, Int32 HorizontalPos, Int32 Size, Double SpecWidth, Double SpecHeight, Double GammaCorrection);
        /// <summary>
        /// The Printer calls take no view handle, so they act on one printer state shared by the
        /// whole process. PrinterBeginDoc and PrinterEndDoc bracket a document, and PrinterNewPage
        /// goes between pages.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "PrinterBeginDoc")]
        public static extern void PrinterBeginDoc();
        [DllImport("iecore.dll", EntryPoint = "PrinterEndDoc")]
        public static extern void PrinterEndDoc();
        [DllImport("iecore.dll", EntryPoint = "PrinterNewPage")]
        public static extern void PrinterNewPage();
        /// <summary>
        /// Takes no arguments and acts on the same shared printer state as the other Printer calls.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "PrinterAbort")]
        public static extern void PrinterAbort();
        /// <summary>
        /// title has no CharSet, so it is marshaled as an ANSI string.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "PrinterTitle")]
        public static extern void PrinterTitle(String title);
        /// <summary>
        /// The measure unit for dialogs is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetDialogsMeasureUnit")]
        public static extern void TImageEnViewIOSetDialogsMeasureUnit(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetDialogsMeasureUnit")]
        public static extern Int32 TImageEnViewIOGetDialogsMeasureUnit(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetAutoAdjustDPI")]
        public static extern void TImageEnViewIOSetAutoAdjustDPI(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetAutoAdjustDPI")]
        public static extern bool TImageEnViewIOGetAutoAdjustDPI(UInt64 hview);
        /// <summary>
        /// Checks a file by name and returns a four-byte BOOL. The name is passed as UTF-16.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOIsKnownFormat", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnViewIOIsKnownFormat(UInt64 hview, String filename);
        /// <summary>
        /// Returns an Int32 format code for the named file. VerifyExtension is a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOFindFileFormat", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOFindFileFormat(UInt64 hview, String filename, bool VerifyExtension);
        /// <summary>
        /// Takes no view handle, unlike the method above, so it can be called before any view
        /// exists. FindMethod is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOFindFileFormat2", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOFindFileFormat2(String FileName, Int32 FindMethod);
        /// <summary>
        /// Both delete calls take a file name and the Int32 index of an image inside that file, and
        /// both return an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIODeleteGifIm", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIODeleteGifIm(UInt64 hview, String filename, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIODeleteTIFFIm", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIODeleteTIFFIm(UInt64 hview, String filename, Int32 idx);
        /// <summary>
        /// The enumerate calls take the view handle and a UTF-16 file name and return an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOEnumGifIm", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOEnumGifIm(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOEnumTIFFIm", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOEnumTIFFIm(UInt64 hview, String filename);
        /// <summary>
        /// Returns a four-byte BOOL for the named file.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCheckAniGif", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnViewIOCheckAniGif(UInt64 hview, String filename);
        /// <summary>
        /// CutRect is a Rectangle copied by value. SourceFile and DestFile go as UTF-16, transform
        /// is an Int32 code, copyMarkers is an Int32, and grayscale and UpdateEXIF are four-byte
        /// BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOJpegLosslessTransform", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnViewIOJpegLosslessTransform(UInt64 hview, String SourceFile, String DestFile, Int32 transform, bool grayscale, Int32 copyMarkers,
                                                                Rectangle CutRect, bool UpdateEXIF);
        /// <summary>
        /// No CharSet is set, so filename is marshaled as ANSI. x, y, width and height are four
        /// Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOMergeMetaFile")]
        public static extern void TImageEnViewIOMergeMetaFile(UInt64 hview, String filename, Int32 x, Int32 y, Int32 width, Int32 height);
        /// <summary>
        /// Passes a UTF-16 file name together with an Int32 fileformat code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromFileFormat", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOLoadFromFileFormat(UInt64 hview, string filename, int fileformat);
        /// <summary>
        /// source is an Int32 code. No rectangle or window handle is passed.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCaptureFromScreen")]
        public static extern void TImageEnViewIOCaptureFromScreen(UInt64 hview, int source);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOParamsFromFile", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOParamsFromFile(UInt64 hview, String filename);
        /// <summary>
        /// Takes the same UTF-16 file name as TImageEnViewIOParamsFromFile, plus an Int32 format
        /// code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOParamsFromFileFormat", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOParamsFromFileFormat(UInt64 hview, string filename, Int32 format);
        /// <summary>
        /// Returns a four-byte BOOL for the named file.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOInjectJpegIPTC", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnViewIOInjectJpegIPTC(UInt64 hview, String filename);
        /// <summary>
        /// Resets the per-view parameter table that the TIOParamsVals accessors below read and
        /// write.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetDefaultParams")]
        public static extern void TIOParamsValsSetDefaultParams(UInt64 hview);

        /// <summary>
        /// LZW support is one Int32 with no view handle on either side of the pair, so it is not
        /// tied to any view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetLZWSupport")]
        public static extern void TImageEnViewIOSetLZWSupport(Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetLZWSupport")]
        public static extern Int32 TImageEnViewIOGetLZWSupport();

        /// <summary>
        /// The TIOParamsVals accessors address one parameter table per view by the Int32 idx. The
        /// entry point chosen fixes the marshaled type, so an integer parameter is written here and
        /// read back with TIOParamsValsGetValInteger.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetValInteger")]
        public static extern void TIOParamsValsSetValInteger(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetValInteger")]
        public static extern Int32 TIOParamsValsGetValInteger(UInt64 hview, Int32 idx);
        /// <summary>
        /// The string is passed as UTF-16 because of CharSet.Unicode.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetValString", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsSetValString(UInt64 hview, Int32 idx, String instr);
        /// <summary>
        /// Returns an IntPtr, not a string. CharSet affects only string parameters, so the caller
        /// decodes the pointer itself, and the declaration does not say who frees the text.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetValString", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIOParamsValsGetValString(UInt64 hview, Int32 idx);
        /// <summary>
        /// The border style is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBorderStyle")]
        public static extern void TImageEnViewSetBorderStyle(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBorderStyle")]
        public static extern Int32 TImageEnViewGetBorderStyle(UInt64 hview);


        /// <summary>
        /// RGB values go in by value and come back through a ref IERGB that the native side fills.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetValRGB")]
        public static extern void TIOParamsValsSetValRGB(UInt64 hview, Int32 idx, IERGB TRGB);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetValRGB")]
        public static extern void TIOParamsValsGetValRGB(UInt64 hview, Int32 idx, ref IERGB result);
        /// <summary>
        /// Double parameters use the same idx addressing as the integer ones.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetValDouble")]
        public static extern void TIOParamsValsSetValDouble(UInt64 hview, Int32 idx, Double val);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetValDouble")]
        public static extern Double TIOParamsValsGetValDouble(UInt64 hview, Int32 idx);
        /// <summary>
        /// Double arrays take two indices: idx picks the parameter and item picks the element in
        /// it. Filling a three-element array takes three calls, with item set to each element's
        /// index in turn.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetValDoubleArray")]
        public static extern void TIOParamsValsSetValDoubleArray(UInt64 hview, Int32 idx, Int32 item, Double val);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetValDoubleArray")]
        public static extern Double TIOParamsValsGetValDoubleArray(UInt64 hview, Int32 idx, Int32 item);
        /// <summary>
        /// IPTC items are read one at a time by idx. The text comes back as an IntPtr that the
        /// caller converts.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCGetStringItem", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIOParamsValsIPTCGetStringItem(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCSetStringItem", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsIPTCSetStringItem(UInt64 hview, Int32 idx, String instr);
        /// <summary>
        /// The record number and dataset of item idx each have their own Int32 get/set pair.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCGetRecordNumber")]
        public static extern Int32 TIOParamsValsIPTCGetRecordNumber(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCSetRecordNumber")]
        public static extern void TIOParamsValsIPTCSetRecordNumber(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCGetDataSet")]
        public static extern Int32 TIOParamsValsIPTCGetDataSet(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCSetDataSet")]
        public static extern void TIOParamsValsIPTCSetDataSet(UInt64 hview, Int32 idx, Int32 val);
        /// <summary>
        /// Appends an item built from RecordNumber, DataSet and the UTF-16 text, and returns an
        /// Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCAddStringItem", CharSet = CharSet.Unicode)]
        public static extern Int32 TIOParamsValsIPTCAddStringItem(UInt64 hview, Int32 RecordNumber, Int32 DataSet, String instr);
        /// <summary>
        /// Places an item at idx, with the same record, dataset and text fields as the add call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCInsertStringItem", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsIPTCInsertStringItem(UInt64 hview, Int32 idx, Int32 RecordNumber, Int32 DataSet, String instr);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCClear")]
        public static extern void TIOParamsValsIPTCClear(UInt64 hview);
        /// <summary>
        /// Looks up an item by its RecordNumber and DataSet pair and returns an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCIndexOf")]
        public static extern Int32 TIOParamsValsIPTCIndexOf(UInt64 hview, Int32 RecordNumber, Int32 DataSet);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCDeleteItem")]
        public static extern void TIOParamsValsIPTCDeleteItem(UInt64 hview, Int32 idx);
        /// <summary>
        /// Returns the item count as an Int32, which bounds the idx values passed to the per-item
        /// calls.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCGetCount")]
        public static extern Int32 TIOParamsValsIPTCGetCount(UInt64 hview);
        /// <summary>
        /// Copies the IPTC list from hview into desthview, with the source handle first.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCCopyTo")]
        public static extern void TIOParamsValsIPTCCopyTo(UInt64 hview, UInt64 desthview);
        /// <summary>
        /// Returns a four-byte BOOL for the view's IPTC list.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsIPTCGetUserChanged")]
        public static extern bool TIOParamsValsIPTCGetUserChanged(UInt64 hview);
        /// <summary>
        /// TWain parameters use the same idx-addressed scheme as TIOParamsVals, with separate entry
        /// points for each type.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSetValInteger")]
        public static extern void TIETWainParamsSetValInteger(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsGetValInteger")]
        public static extern Int32 TIETWainParamsGetValInteger(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSetValDouble")]
        public static extern void TIETWainParamsSetValDouble(UInt64 hview, Int32 idx, Double val);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsGetValDouble")]
        public static extern Double TIETWainParamsGetValDouble(UInt64 hview, Int32 idx);
        /// <summary>
        /// No CharSet is set here, so instr is marshaled as ANSI.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSetValString")]
        public static extern void TIETWainParamsSetValString(UInt64 hview, Int32 idx, String instr);
        /// <summary>
        /// The caller allocates outstr. The array is passed as a pointer to its first element and
        /// copied back after the call. No length is passed, so the array must already be large
        /// enough for whatever the native side writes, and the caller decodes the bytes.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsGetValString")]
        public static extern void TIETWainParamsGetValString(UInt64 hview, Int32 idx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// String, double and int lists are addressed by the triple hview, context and prop, and
        /// idx picks the item. This getter returns an IntPtr to native text.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "StringListGetValue", CharSet = CharSet.Unicode)]
        public static extern IntPtr StringListGetValue(UInt64 hview, Int32 context, Int32 prop, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "StringListSetValue", CharSet = CharSet.Unicode)]
        public static extern void StringListSetValue(UInt64 hview, Int32 context, Int32 prop, Int32 idx, String instr);
        /// <summary>
        /// Returns the length of the list named by context and prop, which bounds idx for the
        /// getter and setter.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "StringListCount")]
        public static extern Int32 StringListCount(UInt64 hview, Int32 context, Int32 prop);
        [DllImport("iecore.dll", EntryPoint = "DoubleListCount")]
        public static extern Int32 DoubleListCount(UInt64 hview, Int32 context, Int32 prop);
        /// <summary>
        /// Appends val to the double list named by context and prop and returns an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "DoubleListAdd")]
        public static extern Int32 DoubleListAdd(UInt64 hview, Int32 context, Int32 prop, Double val);
        [DllImport("iecore.dll", EntryPoint = "DoubleListClear")]
        public static extern void DoubleListClear(UInt64 hview, Int32 context, Int32 prop);
        /// <summary>
        /// Sub-properties of a double list are read and written by subprop, not by item index.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "DoubleListGetSubProp")]
        public static extern Double DoubleListGetSubProp(UInt64 hview, Int32 context, Int32 prop, Int32 subprop);
        [DllImport("iecore.dll", EntryPoint = "DoubleListSetSubProp")]
        public static extern void DoubleListSetSubProp(UInt64 hview, Int32 context, Int32 prop, Int32 subprop, Double val);
        [DllImport("iecore.dll", EntryPoint = "DoubleListDelete")]
        public static extern void DoubleListDelete(UInt64 hview, Int32 context, Int32 prop, Int32 index);
        /// <summary>
        /// The int list calls have the same shape as the double list calls, with Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "IntListCount")]
        public static extern Int32 IntListCount(UInt64 hview, Int32 context, Int32 prop);
        [DllImport("iecore.dll", EntryPoint = "IntListAdd")]
        public static extern Int32 IntListAdd(UInt64 hview, Int32 context, Int32 prop, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "IntListClear")]
        public static extern void IntListClear(UInt64 hview, Int32 context, Int32 prop);
        [DllImport("iecore.dll", EntryPoint = "IntListGetSubProp")]
        public static extern Int32 IntListGetSubProp(UInt64 hview, Int32 context, Int32 prop, Int32 subprop);
        [DllImport("iecore.dll", EntryPoint = "IntListSetSubProp")]
        public static extern void IntListSetSubProp(UInt64 hview, Int32 context, Int32 prop, Int32 subprop, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "IntListDelete")]
        public static extern void IntListDelete(UInt64 hview, Int32 context, Int32 prop, Int32 index);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSetDefaultParams")]
        public static extern void TIETWainParamsSetDefaultParams(UInt64 hview);
        /// <summary>
        /// Copies TWain parameters from hview to desthview, with the source first.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsCopyTo")]
        public static extern void TIETWainParamsCopyTo(UInt64 hview, UInt64 desthview);
        /// <summary>
        /// source has no CharSet and is marshaled as ANSI.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSelectSourceByName")]
        public static extern void TIETWainParamsSelectSourceByName(UInt64 hview, String source);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsGetDefaultSource")]
        public static extern Int32 TIETWainParamsGetDefaultSource(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsUpdate")]
        public static extern void TIETWainParamsUpdate(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsFreeResources")]
        public static extern void TIETWainParamsFreeResources(UInt64 hview);
        /// <summary>
        /// Returns a four-byte BOOL and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsGetFromScanner")]
        public static extern bool TIETWainParamsGetFromScanner(UInt64 hview);

        /// <summary>
        /// out bool DefaultConversion makes the marshaler pass a pointer to a four-byte BOOL. C#
        /// requires each managed handler to assign it before returning, and the native side reads
        /// that value afterwards. Button and Shift are Int32 codes, and X and Y give the position.
        /// </summary>
        public delegate void OnMouseCallBack(UInt64 Sender, Int32 Button, Int32 Shift, Int32 X, Int32 Y, out bool DefaultConversion);
        /// <summary>
        /// Mouse down and mouse up share one delegate type, so one method can serve both. Each
        /// registered delegate must stay referenced for as long as the view may call it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnMouseDown")]
        public static extern void TImageEnViewSetOnMouseDown(UInt64 hview, OnMouseCallBack callback);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnMouseUp")]
        public static extern void TImageEnViewSetOnMouseUp(UInt64 hview, OnMouseCallBack callback);
        /// <summary>
        /// Receives only the sender view handle.
        /// </summary>
        public delegate void OnClickCallBack(UInt64 Sender);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnClick")]
        public static extern void TImageEnViewSetOnClick(UInt64 hview, OnClickCallBack callback);

        /// <summary>
        /// Receives only the sender view handle, like the click callback.
        /// </summary>
        public delegate void OnFinishWorkCallBack(UInt64 Sender);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnFinishWork")]
        public static extern void TImageEnViewSetOnFinishWork(UInt64 hview, OnFinishWorkCallBack callback);
        /// <summary>
        /// AllowSelect is an out bool that the handler must assign. The value it assigns is what
        /// the native side reads.
        /// </summary>
        public delegate void OnSelectionChangingCallBack(UInt64 Sender, out bool AllowSelect);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnSelectionChanging")]
        public static extern void TImageEnViewSetOnSelectionChanging(UInt64 hview, OnSelectionChangingCallBack callback);
        public delegate void OnSelectionChangedCallBack(UInt64 Sender);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnSelectionChanged")]
        public static extern void TImageEnViewSetOnSelectionChanged(UInt64 hview, OnSelectionChangedCallBack callback);
        /// <summary>
        /// Receives only the sender view handle.
        /// </summary>
        public delegate void OnDblClickCallBack(UInt64 Sender);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnDblClick")]
        public static extern void TImageEnViewSetOnDblClick(UInt64 hview, OnDblClickCallBack callback);
        /// <summary>
        /// Returns an IntPtr to the pixel data of one row. TImageEnViewGetBitmapRowLen gives how
        /// many bytes belong to the row, and the data is read through Marshal.Copy or a pointer.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewBitmapGetScanline")]
        public static extern IntPtr TImageEnViewBitmapGetScanline(UInt64 hview, Int32 row);
        /// <summary>
        /// The location is exchanged as an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetLocation")]
        public static extern Int32 TImageEnViewGetLocation(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLocation")]
        public static extern void TImageEnViewSetLocation(UInt64 hview, Int32 location);
        /// <summary>
        /// Returns a device context handle as IntPtr. The declaration does not say whether the
        /// caller must release it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBitmapHDC")]
        public static extern IntPtr TImageEnViewGetBitmapHDC(UInt64 hview);
        #endregion

        #region TImageEnVect
        /// <summary>
        /// The vector calls take the view handle, plus an Int32 hobj when an object is involved.
        /// This getter returns the interaction mode as an Int32.
        /// </summary>
        [DllImportAttribute("iecore.dll", EntryPoint = "TImageEnVectGetMouseInteract")]
        public static extern Int32 TImageEnVectGetMouseInteract(UInt64 hview);
        /// <summary>
        /// Unlike the getter, the setter takes the mode plus an enable flag passed as a four-byte
        /// BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetMouseInteract")]
        public static extern void TImageEnVectSetMouseInteract(UInt64 hview, Int32 v, bool enable);
        /// <summary>
        /// SetDPI takes v and o, and GetDPI also takes o, so the same o selects which value is read
        /// back.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetDPI")]
        public static extern void TImageEnVectSetDPI(UInt64 hview, Int32 v, Int32 o);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetDPI")]
        public static extern Int32 TImageEnVectGetDPI(UInt64 hview, Int32 o);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjGraphicRender")]
        public static extern void TImageEnVectSetObjGraphicRender(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjGraphicRender")]
        public static extern bool TImageEnVectGetObjGraphicRender(UInt64 hview);
        /// <summary>
        /// The area and length of the current selection come back as Doubles, while the centroid
        /// coordinates below are Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelectionArea")]
        public static extern double TImageEnVectGetSelectionArea(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelectionLen")]
        public static extern double TImageEnVectGetSelectionLen(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelectionCentroidX")]
        public static extern Int32 TImageEnVectGetSelectionCentroidX(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelectionCentroidY")]
        public static extern Int32 TImageEnVectGetSelectionCentroidY(UInt64 hview);
        /// <summary>
        /// Polyline measures take hobj to name the object. Length and area are Doubles, and the
        /// centroid is read one axis per call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetPolylineLen")]
        public static extern double TImageEnVectGetPolylineLen(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetPolylineArea")]
        public static extern double TImageEnVectGetPolylineArea(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetPolylineCentroidX")]
        public static extern Int32 TImageEnVectGetPolylineCentroidX(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetPolylineCentroidY")]
        public static extern Int32 TImageEnVectGetPolylineCentroidY(UInt64 hview, Int32 hobj);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetMeasureTrack")]
        public static extern void TImageEnVectSetMeasureTrack(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetMeasureTrack")]
        public static extern bool TImageEnVectGetMeasureTrack(UInt64 hview);
        /// <summary>
        /// Sets the scale from a pixel count and a length. Passing 100 and 25.4 relates 100 pixels
        /// to 25.4 units of the length parameter named mm.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetScaleFromPixels")]
        public static extern void TImageEnVectSetScaleFromPixels(UInt64 hview, Int32 px, double mm);
        /// <summary>
        /// The scale factor is a Double, read and written directly.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetScaleFactor")]
        public static extern void TImageEnVectSetScaleFactor(UInt64 hview, double v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetScaleFactor")]
        public static extern double TImageEnVectGetScaleFactor(UInt64 hview);
        /// <summary>
        /// Only the real length is passed. The pixel side of the ratio comes from the current
        /// selection length.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetScaleFromSelectionLen")]
        public static extern void TImageEnVectSetScaleFromSelectionLen(UInt64 hview, double mm);
        /// <summary>
        /// Takes only the handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCancelInteracts")]
        public static extern void TImageEnVectCancelInteracts(UInt64 hview);
        /// <summary>
        /// To walk all objects, read this count, then call TImageEnVectGetObjFromIndex once per
        /// index to turn each index into an hobj for the per-object calls.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjectsCount")]
        public static extern Int32 TImageEnVectGetObjectsCount(UInt64 hview);
        /// <summary>
        /// The extents come back through a ref IERect that the native side fills.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjectsExtents")]
        public static extern void TImageEnVectGetObjectsExtents(UInt64 hview, ref IERect result);
        /// <summary>
        /// Object properties come as get/set pairs that take hobj after the view handle. The kind
        /// is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjKind")]
        public static extern void TImageEnVectSetObjKind(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjKind")]
        public static extern Int32 TImageEnVectGetObjKind(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Colours go in as IERGB by value and come out through a ref IERGB, the same scheme the
        /// view background uses.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjPenColor")]
        public static extern void TImageEnVectSetObjPenColor(UInt64 hview, Int32 hobj, IERGB v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPenColor")]
        public static extern void TImageEnVectGetObjPenColor(UInt64 hview, Int32 hobj, ref IERGB result);
        /// <summary>
        /// The pen style and the pen width below are each an Int32 per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjPenStyle")]
        public static extern void TImageEnVectSetObjPenStyle(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPenStyle")]
        public static extern Int32 TImageEnVectGetObjPenStyle(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjPenWidth")]
        public static extern void TImageEnVectSetObjPenWidth(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPenWidth")]
        public static extern Int32 TImageEnVectGetObjPenWidth(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The brush colour uses the IERGB by-value and by-ref pattern, and the brush style below
        /// is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBrushColor")]
        public static extern void TImageEnVectSetObjBrushColor(UInt64 hview, Int32 hobj, IERGB v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBrushColor")]
        public static extern void TImageEnVectGetObjBrushColor(UInt64 hview, Int32 hobj, ref IERGB result);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBrushStyle")]
        public static extern void TImageEnVectSetObjBrushStyle(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBrushStyle")]
        public static extern Int32 TImageEnVectGetObjBrushStyle(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The label brush colour and style follow the same pattern as the object brush.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjLabelBrushColor")]
        public static extern void TImageEnVectSetObjLabelBrushColor(UInt64 hview, Int32 hobj, IERGB v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjLabelBrushColor")]
        public static extern void TImageEnVectGetObjLabelBrushColor(UInt64 hview, Int32 hobj, ref IERGB result);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjLabelBrushStyle")]
        public static extern void TImageEnVectSetObjLabelBrushStyle(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjLabelBrushStyle")]
        public static extern Int32 TImageEnVectGetObjLabelBrushStyle(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The begin and end shapes are Int32 codes per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBeginShape")]
        public static extern void TImageEnVectSetObjBeginShape(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBeginShape")]
        public static extern Int32 TImageEnVectGetObjBeginShape(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjEndShape")]
        public static extern void TImageEnVectSetObjEndShape(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjEndShape")]
        public static extern Int32 TImageEnVectGetObjEndShape(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The shape width and height are separate Int32 pairs per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjShapeWidth")]
        public static extern void TImageEnVectSetObjShapeWidth(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjShapeWidth")]
        public static extern Int32 TImageEnVectGetObjShapeWidth(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjShapeHeight")]
        public static extern void TImageEnVectSetObjShapeHeight(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjShapeHeight")]
        public static extern Int32 TImageEnVectGetObjShapeHeight(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The label position is an Int32 code per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjLabelPosition")]
        public static extern void TImageEnVectSetObjLabelPosition(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjLabelPosition")]
        public static extern Int32 TImageEnVectGetObjLabelPosition(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTextAutoSize")]
        public static extern void TImageEnVectSetObjTextAutoSize(UInt64 hview, Int32 hobj, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjTextAutosize")]
        public static extern bool TImageEnVectGetObjTextAutosize(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The font angle is a Double, while the font height in the next pair is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjFontAngle")]
        public static extern void TImageEnVectSetObjFontAngle(UInt64 hview, Int32 hobj, double v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFontAngle")]
        public static extern double TImageEnVectGetObjFontAngle(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjFontHeight")]
        public static extern void TImageEnVectSetObjFontHeight(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFontHeight")]
        public static extern Int32 TImageEnVectGetObjFontHeight(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The text alignment is an Int32 code per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTextAlign")]
        public static extern void TImageEnVectSetObjTextAlign(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjtextAlign")]
        public static extern Int32 TImageEnVectGetObjtextAlign(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Left, top, width and height are four separate get/set pairs, so moving and resizing one
        /// object this way takes four setter calls. TImageEnVectSetObjRect sets the rectangle in
        /// one call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjLeft")]
        public static extern void TImageEnVectSetObjLeft(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjLeft")]
        public static extern Int32 TImageEnVectGetObjLeft(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTop")]
        public static extern void TImageEnVectSetObjTop(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjTop")]
        public static extern Int32 TImageEnVectGetObjTop(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjWidth")]
        public static extern void TImageEnVectSetObjWidth(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjWidth")]
        public static extern Int32 TImageEnVectGetObjWidth(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjHeight")]
        public static extern void TImageEnVectSetObjHeight(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjHeight")]
        public static extern Int32 TImageEnVectGetObjHeight(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The ID is an Int32 stored on the object, and TImageEnVectGetObjFromID maps it back to an
        /// hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjID")]
        public static extern void TImageEnVectSetObjID(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjID")]
        public static extern Int32 TImageEnVectGetObjID(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The style is an Int32 per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjStyle")]
        public static extern void TImageEnVectSetObjStyle(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjStyle")]
        public static extern Int32 TImageEnVectGetObjStyle(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The ruler unit and the ruler type below are Int32 codes per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjRulerUnit")]
        public static extern void TImageEnVectSetObjRulerUnit(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjRulerUnit")]
        public static extern Int32 TImageEnVectGetObjRulerUnit(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjRulerType")]
        public static extern void TImageEnVectSetObjRulerType(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjRulerType")]
        public static extern Int32 TImageEnVectGetObjRulerType(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The transparency is an Int32 per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTransparency")]
        public static extern void TImageEnVectSetObjTransparency(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjTransparency")]
        public static extern Int32 TImageEnVectGetObjTransparency(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Polyline points are read one coordinate per call. A triangle takes one count call and
        /// six coordinate calls, seven in all. TImageEnVectSetObjPolylinePoints writes a whole list
        /// of points in one call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPolylinePointsX")]
        public static extern Int32 TImageEnVectGetObjPolylinePointsX(UInt64 hview, Int32 hobj, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPolylinePointsY")]
        public static extern Int32 TImageEnVectGetObjPolylinePointsY(UInt64 hview, Int32 hobj, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPolylinePointsCount")]
        public static extern Int32 TImageEnVectGetObjPolylinePointsCount(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The closed flag crosses as a four-byte BOOL per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjPolylineClosed")]
        public static extern void TImageEnVectSetObjPolylineClosed(UInt64 hview, Int32 hobj, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjPolylineClosed")]
        public static extern bool TImageEnVectGetObjPolylineClosed(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Returns the angle value as a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjAngleValue")]
        public static extern double TImageEnVectGetObjAngleValue(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The bitmap source is another view handle passed as UInt64, not a managed Bitmap.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBitmap")]
        public static extern void TImageEnVectSetObjBitmap(UInt64 hview, Int32 hobj, UInt64 v);
        /// <summary>
        /// Returns nothing, so the bitmap has to be written into the view named by ot, which must
        /// be a live handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBitmap")]
        public static extern void TImageEnVectGetObjBitmap(UInt64 hview, Int32 hobj, UInt64 ot);
        /// <summary>
        /// The text is passed as UTF-16, and the getter returns an IntPtr that the caller converts
        /// to a string.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjText", CharSet = CharSet.Unicode)]
        public static extern void TImageEnVectSetObjText(UInt64 hview, Int32 hobj, String instr);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjText", CharSet = CharSet.Unicode)]
        public static extern IntPtr TImageEnVectGetObjText(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The font name uses the same UTF-16 in and IntPtr out scheme as the text.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjFontName", CharSet = CharSet.Unicode)]
        public static extern void TImageEnVectSetObjFontName(UInt64 hview, Int32 hobj, String instr);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFontName", CharSet = CharSet.Unicode)]
        public static extern IntPtr TImageEnVectGetObjFontName(UInt64 hview, Int32 hobj);
        /// <summary>
        /// No CharSet is set, so the name goes in as ANSI. It comes back in a byte array the caller
        /// allocates, and the caller decodes those bytes.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjName")]
        public static extern void TImageEnVectSetObjName(UInt64 hview, Int32 hobj, String instr);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjName")]
        public static extern void TImageEnVectGetObjName(UInt64 hview, Int32 hobj, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// The font styles are one Int32 value per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjFontStyles")]
        public static extern void TImageEnVectSetObjFontStyles(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFontStyles")]
        public static extern Int32 TImageEnVectGetObjFontStyles(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The soft shadow settings are four pairs: enabled as a BOOL, radius as a Double, and the
        /// two offsets as Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjSoftShadowEnabled")]
        public static extern void TImageEnVectSetObjSoftShadowEnabled(UInt64 hview, Int32 hobj, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjSoftShadowEnabled")]
        public static extern bool TImageEnVectGetObjSoftShadowEnabled(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjSoftShadowRadius")]
        public static extern void TImageEnVectSetObjSoftShadowRadius(UInt64 hview, Int32 hobj, double v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjSoftShadowRadius")]
        public static extern double TImageEnVectGetObjSoftShadowRadius(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjSoftShadowOffsetX")]
        public static extern void TImageEnVectSetObjSoftShadowOffsetX(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjSoftShadowOffsetX")]
        public static extern Int32 TImageEnVectGetObjSoftShadowOffsetX(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjSoftShadowOffsetY")]
        public static extern void TImageEnVectSetObjSoftShadowOffsetY(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjSoftShadowOffsetY")]
        public static extern Int32 TImageEnVectGetObjSoftShadowOffsetY(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The rectangle comes back through a ref IERect and is set from an IERect passed by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjRect")]
        public static extern void TImageEnVectGetObjRect(UInt64 hview, Int32 hobj, ref IERect result);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjRect")]
        public static extern void TImageEnVectSetObjRect(UInt64 hview, Int32 hobj, IERect v);
        /// <summary>
        /// Hides or shows all objects together through one four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetAllObjectsHidden")]
        public static extern void TImageEnVectSetAllObjectsHidden(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetAllObjectsHidden")]
        public static extern bool TImageEnVectGetAllObjectsHidden(UInt64 hview);
        /// <summary>
        /// ico is a UInt64 handle passed with the icon width and height.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBitmapICO")]
        public static extern void TImageEnVectSetObjBitmapICO(UInt64 hview, Int32 hobj, UInt64 ico, Int32 iwidth, Int32 iheight);
        /// <summary>
        /// Loads the object's bitmap from a UTF-16 file name and returns a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBitmapFromFile", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnVectSetObjBitmapFromFile(UInt64 hview, Int32 hobj, String fileName);
        /// <summary>
        /// Moves hobj relative to refobj. Both are object handles in the same view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjFrontOf")]
        public static extern void TImageEnVectSetObjFrontOf(UInt64 hview, Int32 hobj, Int32 refobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBackTo")]
        public static extern void TImageEnVectSetObjBackTo(UInt64 hview, Int32 hobj, Int32 refobj);
        /// <summary>
        /// Testing, adding and removing selection take hobj, while selecting and unselecting all
        /// objects take only the view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectIsSelObject")]
        public static extern bool TImageEnVectIsSelObject(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectUnSelObject")]
        public static extern void TImageEnVectUnSelObject(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectAddSelObject")]
        public static extern void TImageEnVectAddSelObject(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectUnSelAllObjects")]
        public static extern void TImageEnVectUnSelAllObjects(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSelAllObjects")]
        public static extern void TImageEnVectSelAllObjects(UInt64 hview);
        /// <summary>
        /// The maximum selection distance is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetMaxSelectionDistance")]
        public static extern void TImageEnVectSetMaxSelectionDistance(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetMaxSelectionDistance")]
        public static extern Int32 TImageEnVectGetMaxSelectionDistance(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectRemoveAllObjects")]
        public static extern void TImageEnVectRemoveAllObjects(UInt64 hview);
        /// <summary>
        /// Removes the object named by hobj, so that handle must not be used for later calls.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectRemoveObject")]
        public static extern void TImageEnVectRemoveObject(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Returns an Int32 hobj, which the property setters above then take.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectAddNewObject")]
        public static extern Int32 TImageEnVectAddNewObject(UInt64 hview);
        /// <summary>
        /// Selected objects are read by position: call TImageEnVectGetSelObjectsCount, then pass
        /// each idx below that count to get an hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelObjects")]
        public static extern Int32 TImageEnVectGetSelObjects(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelObjectsCount")]
        public static extern Int32 TImageEnVectGetSelObjectsCount(UInt64 hview);
        /// <summary>
        /// oName has no CharSet, so it is marshaled as ANSI. The result is an Int32 hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFromName")]
        public static extern Int32 TImageEnVectGetObjFromName(UInt64 hview, String oName);
        /// <summary>
        /// Maps an ID set with TImageEnVectSetObjID to an Int32 hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFromID")]
        public static extern Int32 TImageEnVectGetObjFromID(UInt64 hview, Int32 oID);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFromIndex")]
        public static extern Int32 TImageEnVectGetObjFromIndex(UInt64 hview, Int32 idx);
        /// <summary>
        /// Copies one object into the view Dest. The all-objects and selected-objects variants
        /// below take the same destination handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCopyObjectTo")]
        public static extern void TImageEnVectCopyObjectTo(UInt64 hview, Int32 hobj, UInt64 Dest);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCopyAllObjectsTo")]
        public static extern void TImageEnVectCopyAllObjectsTo(UInt64 hview, UInt64 Dest);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCopySelectedObjectsTo")]
        public static extern void TImageEnVectCopySelectedObjectsTo(UInt64 hview, UInt64 Dest);
        /// <summary>
        /// Distance is a double passed by reference; the native side writes the distance to the
        /// object found into it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectFindObjectAt")]
        public static extern Int32 TImageEnVectFindObjectAt(UInt64 hview, Int32 x, Int32 y, [In, Out, MarshalAs(UnmanagedType.R8)] ref Double Distance);
        /// <summary>
        /// Starts from the point x, y with a maximum filter flag and an Int32 tolerance, and
        /// returns an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCreatePolygonFromEdge")]
        public static extern Int32 TImageEnVectCreatePolygonFromEdge(UInt64 hview, Int32 x, Int32 y, bool maxfilter, Int32 tolerance);
        /// <summary>
        /// feather is an Int32 and smooth a four-byte BOOL. The result is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCreateImageFromSelectedArea")]
        public static extern Int32 TImageEnVectCreateImageFromSelectedArea(UInt64 hview, Int32 feather, bool smooth);
        /// <summary>
        /// Takes only an antialias flag besides the handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCopyObjectsToBack")]
        public static extern void TImageEnVectCopyObjectsToBack(UInt64 hview, bool Antialias);
        /// <summary>
        /// Returns a four-byte BOOL for the object named by hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectRemovePolygonJaggedEdges")]
        public static extern bool TImageEnVectRemovePolygonJaggedEdges(UInt64 hview, Int32 hobj);
        /// <summary>
        /// MaxPoints caps the point count and passes as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSimplifyPolygon")]
        public static extern void TImageEnVectSimplifyPolygon(UInt64 hview, Int32 hobj, Int32 MaxPoints);
        /// <summary>
        /// Save and load take a UTF-16 file name, and the load side returns a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSaveToFileIEV", CharSet = CharSet.Unicode)]
        public static extern void TImageEnVectSaveToFileIEV(UInt64 hview, String nf);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectLoadFromFileIEV", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnVectLoadFromFileIEV(UInt64 hview, String nf);
        /// <summary>
        /// Returns a four-byte BOOL and takes the file name as UTF-16.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectImportDXF", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnVectImportDXF(UInt64 hview, String nf);
        /// <summary>
        /// The object clipboard calls use the system clipboard through the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjCopyToClipboard")]
        public static extern void TImageEnVectObjCopyToClipboard(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjCutToClipboard")]
        public static extern void TImageEnVectObjCutToClipboard(UInt64 hview);
        /// <summary>
        /// Pasted objects are shifted by OffsetX and OffsetY.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjPasteFromClipboard")]
        public static extern void TImageEnVectObjPasteFromClipboard(UInt64 hview, Int32 OffsetX, Int32 OffsetY);
        /// <summary>
        /// The object undo calls take only the view handle, so they work on history kept natively
        /// per view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjSaveUndo")]
        public static extern void TImageEnVectObjSaveUndo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjClearUndo")]
        public static extern void TImageEnVectObjClearUndo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjClearAllUndo")]
        public static extern void TImageEnVectObjClearAllUndo(UInt64 hview);
        /// <summary>
        /// Returns a four-byte BOOL and can be checked before TImageEnVectObjUndo.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjCanUndo")]
        public static extern bool TImageEnVectGetObjCanUndo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjUndoCount")]
        public static extern Int32 TImageEnVectGetObjUndoCount(UInt64 hview);
        /// <summary>
        /// Takes a position in the object undo history as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjUndoAt")]
        public static extern void TImageEnVectObjUndoAt(UInt64 hview, Int32 Position);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjUndo")]
        public static extern void TImageEnVectObjUndo(UInt64 hview);
        /// <summary>
        /// The object undo limit is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjUndoLimit")]
        public static extern void TImageEnVectSetObjUndoLimit(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjUndoLimit")]
        public static extern Int32 TImageEnVectGetObjUndoLimit(UInt64 hview);
        /// <summary>
        /// The measure unit is an Int32 code per view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetMUnit")]
        public static extern void TImageEnVectSetMUnit(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetMUnit")]
        public static extern Int32 TImageEnVectGetMUnit(UInt64 hview);
        /// <summary>
        /// Float digits and float precision are separate Int32 pairs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetFloatDigits")]
        public static extern void TImageEnVectSetFloatDigits(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetFloatDigits")]
        public static extern Int32 TImageEnVectGetFloatDigits(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetFloatPrecision")]
        public static extern void TImageEnVectSetFloatPrecision(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetFloatPrecision")]
        public static extern Int32 TImageEnVectGetFloatPrecision(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetShareBitmaps")]
        public static extern void TImageEnVectSetShareBitmaps(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetShareBitmaps")]
        public static extern bool TImageEnVectGetShareBitmaps(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetZoomObjectsWidth")]
        public static extern void TImageEnVectSetZoomObjectsWidth(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetZoomObjectsWidth")]
        public static extern bool TImageEnVectGetZoomObjectsWidth(UInt64 hview);
        /// <summary>
        /// The bitmap resample filter is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetBitmapResampleFilter")]
        public static extern void TImageEnVectSetBitmapResampleFilter(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetBitmapResampleFilter")]
        public static extern Int32 TImageEnVectGetBitmapResampleFilter(UInt64 hview);

        /// <summary>
        /// Receives the sender view handle and a Double length.
        /// </summary>
        public delegate void OnDragLenEndCallBack(UInt64 Sender, double _Len);
        /// <summary>
        /// As with each callback setter here, the caller must keep the delegate referenced while
        /// the view may call it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnDragLenEnd")]
        public static extern void TImageEnViewSetOnDragLenEnd(UInt64 hview, OnDragLenEndCallBack callback);
        /// <summary>
        /// The new-object, object double-click and object-over callbacks pass the object's Int32
        /// handle as _Obj.
        /// </summary>
        public delegate void OnNewObjectCallBack(UInt64 Sender, Int32 _Obj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnNewObject")]
        public static extern void TImageEnViewSetOnNewObject(UInt64 hview, OnNewObjectCallBack callback);
        public delegate void OnObjectDblClickCallBack(UInt64 Sender, Int32 _Obj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnObjectDblClick")]
        public static extern void TImageEnViewSetOnObjectDblClick(UInt64 hview, OnObjectDblClickCallBack callback);
        public delegate void OnObjectOverCallBack(UInt64 Sender, Int32 _Obj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnObjectOver")]
        public static extern void TImageEnViewSetOnObjectOver(UInt64 hview, OnObjectOverCallBack callback);
        /// <summary>
        /// _Selectable is an out bool that the handler must assign. The native side reads it after
        /// the handler returns.
        /// </summary>
        public delegate void OnSelectObjectCallBack(UInt64 Sender, Int32 _Obj, out bool _Selectable);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnSelectObject")]
        public static extern void TImageEnViewSetOnSelectObject(UInt64 hview, OnSelectObjectCallBack callback);
        #endregion

        #region TImageEnViewIO
        /// <summary>
        /// Stream is a native stream handle carried as UInt64, not a System.IO.Stream, so a managed
        /// Stream object cannot be passed here.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromStreamFormat")]
        public static extern void TImageEnViewIOLoadFromStreamFormat(UInt64 hview, UInt64 Stream, Int32 format);
        /// <summary>
        /// Writes to a native stream handle with an Int32 format code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSaveToStreamFormat")]
        public static extern void TImageEnViewIOSaveToStreamFormat(UInt64 hview, UInt64 Stream, Int32 format);
        #endregion

        #region TImageEnVideo
        /// <summary>
        /// The four configure calls each return a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoDoConfigureSource")]
        public static extern bool TImageEnVideoDoConfigureSource(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoDoConfigureFormat")]
        public static extern bool TImageEnVideoDoConfigureFormat(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoDoConfigureDisplay")]
        public static extern bool TImageEnVideoDoConfigureDisplay(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoDoConfigureCompression")]
        public static extern bool TImageEnVideoDoConfigureCompression(UInt64 hview);
        /// <summary>
        /// Freeze and unfreeze take only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoFreeze")]
        public static extern void TImageEnVideoFreeze(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoUnFreeze")]
        public static extern void TImageEnVideoUnFreeze(UInt64 hview);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoSaveFrame")]
        public static extern void TImageEnVideoSaveFrame(UInt64 hview);
        /// <summary>
        /// The source count and the name getter work together: idx runs below the count, and each
        /// name comes back in a byte array the caller allocates.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoGetVideoSourceCount")]
        public static extern int TImageEnVideoGetVideoSourceCount(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoGetVideoSourceName")]
        public static extern void TImageEnVideoGetVideoSourceName(UInt64 hview, Int32 idx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// filename has no CharSet and goes as ANSI. framerate is an Int32, and audio and async are
        /// four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoStartRecord")]
        public static extern bool TImageEnVideoStartRecord(UInt64 hview, String filename, Int32 framerate, bool audio, bool async);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoStopRecord")]
        public static extern void TImageEnVideoStopRecord(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoSetFitFreeze")]
        public static extern void TImageEnVideoSetFitFreeze(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoGetFitFreeze")]
        public static extern bool TImageEnVideoGetFitFreeze(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoSetShowVideo")]
        public static extern void TImageEnVideoSetShowVideo(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoGetShowVideo")]
        public static extern bool TImageEnVideoGetShowVideo(UInt64 hview);
        /// <summary>
        /// The video source is an Int32 below TImageEnVideoGetVideoSourceCount.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoSetVideoSource")]
        public static extern void TImageEnVideoSetVideoSource(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVideoGetVideoSource")]
        public static extern Int32 TImageEnVideoGetVideoSource(UInt64 hview);
        #endregion

        #region others
        /// <summary>
        /// Takes a native stream handle as UInt64 with no format code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromStream")]
        public static extern void TImageEnViewIOLoadFromStream(UInt64 hview, UInt64 stream);
        /// <summary>
        /// Reads parameters from a native stream handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOParamsFromStream")]
        public static extern void TImageEnViewIOParamsFromStream(UInt64 hview, UInt64 stream);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOParamsFromStreamFormat")]
        public static extern void TImageEnViewIOParamsFromStreamFormat(UInt64 hview, UInt64 stream, Int32 format);
        /// <summary>
        /// Returns an Int32 format code for the stream.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOFindStreamFormat")]
        public static extern Int32 TImageEnViewIOFindStreamFormat(UInt64 hview, UInt64 stream);
        /// <summary>
        /// The IEV stream save and load take a native stream handle, and the load returns a
        /// four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSaveToStreamIEV")]
        public static extern void TImageEnVectSaveToStreamIEV(UInt64 hview, UInt64 stream);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectLoadFromStreamIEV")]
        public static extern bool TImageEnVectLoadFromStreamIEV(UInt64 hview, UInt64 stream);
        /// <summary>
        /// The selection stream save and load take a native stream handle, and the load returns a
        /// four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSaveSelectionToStream")]
        public static extern void TImageEnViewSaveSelectionToStream(UInt64 hview, UInt64 stream);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLoadSelectionFromStream")]
        public static extern bool TImageEnViewLoadSelectionFromStream(UInt64 hview, UInt64 stream);
        /// <summary>
        /// A per-object flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjFontLocked")]
        public static extern void TImageEnVectSetObjFontLocked(UInt64 hview, Int32 hobj, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjFontLocked")]
        public static extern bool TImageEnVectGetObjFontLocked(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The memo border colour uses the IERGB by-value and by-ref pattern.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjMemoBorderColor")]
        public static extern void TImageEnVectSetObjMemoBorderColor(UInt64 hview, Int32 hobj, IERGB v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjMemoBorderColor")]
        public static extern void TImageEnVectGetObjMemoBorderColor(UInt64 hview, Int32 hobj, ref IERGB result);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjMemoBorderStyle")]
        public static extern void TImageEnVectSetObjMemoBorderStyle(UInt64 hview, Int32 hobj, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjMemoBorderStyle")]
        public static extern Int32 TImageEnVectGetObjMemoBorderStyle(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Returns an Int32 and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCalcOrientation")]
        public static extern Int32 TImageEnViewProcCalcOrientation(UInt64 hview);

        // AVI save
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCreateAVIFile", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOCreateAVIFile(UInt64 hview, String filename, double rate, String codec);
        /// <summary>
        /// Takes no image or frame argument, so what it writes comes from the view's current
        /// contents into the file opened with TImageEnViewIOCreateAVIFile.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSaveToAVI")]
        public static extern void TImageEnViewIOSaveToAVI(UInt64 hview);

        // text object
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTextCurve")]
        public static extern void TImageEnVectSetObjTextCurve(UInt64 hview, Int32 hobj, double x, double y);
        /// <summary>
        /// shape and phase are Int32 values and dforward is a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTextCurveShape")]
        public static extern void TImageEnVectSetObjTextCurveShape(UInt64 hview, Int32 hobj, Int32 shape, Int32 phase, bool dforward);
        /// <summary>
        /// source passes as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTextCurveFromPolyline")]
        public static extern void TImageEnVectSetObjTextCurveFromPolyline(UInt64 hview, Int32 hobj, Int32 source);

        // draw objects on a TImageEnView
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectDrawObjectsTo")]
        public static extern void TImageEnVectDrawObjectsTo(UInt64 hview, UInt64 destview, bool antialias);

        // 8bit & 16bit and 32bit per pixel functions
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixel8")]
        public static extern Int32 TImageEnViewGetPixel8(UInt64 hview, Int32 x, Int32 y);
        /// <summary>
        /// The 8-bit and 16-bit getters and setters carry the value as Int32, so a 16-bit sample of
        /// 65535 fits without loss.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixel8")]
        public static extern void TImageEnViewSetPixel8(UInt64 hview, Int32 x, Int32 y, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixel16")]
        public static extern Int32 TImageEnViewGetPixel16(UInt64 hview, Int32 x, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixel16")]
        public static extern void TImageEnViewSetPixel16(UInt64 hview, Int32 x, Int32 y, Int32 val);
        /// <summary>
        /// The pair named 32f carries the value as a Double on the managed side.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixel32f")]
        public static extern Double TImageEnViewGetPixel32f(UInt64 hview, Int32 x, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixe32f")]
        public static extern void TImageEnViewSetPixe32f(UInt64 hview, Int32 x, Int32 y, Double val);

        // 8bit alpha
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetAlpha")]
        public static extern Int32 TImageEnViewGetAlpha(UInt64 hview, Int32 x, Int32 y);
        /// <summary>
        /// Writes an Int32 alpha value at x, y.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetAlpha")]
        public static extern void TImageEnViewSetAlpha(UInt64 hview, Int32 x, Int32 y, Int32 val);

        // Imaging Annotation
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotSetUserChanged")]
        public static extern void TIOParamsValsImagingAnnotSetUserChanged(UInt64 hview, bool val);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotGetUserChanged")]
        public static extern bool TIOParamsValsImagingAnnotGetUserChanged(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotClear")]
        public static extern void TIOParamsValsImagingAnnotClear(UInt64 hview);
        /// <summary>
        /// Copies from Sourcehview into hview, so the destination comes first here, unlike
        /// TImageEnViewCopyImage.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotAssign")]
        public static extern void TIOParamsValsImagingAnnotAssign(UInt64 hview, UInt64 Sourcehview);
        /// <summary>
        /// The copy-to and copy-from calls each pass a second view handle, targethview.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotCopyToTImageEnVect")]
        public static extern void TIOParamsValsImagingAnnotCopyToTImageEnVect(UInt64 hview, UInt64 targethview);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotCopyFromTImageEnVect")]
        public static extern void TIOParamsValsImagingAnnotCopyFromTImageEnVect(UInt64 hview, UInt64 targethview);
        /// <summary>
        /// Draws onto the view targethview with an antialias flag.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotDrawToBitmap")]
        public static extern void TIOParamsValsImagingAnnotDrawToBitmap(UInt64 hview, UInt64 targethview, bool antialias);
        /// <summary>
        /// Returns the object count as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsImagingAnnotGetObjectsCount")]
        public static extern Int32 TIOParamsValsImagingAnnotGetObjectsCount(UInt64 hview);

        // editing
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBoxHighLight")]
        public static extern void TImageEnVectSetObjBoxHighLight(UInt64 hview, Int32 hobj, bool val);
        /// <summary>
        /// A per-object flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBoxHighLight")]
        public static extern bool TImageEnVectGetObjBoxHighLight(UInt64 hview, Int32 hobj);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetUseCentralGrip")]
        public static extern void TImageEnVectSetUseCentralGrip(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetUseCentralGrip")]
        public static extern bool TImageEnVectGetUseCentralGrip(UInt64 hview);

        // image
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetChannelOffset")]
        public static extern void TImageEnViewSetChannelOffset(UInt64 hview, Int32 channel, Int32 offset);
        /// <summary>
        /// Reads the offset of one channel, chosen by the Int32 channel.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetChannelOffset")]
        public static extern Int32 TImageEnViewGetChannelOffset(UInt64 hview, Int32 channel);
        /// <summary>
        /// The display contrast is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetDisplayContrast")]
        public static extern void TImageEnViewSetDisplayContrast(UInt64 hview, Int32 contrast);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetDisplayContrast")]
        public static extern Int32 TImageEnViewGetDisplayContrast(UInt64 hview);
        /// <summary>
        /// Intensity and Neighbourhood pass as two Int32 values in that order.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSharpen")]
        public static extern void TImageEnViewProcSharpen(UInt64 hview, Int32 Intensity, Int32 Neighbourhood);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCenterImage")]
        public static extern void TImageEnViewCenterImage(UInt64 hview);

        // elliptic selection
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectEllipse")]
        public static extern void TImageEnViewSelectEllipse(UInt64 hview, Int32 CenterX, Int32 CenterY, Int32 Width, Int32 Height, Int32 Op);

        // move selection
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewMoveSelection")]
        public static extern void TImageEnViewMoveSelection(UInt64 hview, Int32 offsetx, Int32 offsety);

        // backward compatibility
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLegacyBitmap")]
        public static extern void TImageEnViewSetLegacyBitmap(UInt64 hview, bool v);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetLegacyBitmap")]
        public static extern bool TImageEnViewGetLegacyBitmap(UInt64 hview);

        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjAutoUndo")]
        public static extern void TImageEnVectSetObjAutoUndo(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjAutoUndo")]
        public static extern bool TImageEnVectGetObjAutoUndo(UInt64 hview);
        /// <summary>
        /// The radius is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcBlur")]
        public static extern void TImageEnViewProcBlur(UInt64 hview, Double radius);
        /// <summary>
        /// Takes seven positional arguments: radius as a Double, two Int32 offsets, an AdaptSize
        /// BOOL, the shadow colour as an IERGB by value, and an Int32 intensity.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAddSoftShadow")]
        public static extern void TImageEnViewProcAddSoftShadow(UInt64 hview, Double radius, Int32 OffSetX, Int32 OffSetY, bool AdaptSize, IERGB ShadowColor, Int32 Intensity);
        /// <summary>
        /// The wheel settings are per-view pairs: invert direction as a BOOL, and action,
        /// variation, value and zoom position as Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelSetInvertDirection")]
        public static extern void TImageEnViewWheelSetInvertDirection(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelGetInvertDirection")]
        public static extern bool TImageEnViewWheelGetInvertDirection(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelSetAction")]
        public static extern void TImageEnViewWheelSetAction(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelGetAction")]
        public static extern Int32 TImageEnViewWheelGetAction(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelSetVariation")]
        public static extern void TImageEnViewWheelSetVariation(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelGetVariation")]
        public static extern Int32 TImageEnViewWheelGetVariation(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelSetValue")]
        public static extern void TImageEnViewWheelSetValue(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelGetValue")]
        public static extern Int32 TImageEnViewWheelGetValue(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelSetZoomPosition")]
        public static extern void TImageEnViewWheelSetZoomPosition(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewWheelGetZoomPosition")]
        public static extern Int32 TImageEnViewWheelGetZoomPosition(UInt64 hview);

        /// <summary>
        /// Gives how many bytes to read from each pointer returned by
        /// TImageEnViewBitmapGetScanline. With a row length of 1920, copying one row takes a
        /// 1920-byte Marshal.Copy.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetBitmapRowLen")]
        public static extern Int32 TImageEnViewGetBitmapRowLen(UInt64 hview);
        /// <summary>
        /// hdib is a handle to a device-independent bitmap, passed as IntPtr.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCopyFromDIB")]
        public static extern void TImageEnViewCopyFromDIB(UInt64 hview, IntPtr hdib);
        /// <summary>
        /// Copies the rectangle from x1, y1 to x2, y2 into a DIB whose handle comes back as IntPtr.
        /// Each handle returned is meant to be passed to TImageEnViewDestroyDIB.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCopyToDIB")]
        public static extern IntPtr TImageEnViewCopyToDIB(UInt64 hview, Int32 x1, Int32 y1, Int32 x2, Int32 y2);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewDestroyDIB")]
        public static extern void TImageEnViewDestroyDIB(UInt64 hview, IntPtr hdib);
        /// <summary>
        /// Takes a GDI object handle and returns a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "WindowsDeleteObject")]
        public static extern bool WindowsDeleteObject(IntPtr handle);

        /// <summary>
        /// The WIA acquire and source selection calls each return a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOAcquireFromWIA")]
        public static extern bool TImageEnViewIOAcquireFromWIA(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSelectWIASource")]
        public static extern bool TImageEnViewIOSelectWIASource(UInt64 hview);
        /// <summary>
        /// MinColor and MaxColor pass by value, followed by an Int32 Alpha.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSetTransparentColors")]
        public static extern void TImageEnViewProcSetTransparentColors(UInt64 hview, IERGB MinColor, IERGB MaxColor, Int32 Alpha);
        /// <summary>
        /// Returns a RetVal1 struct by value, which the marshaler copies out of the native return.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGetDominantColor")]
        public static extern RetVal1 TImageEnViewProcGetDominantColor(UInt64 hview);
        /// <summary>
        /// Returns an Int32 for the named file.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOEnumICOIm", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOEnumICOIm(UInt64 hview, String filename);

        // layers
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersRemove")]
        public static extern void TImageEnViewLayersRemove(UInt64 hview, Int32 idx);
        /// <summary>
        /// Moves a layer from CurIndex to NewIndex. Both are layer indices bounded by
        /// TImageEnViewLayersGetCount.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersMove")]
        public static extern void TImageEnViewLayersMove(UInt64 hview, Int32 CurIndex, Int32 NewIndex);
        /// <summary>
        /// Takes two layer indices, Layer0 and Layer1.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersMerge")]
        public static extern void TImageEnViewLayersMerge(UInt64 hview, Int32 Layer0, Int32 Layer1);
        /// <summary>
        /// Returns the layer count, which bounds the idx values the per-layer calls take.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersGetCount")]
        public static extern Int32 TImageEnViewLayersGetCount(UInt64 hview);
        /// <summary>
        /// The current layer is an Int32 index.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersSetCurrent")]
        public static extern void TImageEnViewLayersSetCurrent(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersGetCurrent")]
        public static extern Int32 TImageEnViewLayersGetCurrent(UInt64 hview);
        /// <summary>
        /// Returns an Int32 for the added layer.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersAdd")]
        public static extern Int32 TImageEnViewLayersAdd(UInt64 hview);
        /// <summary>
        /// Inserts a layer at Position.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersInsert")]
        public static extern void TImageEnViewLayersInsert(UInt64 hview, Int32 Position);
        /// <summary>
        /// Per-layer properties take idx after the handle. Width and height are separate pairs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetWidth")]
        public static extern void TImageEnViewLayerSetWidth(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetWidth")]
        public static extern Int32 TImageEnViewLayerGetWidth(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetHeight")]
        public static extern void TImageEnViewLayerSetHeight(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetHeight")]
        public static extern Int32 TImageEnViewLayerGetHeight(UInt64 hview, Int32 idx);
        /// <summary>
        /// The layer operation is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetOperation")]
        public static extern void TImageEnViewLayerSetOperation(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetOperation")]
        public static extern Int32 TImageEnViewLayerGetOperation(UInt64 hview, Int32 idx);
        /// <summary>
        /// The magnify settings are three per-layer pairs: enabled as a BOOL, rate as a Double and
        /// style as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetMagnifyEnabled")]
        public static extern void TImageEnViewLayerSetMagnifyEnabled(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetMagnifyEnabled")]
        public static extern bool TImageEnViewLayerGetMagnifyEnabled(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetMagnifyRate")]
        public static extern void TImageEnViewLayerSetMagnifyRate(UInt64 hview, Int32 idx, Double val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetMagnifyRate")]
        public static extern Double TImageEnViewLayerGetMagnifyRate(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetMagnifyStyle")]
        public static extern void TImageEnViewLayerSetMagnifyStyle(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetMagnifyStyle")]
        public static extern Int32 TImageEnViewLayerGetMagnifyStyle(UInt64 hview, Int32 idx);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetLocked")]
        public static extern void TImageEnViewLayerSetLocked(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetLocked")]
        public static extern bool TImageEnViewLayerGetLocked(UInt64 hview, Int32 idx);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetCropped")]
        public static extern void TImageEnViewLayerSetCropped(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetCropped")]
        public static extern bool TImageEnViewLayerGetCropped(UInt64 hview, Int32 idx);
        /// <summary>
        /// posidx picks which position value is written, so setting both x and y takes two calls
        /// with two posidx values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetPosXY")]
        public static extern void TImageEnViewLayerSetPosXY(UInt64 hview, Int32 idx, Int32 posidx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetPosXY")]
        public static extern Int32 TImageEnViewLayerGetPosXY(UInt64 hview, Int32 idx, Int32 posidx);
        /// <summary>
        /// The layer transparency is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetTransparency")]
        public static extern void TImageEnViewLayerSetTransparency(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetTransparency")]
        public static extern Int32 TImageEnViewLayerGetTransparency(UInt64 hview, Int32 idx);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetVisibleBox")]
        public static extern void TImageEnViewLayerSetVisibleBox(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetVisibleBox")]
        public static extern bool TImageEnViewLayerGetVisibleBox(UInt64 hview, Int32 idx);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetVisible")]
        public static extern void TImageEnViewLayerSetVisible(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetVisible")]
        public static extern bool TImageEnViewLayerGetVisible(UInt64 hview, Int32 idx);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLayersSync")]
        public static extern void TImageEnViewSetLayersSync(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetLayersSync")]
        public static extern bool TImageEnViewGetLayersSync(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLayersDrawBox")]
        public static extern void TImageEnViewSetLayersDrawBox(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetLayersDrawBox")]
        public static extern bool TImageEnViewGetLayersDrawBox(UInt64 hview);
        /// <summary>
        /// Returns the Int32 index of the layer found at x, y.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewFindLayerAt")]
        public static extern Int32 TImageEnViewFindLayerAt(UInt64 hview, Int32 x, Int32 y);
        /// <summary>
        /// Returns a Double for the object named by hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjDiagLen")]
        public static extern Double TImageEnVectGetObjDiagLen(UInt64 hview, Int32 hobj);
        /// <summary>
        /// NoiseColor and PixelsCount pass as two Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRemoveIsolatedPixels")]
        public static extern void TImageEnViewProcRemoveIsolatedPixels(UInt64 hview, Int32 NoiseColor, Int32 PixelsCount);
        /// <summary>
        /// Iterations is an Int32 and InvertImage a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRemoveNoise")]
        public static extern void TImageEnViewProcRemoveNoise(UInt64 hview, Int32 Iterations, bool InvertImage);

        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetEXIF_HasEXIFData")]
        public static extern void TIOParamsValsSetEXIF_HasEXIFData(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetEXIF_HasEXIFData")]
        public static extern bool TIOParamsValsGetEXIF_HasEXIFData(UInt64 hview);
        /// <summary>
        /// The async running state comes back as an Int32, while the async mode is a BOOL pair.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetAsyncRunning")]
        public static extern Int32 TImageEnViewIOGetAsyncRunning(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetAsyncMode")]
        public static extern void TImageEnViewIOSetAsyncMode(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetAsyncMode")]
        public static extern bool TImageEnViewIOGetAsyncMode(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetSimplifiedParamsDialogs")]
        public static extern void TImageEnViewIOSetSimplifiedParamsDialogs(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetSimplifiedParamsDialogs")]
        public static extern bool TImageEnViewIOGetSimplifiedParamsDialogs(UInt64 hview);
        /// <summary>
        /// AcquireOpen returns a four-byte BOOL and AcquireClose returns nothing. Together they
        /// bracket an acquisition on the view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOAcquireOpen")]
        public static extern bool TImageEnViewIOAcquireOpen(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOAcquireClose")]
        public static extern void TImageEnViewIOAcquireClose(UInt64 hview);
        /// <summary>
        /// The parameter named filename is passed as UTF-16.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromURL", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOLoadFromURL(UInt64 hview, String filename);
        /// <summary>
        /// validx selects which proxy value is set. val has no CharSet, so it goes as ANSI.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetProxy")]
        public static extern void TImageEnViewIOSetProxy(UInt64 hview, Int32 validx, String val);
        /// <summary>
        /// Reads the proxy value chosen by validx into a byte array the caller allocates.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetProxy")]
        public static extern void TImageEnViewIOGetProxy(UInt64 hview, Int32 validx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// Only the create call receives a file name. TImageEnViewIOSaveToPDF and
        /// TImageEnVIewIOClosePDFFile take just the view handle, so the open document is held
        /// natively for that view between them.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCreatePDFFile", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOCreatePDFFile(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSaveToPDF")]
        public static extern void TImageEnViewIOSaveToPDF(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVIewIOClosePDFFile")]
        public static extern void TImageEnVIewIOClosePDFFile(UInt64 hview);
        /// <summary>
        /// Follows the same create, save and close pattern as the PDF calls above.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCreatePSFile", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOCreatePSFile(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSaveToPS")]
        public static extern void TImageEnViewIOSaveToPS(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVIewIOClosePSFile")]
        public static extern void TImageEnVIewIOClosePSFile(UInt64 hview);
        /// <summary>
        /// Fit to width and fit to height take only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewFitToWidth")]
        public static extern void TImageEnViewFitToWidth(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewFitToHeight")]
        public static extern void TImageEnViewFitToHeight(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetAutoStretch")]
        public static extern void TImageEnViewSetAutoStretch(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetAutoStretch")]
        public static extern bool TImageEnViewGetAutoStretch(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetAutoShrink")]
        public static extern void TImageEnViewSetAutoShrink(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetAutoShrink")]
        public static extern bool TImageEnViewGetAutoShrink(UInt64 hview);
        /// <summary>
        /// Returns a four-byte BOOL for the view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIsEmpty")]
        public static extern bool TImageEnViewIsEmpty(UInt64 hview);
        /// <summary>
        /// The selection mask depth is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionMaskDepth")]
        public static extern void TImageEnViewSetSelectionMaskDepth(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionMaskDepth")]
        public static extern Int32 TImageEnViewGetSelectionMaskDepth(UInt64 hview);
        /// <summary>
        /// The selection intensity is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionIntensity")]
        public static extern void TImageEnViewSetSelectionIntensity(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionIntensity")]
        public static extern Int32 TImageEnViewGetSelectionIntensity(UInt64 hview);
        /// <summary>
        /// The feather radius is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewMakeSelectionFeather")]
        public static extern void TImageEnViewMakeSelectionFeather(UInt64 hview, Double radius);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetSelectOnMouseDown")]
        public static extern void TImageEnVectSetSelectOnMouseDown(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSelectOnMouseDown")]
        public static extern bool TImageEnVectGetSelectOnMouseDown(UInt64 hview);
        /// <summary>
        /// TIFF page extraction works on files only, with no view handle. idx picks the page, and
        /// both names go as UTF-16.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioExtractTIFFImageFile", CharSet = CharSet.Unicode)]
        public static extern void imageenioExtractTIFFImageFile(String SourceFileName, String OutFileName, Int32 idx);
        /// <summary>
        /// Takes three UTF-16 file names and an Int32 index.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioInsertTIFFImageFile", CharSet = CharSet.Unicode)]
        public static extern void imageenioInsertTIFFImageFile(String SourceFileName, String InsertingFileName, String OutFileName, Int32 idx);
        /// <summary>
        /// StartingAngle and resolution are Doubles, range is an Int32 and maxQuality a BOOL. The
        /// angle found returns as a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSkewDetectionFine")]
        public static extern Double TImageEnViewProcSkewDetectionFine(UInt64 hview, Double StartingAngle, Double resolution, Int32 range, bool maxQuality);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRemoveRedEyes")]
        public static extern void TImageEnViewProcRemoveRedEyes(UInt64 hview);
        /// <summary>
        /// Returns a four-byte BOOL for the named file.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOInjectJpegEXIF", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnViewIOInjectJpegEXIF(UInt64 hview, String filename);
        /// <summary>
        /// CMS enablement is a flag with no view handle, so it is not tied to any view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioSetEnableCMS")]
        public static extern void imageenioSetEnableCMS(bool val);
        [DllImport("iecore.dll", EntryPoint = "imageenioGetEnableCMS")]
        public static extern bool imageenioGetEnableCMS();
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjAntialias")]
        public static extern void TImageEnVectSetObjAntialias(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjAntialias")]
        public static extern bool TImageEnVectGetObjAntialias(UInt64 hview);
        /// <summary>
        /// Reads a JPEG file by name and returns an Int32, with no view involved.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioIECalcJpegFileQuality", CharSet = CharSet.Unicode)]
        public static extern Int32 imageenioIECalcJpegFileQuality(String filename);

        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetNativePixelFormat")]
        public static extern void TImageEnViewIOSetNativePixelFormat(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetNativePixelFormat")]
        public static extern bool TImageEnViewIOGetNativePixelFormat(UInt64 hview);
        /// <summary>
        /// VChangedFlags is an Int32 passed to the handler together with the sender view.
        /// </summary>
        public delegate void OnViewChangeCallBack(UInt64 Sender, Int32 VChangedFlags);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnViewChange")]
        public static extern void TImageEnViewSetOnViewChange(UInt64 hview, OnViewChangeCallBack callback);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetAutoCursors")]
        public static extern bool TImageEnViewGetAutoCursors(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetAutoCursors")]
        public static extern void TImageEnViewSetAutoCursors(UInt64 hview, bool val);
        /// <summary>
        /// Print preview parameters use their own handle, hbase, and an Int32 idx to pick a Double
        /// value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOPrintPreviewParamsSet")]
        public static extern void TIOPrintPreviewParamsSet(UInt64 hbase, Int32 idx, Double val);
        [DllImport("iecore.dll", EntryPoint = "TIOPrintPreviewParamsGet")]
        public static extern Double TIOPrintPreviewParamsGet(UInt64 hbase, Int32 idx);
        /// <summary>
        /// The selection aspect ratio is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionAspectRatio")]
        public static extern void TImageEnViewSetSelectionAspectRatio(UInt64 hview, Double v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionAspectRatio")]
        public static extern Double TImageEnViewGetSelectionAspectRatio(UInt64 hview);
        /// <summary>
        /// The absolute selection width and height are separate Int32 pairs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionAbsWidth")]
        public static extern void TImageEnViewSetSelectionAbsWidth(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionAbsWidth")]
        public static extern Int32 TImageEnViewGetSelectionAbsWidth(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionAbsHeight")]
        public static extern void TImageEnViewSetSelectionAbsHeight(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionAbsHeight")]
        public static extern Int32 TImageEnViewGetSelectionAbsHeight(UInt64 hview);
        /// <summary>
        /// NewDPI and ResampleFilter pass as two Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewChangeResolution")]
        public static extern void TImageEnViewChangeResolution(UInt64 hview, Int32 NewDPI, Int32 ResampleFilter);
        /// <summary>
        /// The radius is a Double, followed by two Int32 offsets and an IERGB colour by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAddInnerShadow")]
        public static extern void TImageEnViewProcAddInnerShadow(UInt64 hview, Double radius, Int32 OffSetX, Int32 OffSetY, IERGB ShadowColor);
        /// <summary>
        /// Crops to the corners x1, y1 and x2, y2.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCrop")]
        public static extern void TImageEnViewProcCrop(UInt64 hview, Int32 x1, Int32 y1, Int32 x2, Int32 y2);
        /// <summary>
        /// Tolerance is an Int32 and the background colour an IERGB passed by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAutoCrop")]
        public static extern void TImageEnViewProcAutoCrop(UInt64 hview, Int32 Tolerance, IERGB background);
        /// <summary>
        /// The layer coordinate conversions take the layer idx and work on one axis per call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerConvXScr2Bmp")]
        public static extern Int32 TImageEnViewLayerConvXScr2Bmp(UInt64 hview, Int32 idx, Int32 x);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerConvYScr2Bmp")]
        public static extern Int32 TImageEnViewLayerConvYScr2Bmp(UInt64 hview, Int32 idx, Int32 y);
        /// <summary>
        /// The file name goes as UTF-16.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromFileAuto", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOLoadFromFileAuto(UInt64 hview, String nf);
        /// <summary>
        /// Returns an Int32 and takes a UTF-16 file name.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOInsertToFileTIFF", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOInsertToFileTIFF(UInt64 hview, String nf);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOInsertToStreamTIFF")]
        public static extern Int32 TImageEnViewIOInsertToStreamTIFF(UInt64 hview, UInt64 Stream);
        /// <summary>
        /// Returns an Int32 and takes a UTF-16 file name.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOReplaceFileTIFF", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOReplaceFileTIFF(UInt64 hview, String nf);
        /// <summary>
        /// Copies a RectWidth by RectHeight block from SrcX, SrcY in hview to DstX, DstY in
        /// Dest_hview. Copying a 50 by 40 block from (0, 0) to (100, 100) passes 0, 0, 100, 100,
        /// 50, 40.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapCopyRectTo")]
        public static extern void TImageEnViewIEBitmapCopyRectTo(UInt64 hview, UInt64 Dest_hview, Int32 SrcX, Int32 SrcY, Int32 DstX, Int32 DstY, Int32 RectWidth, Int32 RectHeight);
        /// <summary>
        /// Moves the region from x1, y1 to x2, y2 so that it starts at DstX, DstY. BackgroundValue
        /// and BackgroundAlpha follow.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapMoveRegion")]
        public static extern void TImageEnViewIEBitmapMoveRegion(UInt64 hview, Int32 x1, Int32 y1, Int32 x2, Int32 y2, Int32 DstX, Int32 DstY, IERGB BackgroundValue, Int32 BackgroundAlpha);
        /// <summary>
        /// Palette entries are addressed by index, written with IERGB by value and read through a
        /// ref IERGB.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapSetPalette")]
        public static extern void TImageEnViewIEBitmapSetPalette(UInt64 hview, Int32 index, IERGB v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetPalette")]
        public static extern void TImageEnViewIEBitmapGetPalette(UInt64 hview, Int32 index, ref IERGB result);
        /// <summary>
        /// Returns the palette length as an Int32, which bounds the index.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetPaletteLength")]
        public static extern Int32 TImageEnViewIEBitmapGetPaletteLength(UInt64 hview);
        /// <summary>
        /// Takes fourteen positional arguments: the destination handle, the destination rectangle
        /// as four Int32 values, the source rectangle as four more, then Transparency, Filter and
        /// RenderOperation as Int32 and Opacity as a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapRenderToTIEBitmapEx")]
        public static extern void TImageEnViewIEBitmapRenderToTIEBitmapEx(UInt64 hview, UInt64 Dest_hview, Int32 xDst, Int32 yDst, Int32 dxDst, Int32 dyDst, Int32 xSrc, Int32 ySrc, Int32 dxSrc, Int32 dySrc, Int32 Transparency, Int32 Filter, Int32 RenderOperation, Double Opacity);
        /// <summary>
        /// The black and white values are Double pairs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapSetBlackValue")]
        public static extern void TImageEnViewIEBitmapSetBlackValue(UInt64 hview, Double v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetBlackValue")]
        public static extern Double TImageEnViewIEBitmapGetBlackValue(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapSetWhiteValue")]
        public static extern void TImageEnViewIEBitmapSetWhiteValue(UInt64 hview, Double v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetWhiteValue")]
        public static extern Double TImageEnViewIEBitmapGetWhiteValue(UInt64 hview);
        /// <summary>
        /// The palette-used count is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapSetPaletteUsed")]
        public static extern void TImageEnViewIEBitmapSetPaletteUsed(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetPaletteUsed")]
        public static extern Int32 TImageEnViewIEBitmapGetPaletteUsed(UInt64 hview);
        /// <summary>
        /// The bit alignment is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapSetBitAlignment")]
        public static extern void TImageEnViewIEBitmapSetBitAlignment(UInt64 hview, Int32 v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetBitAlignment")]
        public static extern Int32 TImageEnViewIEBitmapGetBitAlignment(UInt64 hview);
        /// <summary>
        /// CMYK and 48-bit RGB pixels use the same pattern as RGBA: they are read through a ref
        /// struct the native side fills and written with the struct passed by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixelCMYK")]
        public static extern void TImageEnViewGetPixelCMYK(UInt64 hview, Int32 x, Int32 y, ref IECMYK result);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixeCMYK")]
        public static extern void TImageEnViewSetPixeCMYK(UInt64 hview, Int32 x, Int32 y, IECMYK v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetPixel48RGB")]
        public static extern void TImageEnViewGetPixel48RGB(UInt64 hview, Int32 x, Int32 y, ref IERGB48 result);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetPixe48RGB")]
        public static extern void TImageEnViewSetPixe48RGB(UInt64 hview, Int32 x, Int32 y, IERGB48 v);
        /// <summary>
        /// Returns a four-byte BOOL for the view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetHasAlphaChannel")]
        public static extern bool TImageEnViewGetHasAlphaChannel(UInt64 hview);
        /// <summary>
        /// Red, green and blue coefficients pass as three Doubles.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcWhiteBalance_coef")]
        public static extern void TImageEnViewProcWhiteBalance_coef(UInt64 hview, Double Red, Double Green, Double Blue);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcWhiteBalance_GrayWorld")]
        public static extern void TImageEnViewProcWhiteBalance_GrayWorld(UInt64 hview);
        /// <summary>
        /// The white point is given as WhiteX, WhiteY.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcWhiteBalance_WhiteAt")]
        public static extern void TImageEnViewProcWhiteBalance_WhiteAt(UInt64 hview, Int32 WhiteX, Int32 WhiteY);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcWhiteBalance_AutoWhite")]
        public static extern void TImageEnViewProcWhiteBalance_AutoWhite(UInt64 hview);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAdjustGainOffset")]
        public static extern void TImageEnViewProcAdjustGainOffset(UInt64 hview);
        /// <summary>
        /// compressionFormat is an Int32 code. The load side returns a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersSaveToStream")]
        public static extern void TImageEnViewLayersSaveToStream(UInt64 hview, UInt64 stream, Int32 compressionFormat);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersLoadFromStream")]
        public static extern bool TImageEnViewLayersLoadFromStream(UInt64 hview, UInt64 stream);
        /// <summary>
        /// The file forms pass the name as UTF-16, and the load returns a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersSaveToFile", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewLayersSaveToFile(UInt64 hview, String filename, Int32 compressionFormat);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersLoadFromFile", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnViewLayersLoadFromFile(UInt64 hview, String filename);
        /// <summary>
        /// Open takes the file name and returns an Int32. Load and close take only the handle, so
        /// the media file stays attached to the view between them.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOOpenMediaFile", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewIOOpenMediaFile(UInt64 hview, String fileName);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOCloseMediaFile")]
        public static extern void TImageEnViewIOCloseMediaFile(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromMediaFile")]
        public static extern void TImageEnViewIOLoadFromMediaFile(UInt64 hview, Int32 frameIndex);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageENViewProcSelPastFromClip")]
        public static extern void TImageENViewProcSelPastFromClip(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetCenterNewObjects")]
        public static extern void TImageEnVectSetCenterNewObjects(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetCenterNewObjects")]
        public static extern bool TImageEnVectGetCenterNewObjects(UInt64 hview);
        /// <summary>
        /// The printing filter is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetPrintingFilterOnSubsampling")]
        public static extern Int32 TImageEnViewIOGetPrintingFilterOnSubsampling(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetPrintingFilterOnSubsampling")]
        public static extern void TImageEnViewIOSetPrintingFilterOnSubsampling(UInt64 hview, Int32 v);
        /// <summary>
        /// fileName has no CharSet and goes as ANSI. No view handle is passed, and an Int32 is
        /// returned.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioAddExtIOPlugin")]
        public static extern Int32 imageenioAddExtIOPlugin(String fileName);
        /// <summary>
        /// fileType is an Int32 code, with no view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioFileFormatRemove")]
        public static extern void imageenioFileFormatRemove(Int32 fileType);
        /// <summary>
        /// The cursor is a handle passed as IntPtr. The declaration does not say who owns it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetCursor")]
        public static extern void TImageEnViewSetCursor(UInt64 hview, IntPtr cursor);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetCursor")]
        public static extern IntPtr TImageEnViewGetCursor(UInt64 hview);
        /// <summary>
        /// Gamma is a Double, and the three BOOLs pick red, green and blue in that order.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGammaCorrect")]
        public static extern void TImageEnViewProcGammaCorrect(UInt64 hview, double Gamma, bool red, bool green, bool blue);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewStretch")]
        public static extern void TImageEnViewStretch(UInt64 hview);
        /// <summary>
        /// Copies, orientation and printer index take no view handle, so they are not tied to any
        /// view. Each is a get/set pair of Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "PrinterSetCopies")]
        public static extern void PrinterSetCopies(Int32 val);
        [DllImport("iecore.dll", EntryPoint = "PrinterGetCopies")]
        public static extern Int32 PrinterGetCopies();
        [DllImport("iecore.dll", EntryPoint = "PrinterSetOrientation")]
        public static extern void PrinterSetOrientation(Int32 val);
        [DllImport("iecore.dll", EntryPoint = "PrinterGetOrientation")]
        public static extern Int32 PrinterGetOrientation();
        [DllImport("iecore.dll", EntryPoint = "PrinterSetPrinterIndex")]
        public static extern void PrinterSetPrinterIndex(Int32 val);
        [DllImport("iecore.dll", EntryPoint = "PrinterGetPrinterIndex")]
        public static extern Int32 PrinterGetPrinterIndex();
        /// <summary>
        /// Printer names are read by idx below this count, each into a byte array the caller
        /// allocates.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "PrinterGetPrintersCount")]
        public static extern Int32 PrinterGetPrintersCount();
        [DllImport("iecore.dll", EntryPoint = "PrinterGetPrinters")]
        public static extern void PrinterGetPrinters(Int32 idx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// The colour is an IERGB passed by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectedPixelsColor")]
        public static extern void TImageEnViewSetSelectedPixelsColor(UInt64 hview, IERGB color);
        /// <summary>
        /// alphaMin and alphaMax bound the range, followed by an IERGB colour.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetAlphaRangePixelsColor")]
        public static extern void TImageEnViewSetAlphaRangePixelsColor(UInt64 hview, Int32 alphaMin, Int32 alphaMax, IERGB color);
        /// <summary>
        /// The native side receives only a pointer to the first IEPoint, so PointsCount must not
        /// exceed the array's length. A four-point polygon passes an array of four and 4. With [In,
        /// Out], changes made natively are copied back.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjPolylinePoints")]
        public static extern void TImageEnVectSetObjPolylinePoints(UInt64 hview, Int32 hobj, [In, Out, MarshalAs(UnmanagedType.LPArray)] IEPoint[] Points, Int32 PointsCount);
        /// <summary>
        /// Returns a device context handle as IntPtr.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetCanvasHDC")]
        public static extern IntPtr TImageEnViewGetCanvasHDC(UInt64 hview);
        /// <summary>
        /// Frequency is an Int32 and Color an IERGB by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcPaintMark")]
        public static extern void TImageEnViewProcPaintMark(UInt64 hview, Int32 Frequency, IERGB Color);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetSelectable")]
        public static extern bool TImageEnViewLayerGetSelectable(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetSelectable")]
        public static extern void TImageEnViewLayerSetSelectable(UInt64 hview, Int32 idx, bool val);
        /// <summary>
        /// Copies layer sourceidx of sourcehview into layer idx of hview, with the destination
        /// first.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerCopyFrom")]
        public static extern void TImageEnViewLayerCopyFrom(UInt64 hview, Int32 idx, UInt64 sourcehview, Int32 sourceidx);
        /// <summary>
        /// Converts one axis per call for layer idx.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerConvXBmp2Scr")]
        public static extern Int32 TImageEnViewLayerConvXBmp2Scr(UInt64 hview, Int32 idx, Int32 x);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerConvYBmp2Scr")]
        public static extern Int32 TImageEnViewLayerConvYBmp2Scr(UInt64 hview, Int32 idx, Int32 y);
        /// <summary>
        /// val has no CharSet and goes as ANSI. The getter returns the name in a byte array the
        /// caller allocates.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetName")]
        public static extern void TImageEnViewLayerSetName(UInt64 hview, Int32 idx, String val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetName")]
        public static extern void TImageEnViewLayerGetName(UInt64 hview, Int32 idx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetIsMask")]
        public static extern bool TImageEnViewLayerGetIsMask(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetIsMask")]
        public static extern void TImageEnViewLayerSetIsMask(UInt64 hview, Int32 idx, bool val);
        /// <summary>
        /// The transition timing is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetTransitionTiming")]
        public static extern void TImageEnViewSetTransitionTiming(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetTransitionTiming")]
        public static extern Int32 TImageEnViewGetTransitionTiming(UInt64 hview);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersClear")]
        public static extern void TImageEnViewLayersClear(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetZoomSelectionAspectRatio")]
        public static extern void TImageEnViewSetZoomSelectionAspectRatio(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetZoomSelectionAspectRatio")]
        public static extern bool TImageEnViewGetZoomSelectionAspectRatio(UInt64 hview);
        /// <summary>
        /// Returns an Int32 and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersCreateFromSelection")]
        public static extern Int32 TImageEnViewLayersCreateFromSelection(UInt64 hview);
        /// <summary>
        /// The file name goes as UTF-16 and style is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLoadWallPaper", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewLoadWallPaper(UInt64 hview, String filename, Int32 style);
        /// <summary>
        /// SubsampledSize, Slope, Cut and Neightbour pass as four Int32 values in that order.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAutoImageEnhance1")]
        public static extern void TImageEnViewProcAutoImageEnhance1(UInt64 hview, Int32 SubsampledSize, Int32 Slope, Int32 Cut, Int32 Neightbour);
        /// <summary>
        /// Four Int32 and Double scale arguments are followed by a Luminance BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAutoImageEnhance2")]
        public static extern void TImageEnViewProcAutoImageEnhance2(UInt64 hview, Int32 ScaleCount, Int32 ScaleCurve, Double Variance, Int32 ScaleHigh, bool Luminance);
        /// <summary>
        /// Intensity is an Int32 and rate a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAutoSharp")]
        public static extern void TImageEnViewProcAutoSharp(UInt64 hview, Int32 Intensity, Double rate);
        /// <summary>
        /// Brightness, contrast and saturation are three Int32 values applied in one call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAdjustBrightnessContrastSaturation")]
        public static extern void TImageEnViewProcAdjustBrightnessContrastSaturation(UInt64 hview, Int32 Brightness, Int32 Contrast, Int32 Saturation);
        /// <summary>
        /// The amount is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcContrast2")]
        public static extern void TImageEnViewProcContrast2(UInt64 hview, Double Amount);
        /// <summary>
        /// Saturation and tint each take one Int32 Amount.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAdjustSaturation")]
        public static extern void TImageEnViewProcAdjustSaturation(UInt64 hview, Int32 Amount);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAdjustTint")]
        public static extern void TImageEnViewProcAdjustTint(UInt64 hview, Int32 Amount);
        /// <summary>
        /// Saturation and Luminance pass as two Doubles.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAdjustLumSatHistogram")]
        public static extern void TImageEnViewProcAdjustLumSatHistogram(UInt64 hview, Double Saturation, Double Luminance);
        /// <summary>
        /// offsetX, offsetY, channel and fillValue pass as four Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcShiftChannel")]
        public static extern void TImageEnViewProcShiftChannel(UInt64 hview, Int32 offsetX, Int32 offsetY, Int32 channel, Int32 fillValue);
        /// <summary>
        /// columns comes first, then rows.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcMakeTile")]
        public static extern void TImageEnViewProcMakeTile(UInt64 hview, Int32 columns, Int32 rows);
        /// <summary>
        /// imageCompression is an Int32 code. Save and load each come in a file form and a native
        /// stream form.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSaveToFileAll", CharSet = CharSet.Unicode)]
        public static extern void TImageEnVectSaveToFileAll(UInt64 hview, String filename, Int32 imageCompression);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSaveToStreamAll")]
        public static extern void TImageEnVectSaveToStreamAll(UInt64 hview, UInt64 Stream, Int32 imageCompression);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectLoadFromFileAll", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnVectLoadFromFileAll(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectLoadFromStreamAll")]
        public static extern bool TImageEnVectLoadFromStreamAll(UInt64 hview, UInt64 Stream);
        /// <summary>
        /// pageIndex picks the TIFF page the objects are stored in or read from.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSaveObjectsToTIFF", CharSet = CharSet.Unicode)]
        public static extern void TImageEnVectSaveObjectsToTIFF(UInt64 hview, String fileName, Int32 pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectLoadObjectsFromTIFF", CharSet = CharSet.Unicode)]
        public static extern void TImageEnVectLoadObjectsFromTIFF(UInt64 hview, String fileName, Int32 pageIndex);
        /// <summary>
        /// angle is a Double and center an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectRotateAllObjects")]
        public static extern void TImageEnVectRotateAllObjects(UInt64 hview, Double angle, Int32 center);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectRotateObject")]
        public static extern void TImageEnVectRotateObject(UInt64 hview, Int32 hobj, Double angle, Int32 center);
        /// <summary>
        /// Works on two UTF-16 file names only, with no view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioIEOptimizeGIF", CharSet = CharSet.Unicode)]
        public static extern void imageenioIEOptimizeGIF(String InputFile, String OutputFile);
        /// <summary>
        /// Aborts is a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOWaitThreads")]
        public static extern void TImageEnViewIOWaitThreads(UInt64 hview, bool Aborts);
        /// <summary>
        /// The EXIF reset and info reset take only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsResetEXIF")]
        public static extern void TIOParamsResetEXIF(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsResetInfo")]
        public static extern void TIOParamsResetInfo(UInt64 hview);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapAutoCalcBWValues")]
        public static extern void TImageEnViewIEBitmapAutoCalcBWValues(UInt64 hview);
        /// <summary>
        /// FileName has no CharSet, so it goes as ANSI. The stream forms take a native stream
        /// handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOPrintPreviewParamsSaveToFile")]
        public static extern void TIOPrintPreviewParamsSaveToFile(UInt64 hbase, String FileName);
        [DllImport("iecore.dll", EntryPoint = "TIOPrintPreviewParamsLoadFromFile")]
        public static extern void TIOPrintPreviewParamsLoadFromFile(UInt64 hbase, String FileName);
        [DllImport("iecore.dll", EntryPoint = "TIOPrintPreviewParamsSaveToStream")]
        public static extern void TIOPrintPreviewParamsSaveToStream(UInt64 hbase, UInt64 Stream);
        [DllImport("iecore.dll", EntryPoint = "TIOPrintPreviewParamsLoadFromStream")]
        public static extern void TIOPrintPreviewParamsLoadFromStream(UInt64 hbase, UInt64 Stream);
        /// <summary>
        /// param and value have no CharSet and go as ANSI. The getter takes the parameter name and
        /// fills a byte array the caller allocates.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsSet")]
        public static extern void TIPDialogParamsSet(UInt64 hview, String param, String value);
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsGet")]
        public static extern void TIPDialogParamsGet(UInt64 hview, String param, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// The file forms take an ANSI name and the stream forms a native stream handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsSaveToFile")]
        public static extern void TIPDialogParamsSaveToFile(UInt64 hview, String FileName);
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsSaveToStream")]
        public static extern void TIPDialogParamsSaveToStream(UInt64 hview, UInt64 Stream);
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsLoadFromFile")]
        public static extern void TIPDialogParamsLoadFromFile(UInt64 hview, String FileName);
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsLoadFromStream")]
        public static extern void TIPDialogParamsLoadFromStream(UInt64 hview, UInt64 Stream);
        /// <summary>
        /// Takes eight positional Int32 arguments after the handle, starting with the window size
        /// WindowX by WindowY and ending with MedianOp.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcMedianFilter")]
        public static extern void TImageEnViewProcMedianFilter(UInt64 hview, Int32 WindowX, Int32 WindowY, Int32 Brightness, Int32 Contrast, Int32 Multiplier, Int32 Threshold, Int32 MedianOp);
        /// <summary>
        /// Seven Int32 values are followed by a Thresholding BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcWallisFilter")]
        public static extern void TImageEnViewProcWallisFilter(UInt64 hview, Int32 WinWidth, Int32 WinHeight, Int32 Mean, Int32 StDev, Int32 InGain, Int32 Edge, Int32 Limit, bool Thresholding);
        /// <summary>
        /// Resamples into Target_hview at TargetWidth by TargetHeight, not in place.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcResampleTo")]
        public static extern void TImageEnViewProcResampleTo(UInt64 hview, UInt64 Target_hview, Int32 TargetWidth, Int32 TargetHeight, Int32 FilterType);
        /// <summary>
        /// Compares hview with SecondImage_hview and writes into DiffBitmap_hview. A Double is
        /// returned.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCompareWith")]
        public static extern Double TImageEnViewProcCompareWith(UInt64 hview, UInt64 SecondImage_hview, UInt64 DiffBitmap_hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertToBW_FloydSteinberg")]
        public static extern void TImageEnViewProcConvertToBW_FloydSteinberg(UInt64 hview);
        /// <summary>
        /// RoundWidth and RoundHeight pass as two Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRoundImage")]
        public static extern void TImageEnViewProcRoundImage(UInt64 hview, Int32 RoundWidth, Int32 RoundHeight);
        /// <summary>
        /// Returns a four-byte BOOL and can be checked before TImageEnViewProcRedo.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCanRedo")]
        public static extern bool TImageEnViewProcCanRedo(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcClearHiddenText")]
        public static extern void TImageEnViewProcClearHiddenText(UInt64 hview);
        /// <summary>
        /// Takes the corners x1, y1 and x2, y2.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcUndoRect")]
        public static extern void TImageEnViewProcUndoRect(UInt64 hview, Int32 x1, Int32 y1, Int32 x2, Int32 y2);
        /// <summary>
        /// hue and saturation are Int32 values and luminosity is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcColorize")]
        public static extern void TImageEnViewProcColorize(UInt64 hview, Int32 hue, Int32 saturation, Double luminosity);
        /// <summary>
        /// text has no CharSet and goes as ANSI. The Int32 result is returned unchanged.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcWriteHiddenText")]
        public static extern Int32 TImageEnViewProcWriteHiddenText(UInt64 hview, String text);
        /// <summary>
        /// The read fills a byte array the caller allocates, and no length is passed, so the array
        /// must be sized beforehand, for instance from the Int32 that
        /// TImageEnViewProcGetHiddenLength returns.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcReadHiddenText")]
        public static extern void TImageEnViewProcReadHiddenText(UInt64 hview, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGetHiddenDataSpace")]
        public static extern Int32 TImageEnViewProcGetHiddenDataSpace(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGetHiddenLength")]
        public static extern Int32 TImageEnViewProcGetHiddenLength(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSetChangeBackground")]
        public static extern void TImageEnViewIOSetChangeBackground(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetChangeBackground")]
        public static extern bool TImageEnViewIOGetChangeBackground(UInt64 hview);
        /// <summary>
        /// Returns an Int32 and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOGetThreadsCount")]
        public static extern Int32 TImageEnViewIOGetThreadsCount(UInt64 hview);
        /// <summary>
        /// FileName goes as UTF-16, with two Int32 format codes.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOSaveToText", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOSaveToText(UInt64 hview, String FileName, Int32 ImageFormat, Int32 TextFormat);
        /// <summary>
        /// The DCX enumerate and delete calls take a UTF-16 name and no view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioEnumDCXIm", CharSet = CharSet.Unicode)]
        public static extern Int32 imageenioEnumDCXIm(String nf);
        [DllImport("iecore.dll", EntryPoint = "imageenioDeleteDCXIm", CharSet = CharSet.Unicode)]
        public static extern void imageenioDeleteDCXIm(String nf, Int32 idx);
        /// <summary>
        /// Takes the view handle and a UTF-16 file name.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOInsertToFileDCX", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewIOInsertToFileDCX(UInt64 hview, String nf);
        /// <summary>
        /// Returns an Int32 for the named file, with no view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioIEGetFileFramesCount", CharSet = CharSet.Unicode)]
        public static extern Int32 imageenioIEGetFileFramesCount(String FileName);
        /// <summary>
        /// ex has no CharSet and goes as ANSI, and no view handle is passed.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "imageenioIEExtToFileFormat")]
        public static extern Int32 imageenioIEExtToFileFormat(String ex);
        /// <summary>
        /// Takes seven arguments after the handle: x, y, Width, the pen and background colours by
        /// value, and Tolerance.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcPaintPenMarker")]
        public static extern void TImageEnViewProcPaintPenMarker(UInt64 hview, Int32 x, Int32 y, Int32 Width, IERGB Color, IERGB BackgroundColor, Int32 Tolerance);
        /// <summary>
        /// SaveSelection takes no slot index. TImageEnViewGetSavedSelectionsCount reports how many
        /// are held, and restore and discard each return a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSaveSelection")]
        public static extern void TImageEnViewSaveSelection(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewRestoreSelection")]
        public static extern bool TImageEnViewRestoreSelection(UInt64 hview);
        /// <summary>
        /// Pair each LockUpdate with a TImageEnViewUnLockUpdate. Both take only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLockUpdate")]
        public static extern void TImageEnViewLockUpdate(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewUnLockUpdate")]
        public static extern void TImageEnViewUnLockUpdate(UInt64 hview);
        /// <summary>
        /// Passes a second view handle, nav_hview, and an Int32 options value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetNavigator")]
        public static extern void TImageEnViewSetNavigator(UInt64 hview, UInt64 nav_hview, Int32 options);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSavedSelectionsCount")]
        public static extern Int32 TImageEnViewGetSavedSelectionsCount(UInt64 hview);
        /// <summary>
        /// Takes the rectangle edges, two rounding sizes and an Int32 Op.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectRoundRect")]
        public static extern void TImageEnViewSelectRoundRect(UInt64 hview, Int32 Left, Int32 Top, Int32 Right, Int32 Bottom, Int32 RoundWidth, Int32 RoundHeight, Int32 Op);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewDiscardSavedSelection")]
        public static extern bool TImageEnViewDiscardSavedSelection(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionOptionsMarkOuter")]
        public static extern void TImageEnViewSetSelectionOptionsMarkOuter(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionOptionsMarkOuter")]
        public static extern bool TImageEnViewGetSelectionOptionsMarkOuter(UInt64 hview);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewAbortTransition")]
        public static extern void TImageEnViewAbortTransition(UInt64 hview);
        /// <summary>
        /// Takes the corners x1, y1 and x2, y2.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewDisplayImageRect")]
        public static extern void TImageEnViewDisplayImageRect(UInt64 hview, Int32 x1, Int32 y1, Int32 x2, Int32 y2);
        /// <summary>
        /// The magnify source is an Int32 per layer.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetMagnifySource")]
        public static extern void TImageEnViewLayerSetMagnifySource(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetMagnifySource")]
        public static extern Int32 TImageEnViewLayerGetMagnifySource(UInt64 hview, Int32 idx);
        /// <summary>
        /// The resample filter is an Int32 per layer, and the flag pair below turns its use on or
        /// off.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetResampleFilter")]
        public static extern void TImageEnViewLayerSetResampleFilter(UInt64 hview, Int32 idx, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetResampleFilter")]
        public static extern Int32 TImageEnViewLayerGetResampleFilter(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetUseResampleFilter")]
        public static extern void TImageEnViewLayerSetUseResampleFilter(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetUseResampleFilter")]
        public static extern bool TImageEnViewLayerGetUseResampleFilter(UInt64 hview, Int32 idx);
        /// <summary>
        /// newDispo has no CharSet and goes as ANSI.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcDisposeChannels")]
        public static extern void TImageEnViewProcDisposeChannels(UInt64 hview, String newDispo);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsUpdateEXIFThumbnail")]
        public static extern void TIOParamsUpdateEXIFThumbnail(UInt64 hview);
        /// <summary>
        /// AlphaCompositing is a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersMergeAll")]
        public static extern void TImageEnViewLayersMergeAll(UInt64 hview, bool AlphaCompositing);
        [DllImport("iecore.dll", EntryPoint = "TIPDialogParamsSetDefaultParams")]
        public static extern void TIPDialogParamsSetDefaultParams(UInt64 hview);
        /// <summary>
        /// Returns an Int32 and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCreatePolygonsFromSelection")]
        public static extern Int32 TImageEnVectCreatePolygonsFromSelection(UInt64 hview);
        /// <summary>
        /// Draws the layers of hview into desthview.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewlayersDrawTo")]
        public static extern void TImageEnViewlayersDrawTo(UInt64 hview, UInt64 desthview);
        /// <summary>
        /// BeginColor, EndColor and CastColor pass as three IERGB values by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCastColorRange")]
        public static extern void TImageEnViewProcCastColorRange(UInt64 hview, IERGB BeginColor, IERGB EndColor, IERGB CastColor);
        /// <summary>
        /// A per-object flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBitmapBorder")]
        public static extern void TImageEnVectSetObjBitmapBorder(UInt64 hview, Int32 hobj, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBitmapBorder")]
        public static extern bool TImageEnVectGetObjBitmapBorder(UInt64 hview, Int32 hobj);
        /// <summary>
        /// mode is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcDeinterlace")]
        public static extern void TImageEnViewProcDeinterlace(UInt64 hview, Int32 mode);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcEdgeDetect_Sobel")]
        public static extern void TImageEnViewProcEdgeDetect_Sobel(UInt64 hview);
        /// <summary>
        /// BorderRate is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAutoCrop2")]
        public static extern void TImageEnViewProcAutoCrop2(UInt64 hview, Double BorderRate);
        /// <summary>
        /// Two per-view flag pairs exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetAllowOutOfBitmapPolylines")]
        public static extern void TImageEnVectSetAllowOutOfBitmapPolylines(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetAllowOutOfBitmapPolylines")]
        public static extern bool TImageEnVectGetAllowOutOfBitmapPolylines(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetAllowOutOfBitmapMoving")]
        public static extern void TImageEnVectSetAllowOutOfBitmapMoving(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetAllowOutOfBitmapMoving")]
        public static extern bool TImageEnVectGetAllowOutOfBitmapMoving(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersFixSizes")]
        public static extern void TImageEnViewLayersFixSizes(UInt64 hview, Int32 l);
        /// <summary>
        /// The object undo mode is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjUndoMode")]
        public static extern void TImageEnVectSetObjUndoMode(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjUndoMode")]
        public static extern Int32 TImageEnVectGetObjUndoMode(UInt64 hview);
        /// <summary>
        /// Angle is a Double, antialias a BOOL and AntialiasMode an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcRotateAndCrop")]
        public static extern void TImageEnViewProcRotateAndCrop(UInt64 hview, Double Angle, bool antialias, Int32 AntialiasMode);
        /// <summary>
        /// A per-object flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjAspectRatio")]
        public static extern void TImageEnVectSetObjAspectRatio(UInt64 hview, Int32 hobj, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjAspectRatio")]
        public static extern bool TImageEnVectGetObjAspectRatio(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The user select and user deselect callbacks both receive the sender and the Int32 object
        /// handle.
        /// </summary>
        public delegate void OnUserSelectObjectCallBack(UInt64 Sender, Int32 _Obj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnUserSelectObject")]
        public static extern void TImageEnViewSetOnUserSelectObject(UInt64 hview, OnUserSelectObjectCallBack callback);
        public delegate void OnUserDeSelectObjectCallBack(UInt64 Sender, Int32 _Obj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnUserDeSelectObject")]
        public static extern void TImageEnViewSetOnUserDeSelectObject(UInt64 hview, OnUserDeSelectObjectCallBack callback);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionOptionsSelectTranspLayers")]
        public static extern void TImageEnViewSetSelectionOptionsSelectTranspLayers(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSelectionOptionsSelectTranspLayers")]
        public static extern bool TImageEnViewGetSelectionOptionsSelectTranspLayers(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBoxInnerSelectable")]
        public static extern void TImageEnVectSetObjBoxInnerSelectable(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjBoxInnerSelectable")]
        public static extern bool TImageEnVectGetObjBoxInnerSelectable(UInt64 hview);
        /// <summary>
        /// A per-object flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjTextEditable")]
        public static extern void TImageEnVectSetObjTextEditable(UInt64 hview, Int32 hobj, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjTextEditable")]
        public static extern bool TImageEnVectGetObjTextEditable(UInt64 hview, Int32 hobj);
        /// <summary>
        /// A per-layer flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerSetDrawOuter")]
        public static extern void TImageEnViewLayerSetDrawOuter(UInt64 hview, Int32 idx, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayerGetDrawOuter")]
        public static extern bool TImageEnViewLayerGetDrawOuter(UInt64 hview, Int32 idx);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcSetAutoConvertFormat")]
        public static extern void TImageEnViewProcSetAutoConvertFormat(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcGetAutoConvertFormat")]
        public static extern bool TImageEnViewProcGetAutoConvertFormat(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjEditOnNewText")]
        public static extern void TImageEnVectSetObjEditOnNewText(UInt64 hview, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjEditOnNewText")]
        public static extern bool TImageEnVectGetObjEditOnNewText(UInt64 hview);
        /// <summary>
        /// Buffer must point to BufferSize readable bytes for the whole call. A managed byte array
        /// has to be pinned first, for example with GCHandle.Alloc and GCHandleType.Pinned, or
        /// copied into memory from Marshal.AllocHGlobal. Format is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIOLoadFromBuffer")]
        public static extern void TImageEnViewIOLoadFromBuffer(UInt64 hview, IntPtr Buffer, Int32 BufferSize, Int32 Format);
        /// <summary>
        /// Takes a native stream handle and an Int32 format, and returns a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjBitmapFromStream")]
        public static extern bool TImageEnVectSetObjBitmapFromStream(UInt64 hview, Int32 hobj, UInt64 Stream, Int32 format);
        /// <summary>
        /// The brush style is an Int32 per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjMemoCharsBrushStyle")]
        public static extern void TImageEnVectSetObjMemoCharsBrushStyle(UInt64 hview, Int32 hobj, Int32 brushstyle);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjMemoCharsBrushStyle")]
        public static extern Int32 TImageEnVectGetObjMemoCharsBrushStyle(UInt64 hview, Int32 hobj);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetFocus")]
        public static extern void TImageEnViewSetFocus(UInt64 hview);
        /// <summary>
        /// Both handles come back as IntPtr, and the declarations do not say who owns them.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetHandle")]
        public static extern IntPtr TImageEnViewIEBitmapGetHandle(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapAlphaGetHandle")]
        public static extern IntPtr TImageEnViewIEBitmapAlphaGetHandle(UInt64 hview);
        /// <summary>
        /// Gamma is a Double and Saturation an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcAutoImageEnhance3")]
        public static extern void TImageEnViewProcAutoImageEnhance3(UInt64 hview, Double Gamma, Int32 Saturation);
        /// <summary>
        /// Returns an Int32 and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersCreateFromClipboard")]
        public static extern Int32 TImageEnViewLayersCreateFromClipboard(UInt64 hview);
        /// <summary>
        /// RGBAtoAlpha picks the direction of the copy, passed as a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapSynchronizeRGBA")]
        public static extern void TIEBitmapSynchronizeRGBA(UInt64 hview, bool RGBAtoAlpha);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersSetAutoUndo")]
        public static extern void TImageEnViewLayersSetAutoUndo(UInt64 hview, bool v);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersGetAutoUndo")]
        public static extern bool TImageEnViewLayersGetAutoUndo(UInt64 hview);
        /// <summary>
        /// Tags are looked up by Group and Element to get an index, then read or deleted by that
        /// index.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsDICOMTagsClear")]
        public static extern void TIOParamsValsDICOMTagsClear(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsDICOMTagsAssign")]
        public static extern void TIOParamsValsDICOMTagsAssign(UInt64 hview, UInt64 Source_hview);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsDICOMTagsIndexOf")]
        public static extern Int32 TIOParamsValsDICOMTagsIndexOf(UInt64 hview, Int32 Group, Int32 Element);
        /// <summary>
        /// Returns the tag text as an IntPtr that the caller converts.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsDICOMTagsGetTagString", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIOParamsValsDICOMTagsGetTagString(UInt64 hview, Int32 index);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsDICOMTagsDeleteTag")]
        public static extern void TIOParamsValsDICOMTagsDeleteTag(UInt64 hview, Int32 index);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsDICOMTagsGetCount")]
        public static extern Int32 TIOParamsValsDICOMTagsGetCount(UInt64 hview);
        /// <summary>
        /// ext_hview is another view's handle. TImageEnViewSetExternalBitmap2 takes a bitmap handle
        /// named hiebitmap instead.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetExternalBitmap")]
        public static extern void TImageEnViewSetExternalBitmap(UInt64 hview, UInt64 ext_hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetExternalBitmap2")]
        public static extern void TImageEnViewSetExternalBitmap2(UInt64 hview, UInt64 hiebitmap);
        /// <summary>
        /// Returns a four-byte BOOL for the object named by hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjIsVisible")]
        public static extern bool TImageEnVectObjIsVisible(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The label border is an Int32 per object.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjLabelBorder")]
        public static extern void TImageEnVectSetObjLabelBorder(UInt64 hview, Int32 hobj, Int32 value);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjLabelBorder")]
        public static extern Int32 TImageEnVectGetObjLabelBorder(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The grip shape is an Int32 for the whole view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjGripShape")]
        public static extern void TImageEnVectSetObjGripShape(UInt64 hview, Int32 value);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjGripShape")]
        public static extern Int32 TImageEnVectGetObjGripShape(UInt64 hview);
        /// <summary>
        /// A per-view flag pair exchanged as four-byte BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetEnableInteractionHints")]
        public static extern void TImageEnViewSetEnableInteractionHints(UInt64 hview, bool value);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetEnableInteractionHints")]
        public static extern bool TImageEnViewGetEnableInteractionHints(UInt64 hview);
        /// <summary>
        /// passkey has no CharSet and goes as ANSI, and algorithm is an Int32 code.
        /// TImageEnViewProcDecrypt takes the same two arguments.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcEncrypt")]
        public static extern void TImageEnViewProcEncrypt(UInt64 hview, String passkey, Int32 algorithm);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcDecrypt")]
        public static extern void TImageEnViewProcDecrypt(UInt64 hview, String passkey, Int32 algorithm);
        /// <summary>
        /// param selects which rotation value of layer idx is read or written as a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersSetRotate")]
        public static extern void TImageEnViewLayersSetRotate(UInt64 hview, Int32 idx, Int32 param, Double value);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersGetRotate")]
        public static extern Double TImageEnViewLayersGetRotate(UInt64 hview, Int32 idx, Int32 param);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersFixRotations")]
        public static extern void TImageEnViewLayersFixRotations(UInt64 hview, Int32 l);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersFixBorders")]
        public static extern void TImageEnViewLayersFixBorders(UInt64 hview, Int32 l);
        /// <summary>
        /// WinSize, Mode and Offset pass as three Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcConvertToBWLocalThreshold")]
        public static extern void TImageEnViewProcConvertToBWLocalThreshold(UInt64 hview, Int32 WinSize, Int32 Mode, Int32 Offset);
        /// <summary>
        /// These GetSet entry points take a doset flag and a value and return the same type, so one
        /// call serves both reading and writing. No view handle is passed.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "SetGet_iegUseCMYKProfile")]
        public static extern bool SetGet_iegUseCMYKProfile(bool doset, bool value);
        [DllImport("iecore.dll", EntryPoint = "SetGet_iegMaxImageEMFSize")]
        public static extern Int32 SetGet_iegMaxImageEMFSize(bool doset, Int32 value);
        /// <summary>
        /// Uses the same doset shape, but for one view.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSet_LayersRotationFilter")]
        public static extern Int32 TImageEnViewGetSet_LayersRotationFilter(UInt64 hview, bool doset, Int32 value);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewMoveContentTo")]
        public static extern void TImageEnViewMoveContentTo(UInt64 hview, UInt64 Destination_hview);
        [DllImport("iecore.dll", EntryPoint = "GetSet_iegUseGDIPlus")]
        public static extern bool GetSet_iegUseGDIPlus(bool doset, bool value);
        /// <summary>
        /// Uses the same doset shape with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetSetPolylineEndingMode")]
        public static extern Int32 TImageEnVectGetSetPolylineEndingMode(UInt64 hview, bool doset, Int32 val);
        /// <summary>
        /// Returns an Int32 and fills a byte array the caller allocates, for the entry chosen by
        /// list and idx.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetLists")]
        public static extern Int32 TIEDirectShow_GetLists(UInt64 hview, Int32 list, Int32 idx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// The video and audio inputs each take an idx and an instanceIndex.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetVideoInput")]
        public static extern void TIEDirectShow_SetVideoInput(UInt64 hview, Int32 idx, Int32 instanceIndex);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetAudioInput")]
        public static extern void TIEDirectShow_SetAudioInput(UInt64 hview, Int32 idx, Int32 instanceIndex);
        /// <summary>
        /// The video and audio codecs are each chosen by an Int32 idx.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetVideoCodec")]
        public static extern void TIEDirectShow_SetVideoCodec(UInt64 hview, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetAudioCodec")]
        public static extern void TIEDirectShow_SetAudioCodec(UInt64 hview, Int32 idx);
        /// <summary>
        /// select picks the string. value has no CharSet and goes as ANSI, and the getter fills a
        /// byte array.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetString")]
        public static extern void TIEDirectShow_SetString(UInt64 hview, Int32 select, String value);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetString")]
        public static extern void TIEDirectShow_GetString(UInt64 hview, Int32 select, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// fileName has no CharSet and goes as ANSI.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SaveGraph")]
        public static extern void TIEDirectShow_SaveGraph(UInt64 hview, String fileName);
        /// <summary>
        /// cmd is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_Command")]
        public static extern void TIEDirectShow_Command(UInt64 hview, Int32 cmd);
        /// <summary>
        /// The typed GetSet calls share the select, doset and val shape and differ only in the
        /// value type: BOOL, Double, Int64 and Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetSetBoolean")]
        public static extern bool TIEDirectShow_GetSetBoolean(UInt64 hview, Int32 select, bool doset, bool val);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetSetDouble")]
        public static extern Double TIEDirectShow_GetSetDouble(UInt64 hview, Int32 select, bool doset, Double val);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetSetInt64")]
        public static extern Int64 TIEDirectShow_GetSetInt64(UInt64 hview, Int32 select, bool doset, Int64 val);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetSetInt")]
        public static extern Int32 TIEDirectShow_GetSetInt(UInt64 hview, Int32 select, bool doset, Int32 val);
        /// <summary>
        /// Writes a sample into Dest_hview.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetSample")]
        public static extern void TIEDirectShow_GetSample(UInt64 hview, UInt64 Dest_hview);
        /// <summary>
        /// width and height are Int32, and format has no CharSet, so it goes as ANSI.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetCurrentVideoFormat")]
        public static extern void TIEDirectShow_SetCurrentVideoFormat(UInt64 hview, Int32 width, Int32 height, String format);
        /// <summary>
        /// Video formats are read by select and idx, as an Int32 or into a byte array.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetVideoFormatsInt")]
        public static extern Int32 TIEDirectShow_GetVideoFormatsInt(UInt64 hview, Int32 select, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetVideoFormatsStr")]
        public static extern void TIEDirectShow_GetVideoFormatsStr(UInt64 hview, Int32 select, Int32 idx, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        /// <summary>
        /// The TV standard is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetTVStandard")]
        public static extern void TIEDirectShow_SetTVStandard(UInt64 hview, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetSupportedTVStandards")]
        public static extern Int32 TIEDirectShow_GetSupportedTVStandards(UInt64 hview, Int32 index);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_SetVCRHorizontalLocking")]
        public static extern void TIEDirectShow_SetVCRHorizontalLocking(UInt64 hview, bool val);
        /// <summary>
        /// frames is an Int32, and the result is a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_Step")]
        public static extern bool TIEDirectShow_Step(UInt64 hview, Int32 frames);
        /// <summary>
        /// x and y pass as two Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_DVDSelectAt")]
        public static extern void TIEDirectShow_DVDSelectAt(UInt64 hview, Int32 x, Int32 y);
        /// <summary>
        /// Title and Chapter pass as two Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_DVDPlayAt")]
        public static extern void TIEDirectShow_DVDPlayAt(UInt64 hview, Int32 Title, Int32 Chapter);
        /// <summary>
        /// Title comes first, then the time as hours, minutes, seconds and frames, each an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_DVDPlayAt2")]
        public static extern void TIEDirectShow_DVDPlayAt2(UInt64 hview, Int32 Title, Int32 Hours, Int32 Minutes, Int32 Seconds, Int32 Frames);
        /// <summary>
        /// PlayForward is a BOOL and Speed a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_DVDPlayAdvanced")]
        public static extern void TIEDirectShow_DVDPlayAdvanced(UInt64 hview, bool PlayForward, Double Speed);
        /// <summary>
        /// proppages and proptype pick the pages, and checkOnly is a BOOL in the last position.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_ShowPropertyPages")]
        public static extern bool TIEDirectShow_ShowPropertyPages(UInt64 hview, Int32 proppages, Int32 proptype, bool checkOnly);
        /// <summary>
        /// source is an Int64 time value passed with two format arguments, and the result is an
        /// Int64.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_ConvertTimeFormat")]
        public static extern Int64 TIEDirectShow_ConvertTimeFormat(UInt64 hview, Int64 source, Int32 sourceFormat, Int64 targetFormat);
        /// <summary>
        /// select picks the value returned as an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetVideoRenderNativeSize")]
        public static extern Int32 TIEDirectShow_GetVideoRenderNativeSize(UInt64 hview, Int32 select);
        /// <summary>
        /// prop and subprop have no CharSet and go as ANSI. The value comes back in a byte array.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_DVDGetProperty")]
        public static extern void TIEDirectShow_DVDGetProperty(UInt64 hview, String prop, String subprop, [In, Out, MarshalAs(UnmanagedType.LPArray)] Byte[] outstr);
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_DVDShowMenu")]
        public static extern void TIEDirectShow_DVDShowMenu(UInt64 hview, Int32 Menu);
        /// <summary>
        /// Returns an Int32 and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEDirectShow_GetEventCode")]
        public static extern Int32 TIEDirectShow_GetEventCode(UInt64 hview);
        /// <summary>
        /// _SampleTime is an Int64, passed with the sender handle.
        /// </summary>
        public delegate void OnDShowNewFrameCallBack(UInt64 Sender, Int64 _SampleTime);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnDShowNewFrame")]
        public static extern void TImageEnViewSetOnDShowNewFrame(UInt64 hview, OnDShowNewFrameCallBack callback);
        /// <summary>
        /// The event code and its two parameters arrive as int values.
        /// </summary>
        public delegate void OnDShowEventCallBack(UInt64 Sender, int _EventCode, int _Param1, int _Param2);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnDShowEvent")]
        public static extern void TImageEnViewSetOnDShowEvent(UInt64 hview, OnDShowEventCallBack callback);
        /// <summary>
        /// dest comes before source and len is an int. Both pointers must stay valid for the whole
        /// call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "IECopyMemory")]
        public static extern void IECopyMemory(IntPtr dest, IntPtr source, int len);
        /// <summary>
        /// destPtr must point at memory large enough for each row written destRowlen bytes apart.
        /// For a bitmap of 50 rows and a destRowlen of 300, that is at least 15000 bytes.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewCopyBitmapToBuffer")]
        public static extern void TImageEnViewCopyBitmapToBuffer(UInt64 hview, IntPtr destPtr, Int32 destRowlen);
        /// <summary>
        /// This call works without a view handle, and the bitmap variant below works per view. Both
        /// use the doset scheme with Int64 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "SetGetIEDefMinFileSize")]
        public static extern Int64 SetGetIEDefMinFileSize(bool doset, Int64 newvalue);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapGetSetMinFileSize")]
        public static extern Int64 TImageEnViewIEBitmapGetSetMinFileSize(UInt64 hview, bool doset, Int64 val);
        /// <summary>
        /// width, height and pixelformat pass as three Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewIEBitmapAllocate")]
        public static extern void TImageEnViewIEBitmapAllocate(UInt64 hview, Int32 width, Int32 height, Int32 pixelformat);
        [DllImport("iecore.dll", EntryPoint = "IEGetVNumber")]
        public static extern Int32 IEGetVNumber();
        /// <summary>
        /// newParentHandle is a window handle passed as IntPtr.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewResetParent")]
        public static extern void TImageEnViewResetParent(UInt64 hview, IntPtr newParentHandle);
        /// <summary>
        /// Uses the doset scheme with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersRotateStep")]
        public static extern Int32 TImageEnViewLayersRotateStep(UInt64 hview, bool doset, Int32 value);
        /// <summary>
        /// Sets both scroll coordinates in one call.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetViewXYSmooth")]
        public static extern void TImageEnViewSetViewXYSmooth(UInt64 hview, Int32 x, Int32 y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSmoothScrollValue")]
        public static extern Int32 TImageEnViewSmoothScrollValue(UInt64 hview, bool doset, Int32 v);
        /// <summary>
        /// There are three selection-by-colour variants: a range from StartColor to FinalColor, a
        /// single Color, or a palette ColorIndex. Each is followed by an Int32 Op.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectColors1")]
        public static extern void TImageEnViewSelectColors1(UInt64 hview, IERGB StartColor, IERGB FinalColor, Int32 Op);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectColors2")]
        public static extern void TImageEnViewSelectColors2(UInt64 hview, IERGB Color, Int32 Op);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectColors3")]
        public static extern void TImageEnViewSelectColors3(UInt64 hview, Int32 ColorIndex, Int32 Op);
        /// <summary>
        /// Uses the doset scheme with a BOOL value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersRotationAntialias")]
        public static extern bool TImageEnViewLayersRotationAntialias(UInt64 hview, bool doset, bool val);
        /// <summary>
        /// Mode is an Int32 and GrayScale a BOOL, and a Double is returned.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewProcCompareHistogramWith")]
        public static extern Double TImageEnViewProcCompareHistogramWith(UInt64 hview, UInt64 SecondImage, Int32 Mode, bool GrayScale);
        /// <summary>
        /// Uses the doset scheme per object with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjFontQuality")]
        public static extern Int32 TImageEnVectObjFontQuality(UInt64 hview, Int32 hobj, bool doset, Int32 val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjEnableFastDrawing")]
        public static extern bool TImageEnVectObjEnableFastDrawing(UInt64 hview, bool doset, bool val);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersSelectConstrains")]
        public static extern bool TImageEnViewLayersSelectConstrains(UInt64 hview, bool doset, bool val);
        /// <summary>
        /// BeginPostFrames and TImageEnViewEndPostFrames both take a target handle, so the pair has
        /// to be called with matching views.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewBeginPostFrames")]
        public static extern void TImageEnViewBeginPostFrames(UInt64 hview, UInt64 target, Int32 delay, Int32 interval);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewEndPostFrames")]
        public static extern void TImageEnViewEndPostFrames(UInt64 hview, UInt64 target);
        /// <summary>
        /// Properties are named by string. The property name and value both go as UTF-16, and the
        /// getter returns an IntPtr that the caller converts.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetProperty", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsSetProperty(UInt64 hview, String instr_prop, String instr_value);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetProperty", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIOParamsValsGetProperty(UInt64 hview, String instr_prop);
        /// <summary>
        /// Each LayersAdd variant returns an Int32: a blank layer of a given size, a layer from
        /// another view's bitmap, or a layer from a file placed at PosX, PosY.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersAdd2")]
        public static extern Int32 TImageEnViewLayersAdd2(UInt64 hview, Int32 Width, Int32 Height, Int32 PixelFormat);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersAdd3")]
        public static extern Int32 TImageEnViewLayersAdd3(UInt64 hview, UInt64 Bitmap_hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersAdd4", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnViewLayersAdd4(UInt64 hview, String FileName, Int32 PosX, Int32 PosY);
        /// <summary>
        /// DestLayer is an Int32 layer index.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersCopyToAlpha")]
        public static extern void TImageEnViewLayersCopyToAlpha(UInt64 hview, Int32 DestLayer);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersCreateFromAlpha")]
        public static extern Int32 TImageEnViewLayersCreateFromAlpha(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSelectionGridSize")]
        public static extern Int32 TImageEnViewSelectionGridSize(UInt64 hview, bool doset, Int32 value);
        /// <summary>
        /// minAlpha, maxAlpha and percentage pass as three Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcReflection")]
        public static extern void TImageEnProcReflection(UInt64 hview, Int32 minAlpha, Int32 maxAlpha, Int32 percentage);
        /// <summary>
        /// The corners x0, y0 to x3, y3 give the destination quadrilateral for Source_hview,
        /// followed by alphaMin and alphaMax.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcPerspectiveDraw")]
        public static extern void TImageEnProcPerspectiveDraw(UInt64 hview, UInt64 Source_hview, Int32 x0, Int32 y0, Int32 x1, Int32 y1, Int32 x2, Int32 y2, Int32 x3, Int32 y3, Int32 alphaMin, Int32 alphaMax);
        /// <summary>
        /// Returns an IEQuadCoords struct by value. The parameter list is positional and mixes
        /// Int32 and Double values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcProjectDraw1")]
        public static extern IEQuadCoords TImageEnProcProjectDraw1(UInt64 hview, UInt64 Source_hview, Int32 centerDestX, Int32 centerDestY, Int32 destWidth, Int32 destHeight, double depth, Int32 translateX, Int32 translateY, double rotateX, double rotateY, Int32 specularAlphaMin, Int32 specularAlphaMax);
        /// <summary>
        /// Same as the first form, except that a Double scale replaces destWidth and destHeight.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcProjectDraw2")]
        public static extern IEQuadCoords TImageEnProcProjectDraw2(UInt64 hview, UInt64 Source_hview, Int32 centerDestX, Int32 centerDestY, Double scale, Double depth, Int32 translateX, Int32 translateY, Double rotateX, Double rotateY, Int32 specularAlphaMin, Int32 specularAlphaMax);
        /// <summary>
        /// temperature is an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcAdjustTemperature")]
        public static extern void TImageEnProcAdjustTemperature(UInt64 hview, Int32 temperature);
        /// <summary>
        /// Source settings are loaded and saved either from a UTF-16 file name or through a native
        /// stream handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSourceSettingsLoad1", CharSet = CharSet.Unicode)]
        public static extern void TIETWainParamsSourceSettingsLoad1(UInt64 hview, String fileName);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSourceSettingsLoad2")]
        public static extern void TIETWainParamsSourceSettingsLoad2(UInt64 hview, UInt64 stream);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSourceSettingsSave1", CharSet = CharSet.Unicode)]
        public static extern void TIETWainParamsSourceSettingsSave1(UInt64 hview, String fileName);
        [DllImport("iecore.dll", EntryPoint = "TIETWainParamsSourceSettingsSave2")]
        public static extern void TIETWainParamsSourceSettingsSave2(UInt64 hview, UInt64 stream);
        /// <summary>
        /// Returns a four-byte BOOL and takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcIsClipboardAvailable")]
        public static extern bool TImageEnProcIsClipboardAvailable(UInt64 hview);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjIsClipboardAvailable")]
        public static extern bool TImageEnVectObjIsClipboardAvailable(UInt64 hview);
        /// <summary>
        /// The first form takes one file name and a page index, and the second takes an input name
        /// and an output name. Both return a four-byte BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnIOInjectTIFFEXIF1", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnIOInjectTIFFEXIF1(UInt64 hview, String FileName, Int32 pageIndex);
        [DllImport("iecore.dll", EntryPoint = "TImageEnIOInjectTIFFEXIF2", CharSet = CharSet.Unicode)]
        public static extern bool TImageEnIOInjectTIFFEXIF2(UInt64 hview, String InputFileName, String OutputFileName, Int32 pageIndex);
        /// <summary>
        /// Returns a UInt64 handle. The second form adds a background colour range.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcSeparateObjects1")]
        public static extern UInt64 TImageEnProcSeparateObjects1(UInt64 hview, Int32 Quality, bool MergeCommonAreas);
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcSeparateObjects2")]
        public static extern UInt64 TImageEnProcSeparateObjects2(UInt64 hview, Int32 Quality, bool MergeCommonAreas, IERGB BackgroundColorBegin, IERGB BackgroundColorEnd);
        /// <summary>
        /// Merges Bitmap_hview into hview at a destination rectangle, followed by transparency,
        /// resample filter and operation codes.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapMergeWithAlpha")]
        public static extern void TIEBitmapMergeWithAlpha(UInt64 hview, UInt64 Bitmap_hview, Int32 DstX, Int32 DstY, Int32 DstWidth, Int32 DstHeight, Int32 Transparency, Int32 ResampleFilter, Int32 Operation);
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcCutTransparentBorder")]
        public static extern void TImageEnProcCutTransparentBorder(UInt64 hview);
        /// <summary>
        /// Returns an IntPtr for the given Row, and TIEBitmapFreeRow takes the same Row value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapGetRow")]
        public static extern IntPtr TIEBitmapGetRow(UInt64 hview, Int32 Row);
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapFreeRow")]
        public static extern void TIEBitmapFreeRow(UInt64 hview, Int32 Row);
        /// <summary>
        /// Dest_hdc is a device context handle passed as IntPtr, followed by the destination and
        /// source rectangles as four Int32 values each.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapRenderToCanvasWithAlpha")]
        public static extern void TIEBitmapRenderToCanvasWithAlpha(UInt64 hview, IntPtr Dest_hdc, Int32 xDst, Int32 yDst, Int32 dxDst, Int32 dyDst, Int32 xSrc, Int32 ySrc, Int32 dxSrc, Int32 dySrc, Int32 Transparency, Int32 Filter, Int32 RenderOperation);
        /// <summary>
        /// Uses the doset scheme with a BOOL value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapFull")]
        public static extern bool TIEBitmapFull(UInt64 hview, bool doset, bool value);
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapSyncFull")]
        public static extern void TIEBitmapSyncFull(UInt64 hview);
        /// <summary>
        /// Copies from Source_hview into hview, with the source second.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapCopyAndConvertFormat")]
        public static extern void TIEBitmapCopyAndConvertFormat(UInt64 hview, UInt64 Source_hview);
        /// <summary>
        /// Three Int32 limits are followed by four BOOL flags.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcIntensity")]
        public static extern void TImageEnProcIntensity(UInt64 hview, Int32 LoLimit, Int32 HiLimit, Int32 Change, bool UseAverageRGB, bool DoRed, bool DoGreen, bool DoBlue);
        /// <summary>
        /// Change and Midpoint are Int32, followed by three channel BOOLs.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcContrast3")]
        public static extern void TImageEnProcContrast3(UInt64 hview, Int32 Change, Int32 Midpoint, bool DoRed, bool DoGreen, bool DoBlue);
        /// <summary>
        /// Four IERGB values pass by value in the order DownLimit, UpLimit, DownVal, UpVal.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcThreshold")]
        public static extern void TImageEnProcThreshold(UInt64 hview, IERGB DownLimit, IERGB UpLimit, IERGB DownVal, IERGB UpVal);
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcThreshold2")]
        public static extern void TImageEnProcThreshold2(UInt64 hview, Int32 LoThreshold, Int32 HiThreshold, bool Red, bool Green, bool Blue);
        /// <summary>
        /// Takes a start point, a new colour by value and an Int32 tolerance.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcCastColor")]
        public static extern void TImageEnProcCastColor(UInt64 hview, Int32 x, Int32 y, IERGB newColor, Int32 tolerance);
        /// <summary>
        /// Takes a start point, an Int32 alpha and an Int32 tolerance.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcCastAlpha")]
        public static extern void TImageEnProcCastAlpha(UInt64 hview, Int32 x, Int32 y, Int32 newAlpha, Int32 tolerance);
        /// <summary>
        /// The twelve Doubles are grouped by channel: A, B, C and D for red, then the same four for
        /// green, then for blue.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcRadialStretch")]
        public static extern void TImageEnProcRadialStretch(UInt64 hview, double ARed, double BRed, double CRed, double DRed, double AGreen, double BGreen, double CGreen, double DGreen, double ABlue, double BBlue, double CBlue, double DBlue);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectCopyObjectToBack")]
        public static extern void TImageEnVectCopyObjectToBack(UInt64 hview, Int32 hobj, bool Antialias);
        /// <summary>
        /// Returns a UInt64 handle to native data.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetEXIF_MakerNote")]
        public static extern UInt64 TIOParamsValsGetEXIF_MakerNote(UInt64 hview);
        /// <summary>
        /// The wide string setter passes instr as UTF-16, and the getter returns an IntPtr.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSetValWString", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsSetValWString(UInt64 hview, Int32 idx, String instr);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetValWString", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIOParamsValsGetValWString(UInt64 hview, Int32 idx);
        /// <summary>
        /// A block from IEGetMem is released with IEFreeMem, so it goes back to the allocator that
        /// produced it.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "IEGetMem")]
        public static extern IntPtr IEGetMem(Int32 size);
        [DllImport("iecore.dll", EntryPoint = "IEFreeMem")]
        public static extern void IEFreeMem(IntPtr ptr);
        /// <summary>
        /// The parameter table is saved or loaded through a UTF-16 file name or a native stream
        /// handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSaveToFile", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsSaveToFile(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsSaveToStream")]
        public static extern void TIOParamsValsSaveToStream(UInt64 hview, UInt64 Stream);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsLoadFromFile", CharSet = CharSet.Unicode)]
        public static extern void TIOParamsValsLoadFromFile(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsLoadFromStream")]
        public static extern void TIOParamsValsLoadFromStream(UInt64 hview, UInt64 Stream);
        /// <summary>
        /// alpha is an Int32 and color an IERGB by value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetSelectionMarkOuterStyle")]
        public static extern void TImageEnViewSetSelectionMarkOuterStyle(UInt64 hview, Int32 alpha, IERGB color);
        /// <summary>
        /// angle is a Double, and radius and sigma are Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcMotionBlur")]
        public static extern void TImageEnProcMotionBlur(UInt64 hview, Double angle, Int32 radius, Int32 sigma);
        /// <summary>
        /// mean and stdDev pass as two Doubles.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcRandom")]
        public static extern void TImageEnProcRandom(UInt64 hview, Double mean, Double stdDev);
        /// <summary>
        /// State is saved and loaded either through a UTF-16 file name or through a native stream
        /// handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSaveState1", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewSaveState1(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSaveState2")]
        public static extern void TImageEnViewSaveState2(UInt64 hview, UInt64 Stream);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLoadState1", CharSet = CharSet.Unicode)]
        public static extern void TImageEnViewLoadState1(UInt64 hview, String filename);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLoadState2")]
        public static extern void TImageEnViewLoadState2(UInt64 hview, UInt64 Stream);
        /// <summary>
        /// Uses the doset scheme with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapOrigin_GetSet")]
        public static extern Int32 TIEBitmapOrigin_GetSet(UInt64 hview, bool doSet, Int32 newValue);
        /// <summary>
        /// Turns an hobj back into an Int32 index, the reverse of TImageEnVectGetObjFromIndex.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetIndexFromObj")]
        public static extern Int32 TImageEnVectGetIndexFromObj(UInt64 hview, Int32 hobj);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjBitmapHandleTransparencyOnSel_GetSet")]
        public static extern bool TImageEnVectObjBitmapHandleTransparencyOnSel_GetSet(UInt64 hview, bool doSet, bool newValue);
        /// <summary>
        /// Takes eleven arguments after the handle: begin and end values for hue, saturation and
        /// value, then a flag and colour for matched pixels, then a flag and colour for the rest.
        /// Returns an Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcMatchHSVRange")]
        public static extern Int32 TImageEnProcMatchHSVRange(UInt64 hview, Int32 HueBegin, Int32 HueEnd, Int32 SatBegin, Int32 SatEnd, Int32 ValBegin, Int32 ValEnd, bool ColorizeMatched, IERGB MatchColor, bool ColorizeNonMatched, IERGB NonMatchColor);
        /// <summary>
        /// Pen style, mode and width are Int32, and PenColor is an IERGB.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLayersBoxStyle")]
        public static extern void TImageEnViewSetLayersBoxStyle(UInt64 hview, Int32 PenStyle, Int32 PenMode, Int32 PenWidth, IERGB PenColor);
        /// <summary>
        /// Two grip colours are followed by brush style, size and shape as Int32.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetLayersGripStyle")]
        public static extern void TImageEnViewSetLayersGripStyle(UInt64 hview, IERGB GripColor1, IERGB GripColor2, Int32 GripBrushStyle, Int32 GripSize, Int32 Shape);
        /// <summary>
        /// algorithm selects the hash, and the result is an IntPtr to native text.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapGetHash", CharSet = CharSet.Unicode)]
        public static extern IntPtr TIEBitmapGetHash(UInt64 hview, Int32 algorithm);
        /// <summary>
        /// Kernel must hold KernelWidth times KernelHeight Doubles, because only a pointer to its
        /// first element is passed. A 3 by 3 kernel needs nine. Factor is a Double.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcConvolve")]
        public static extern void TImageEnProcConvolve(UInt64 hview, [In, Out, MarshalAs(UnmanagedType.LPArray)] double[] Kernel, Int32 KernelWidth, Int32 KernelHeight, double Factor);
        /// <summary>
        /// Uses the doset scheme with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersResizeAspectRatio")]
        public static extern Int32 TImageEnViewLayersResizeAspectRatio(UInt64 hview, bool doset, Int32 value);
        /// <summary>
        /// Takes the corners tx1, ty1 and tx2, ty2 and a GrayScale BOOL.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcFTClearZone")]
        public static extern void TImageEnProcFTClearZone(UInt64 hview, Int32 tx1, Int32 ty1, Int32 tx2, Int32 ty2, bool GrayScale);
        /// <summary>
        /// Reads parameters from BufferSize bytes at Buffer, so it needs the same pinning as
        /// TImageEnViewIOLoadFromBuffer.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnIOParamsFromBuffer")]
        public static extern void TImageEnIOParamsFromBuffer(UInt64 hview, IntPtr Buffer, Int32 BufferSize, Int32 Format);
        /// <summary>
        /// Layer, Reason and Inserting arrive with the sender, and the handler returns nothing.
        /// </summary>
        public delegate void OnLayerNotifyCallBack(UInt64 Sender, Int32 Layer, Int32 Reason, bool Inserting);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnLayerNotify")]
        public static extern void TImageEnViewSetOnLayerNotify(UInt64 hview, OnLayerNotifyCallBack callback);
        /// <summary>
        /// SourceRect arrives as a Rectangle copied by value. DefaultPaint is an out bool that the
        /// handler must assign before returning.
        /// </summary>
        public delegate void OnDrawLayerCallBack(UInt64 Sender, double xRateSrc, double yRateSrc, double xRateDst, double yRateDst, Rectangle SourceRect, int Layer, out bool DefaultPaint);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetOnDrawLayer")]
        public static extern void TImageEnViewSetOnDrawLayer(UInt64 hview, OnDrawLayerCallBack callback);
        /// <summary>
        /// Radius is an Int32, and Amount and Threshold are Doubles.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcUnsharpMask")]
        public static extern void TImageEnProcUnsharpMask(UInt64 hview, Int32 Radius, Double Amount, Double Threshold);
        /// <summary>
        /// The key colour comes from the pixel at KeyPixelX, KeyPixelY. The second form takes the
        /// colour directly as an IERGB.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcRemoveChromaKey1")]
        public static extern void TImageEnProcRemoveChromaKey1(UInt64 hview, Int32 KeyPixelX, Int32 KeyPixelY, Double Tolerance, Int32 Saturation, Int32 FeatherEdges, Int32 HueReduction, bool RemoveNoise);
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcRemoveChromaKey2")]
        public static extern void TImageEnProcRemoveChromaKey2(UInt64 hview, IERGB KeyColorRGB, Double Tolerance, Int32 Saturation, Int32 FeatherEdges, Int32 HueReduction, bool RemoveNoise);
        /// <summary>
        /// Writes the colour into a ref IERGB. The second form also writes a Double tolerance by
        /// ref.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcGuessChromaKeyColor1")]
        public static extern void TImageEnProcGuessChromaKeyColor1(UInt64 hview, ref IERGB Color);
        [DllImport("iecore.dll", EntryPoint = "TImageEnProcGuessChromaKeyColor2")]
        public static extern void TImageEnProcGuessChromaKeyColor2(UInt64 hview, ref Double Tolerance, ref IERGB Color);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewResetState")]
        public static extern void TImageEnViewResetState(UInt64 hview);
        /// <summary>
        /// Uses the doset scheme with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectMaxMovingDistance")]
        public static extern Int32 TImageEnVectMaxMovingDistance(UInt64 hview, bool doset, Int32 newValue);
        /// <summary>
        /// Uses the doset scheme per object with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageenVectObjBlendOperation")]
        public static extern Int32 TImageenVectObjBlendOperation(UInt64 hview, Int32 hobj, bool doset, Int32 newValue);
        /// <summary>
        /// ModulePath, ResourceType and ResourceName go as UTF-16, and Format is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnIOLoadFromResource", CharSet = CharSet.Unicode)]
        public static extern void TImageEnIOLoadFromResource(UInt64 hview, String ModulePath, String ResourceType, String ResourceName, Int32 Format);
        /// <summary>
        /// v is an Int32 code.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewSetBiDiMode")]
        public static extern void TImageEnViewSetBiDiMode(UInt64 hview, Int32 v);
        /// <summary>
        /// SrcBuffer must hold SrcHeight rows spaced SrcRowLen bytes apart: 100 rows with a
        /// SrcRowLen of 400 need 40000 bytes. SrcPixelFormat and SrcOrigin are Int32 codes.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapCopyFromMemory")]
        public static extern void TIEBitmapCopyFromMemory(UInt64 hview, IntPtr SrcBuffer, Int32 SrcWidth, Int32 SrcHeight, Int32 SrcPixelFormat, Int32 SrcOrigin, Int32 SrcRowLen);
        [DllImport("iecore.dll", EntryPoint = "TIEBitmapStretchValues")]
        public static extern void TIEBitmapStretchValues(UInt64 hview);
        /// <summary>
        /// Destination is an Int32 and FileName goes as UTF-16, and an Int32 is returned.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnIOSeek", CharSet = CharSet.Unicode)]
        public static extern Int32 TImageEnIOSeek(UInt64 hview, Int32 Destination, String FileName);
        /// <summary>
        /// Uses the doset scheme with an Int64 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewGetSetInternalCursor")]
        public static extern Int64 TImageEnViewGetSetInternalCursor(UInt64 hview, bool doset, Int64 value);
        /// <summary>
        /// Uses the doset scheme per object with an Int32 value.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjLayer")]
        public static extern Int32 TImageEnVectObjLayer(UInt64 hview, Int32 hobj, bool doset, Int32 newValue);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectObjAnchorToLayers")]
        public static extern bool TImageEnVectObjAnchorToLayers(UInt64 hview, bool doset, bool newValue);
        /// <summary>
        /// Takes the object named by hobj.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectStretchTextRect")]
        public static extern void TImageEnVectStretchTextRect(UInt64 hview, Int32 hobj);
        /// <summary>
        /// The horizontal and vertical alignments each use the doset scheme with Int32 values.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewImageHorizAlignment")]
        public static extern Int32 TImageEnViewImageHorizAlignment(UInt64 hview, bool doset, Int32 value);
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewImageVertAlignment")]
        public static extern Int32 TImageEnViewImageVertAlignment(UInt64 hview, bool doset, Int32 value);
        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsJPEGMarkerListClear")]
        public static extern void TIOParamsValsJPEGMarkerListClear(UInt64 hview);
        /// <summary>
        /// markerType is a single Byte, so values above 255 cannot be passed.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsJPEGMarkerListDeleteMarkerInstances")]
        public static extern void TIOParamsValsJPEGMarkerListDeleteMarkerInstances(UInt64 hview, Byte markerType);
        /// <summary>
        /// Takes three points, p1, p2 and p3, each as an x, y pair of Int32 values. The getters
        /// read them back one axis and one index at a time.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectSetObjAnglePoints")]
        public static extern void TImageEnVectSetObjAnglePoints(UInt64 hview, Int32 hobj, Int32 p1x, Int32 p1y, Int32 p2x, Int32 p2y, Int32 p3x, Int32 p3y);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjAnglePointsX")]
        public static extern Int32 TImageEnVectGetObjAnglePointsX(UInt64 hview, Int32 hobj, Int32 idx);
        [DllImport("iecore.dll", EntryPoint = "TImageEnVectGetObjAnglePointsY")]
        public static extern Int32 TImageEnVectGetObjAnglePointsY(UInt64 hview, Int32 hobj, Int32 idx);
        /// <summary>
        /// Opacity is a Double exchanged through the doset scheme for layer idx.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TImageEnViewLayersGetSetOpacity")]
        public static extern Double TImageEnViewLayersGetSetOpacity(UInt64 hview, Int32 idx, bool doset, Double val);
        /// <summary>
        /// Returns a UInt64 handle to native data.
        /// </summary>
        [DllImport("iecore.dll", EntryPoint = "TIOParamsValsGetDict")]
        public static extern UInt64 TIOParamsValsGetDict(UInt64 hview);
        #endregion
    }
}

/*
 * Wraps a native multi-image thumbnail view in a Windows Forms control. The constructor creates
 * the native view on the control's window handle and keeps the returned handle in hmulti. Most
 * properties and methods pass that handle straight to a static TImageEnMultiContainer function, so
 * their values live on the native side rather than in this object. Events take a second path:
 * subscribing stores the delegate in eventTable and registers one of the private callback
 * delegates with the native view, and that callback later builds the event arguments and invokes
 * the stored handlers. CleanUp, reached from Dispose, destroys the native view and zeroes hmulti.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

namespace RenviTra.IEvolution
{
	/// <summary>
	/// The native view sits on this control's window and draws its content. The managed side mostly
	/// forwards size, colour, key and setting changes to that view and turns its callbacks into
	/// .NET events.
	/// </summary>
	public class IEMulti : System.Windows.Forms.Control
	{
		/// <summary>
		/// Order matters here. Reading Handle makes the window exist so the native view can be
		/// created on it, and the image list and soft shadow wrappers need the resulting hmulti, so
		/// they are built only afterwards. The callback delegates are created here, but none is
		/// registered with the native view until its event gets a first subscriber.
		/// </summary>
		public IEMulti()
		{
            // Compares the version number reported by the native library with the constant 5000.
            // On a difference it only shows a message box, and construction continues either way.
            if (TImageEnViewContainer.IEGetVNumber() != 5000)
                MessageBox.Show("iecore.dll (" + TImageEnViewContainer.IEGetVNumber().ToString() + ") and IEvolution2.dll (" + 5000.ToString() + ") versions mismatch!");

            // Reading Handle creates the window handle if it does not exist yet. That also runs
            // the CreateHandle override below, while hmulti is still 0.
            hmulti = TImageEnMultiContainer.TImageEnMultiContainerCreate(Handle);
			// The image list and the soft shadow wrapper each receive the handle value as it is
			// now. They are created once and never replaced.
			imagelist = new IEImageList(hmulti);
			softshadow = new SoftShadowProp(hmulti);
			// No animation is attached to the native view until the Animation property is set.
			animation = null;

			// create callbacks
			onProgressCallBack = new TImageEnMultiContainer.OnProgressCallBack(this.OnProgressFunction);
			// Each callback delegate is kept in a field for the life of the control, so a delegate
			// handed to native code stays reachable while the native view may still call it. The
			// event accessors pass these same instances, never new ones.
			onImageSelectCallBack = new TImageEnMultiContainer.OnImageSelectCallBack(this.OnImageSelectFunction);
			onClickCallBack = new TImageEnMultiContainer.OnClickCallBack(this.OnClickFunction);
			onDblClickCallBack = new TImageEnMultiContainer.OnDblClickCallBack(this.OnDblClickFunction);
			onImageIDRequestCallBack = new TImageEnMultiContainer.OnImageIDRequestCallBack(this.OnImageIDRequestFunction);
			onImageAtPosQueryCallBack = new TImageEnMultiContainer.OnImageAtPosQueryCallBack(this.OnImageAtPosQueryFunction);
			onViewChangeCallBack = new TImageEnMultiContainer.OnViewChangeCallBack(this.OnViewChangeFunction);
			onAcquireBitmapCallBack = new TImageEnMultiContainer.OnAcquireBitmapCallBack(this.OnAcquireBitmapFunction);
			onMouseDownCallBack = new TImageEnMultiContainer.OnMouseCallBack(this.OnMouseDownFunction);
			onMouseUpCallBack = new TImageEnMultiContainer.OnMouseCallBack(this.OnMouseUpFunction);
			onImageDrawCallBack = new TImageEnMultiContainer.OnImageDrawCallBack(this.OnImageDrawFunction);
			onAfterAcquireBitmapCallBack = new TImageEnMultiContainer.OnAfterAcquireBitmapCallBack(this.OnAfterAcquireBitmapFunction);
			onFinishWorkCallBack = new TImageEnMultiContainer.OnFinishWorkCallBack(this.OnFinishWorkFunction);
			
			// This goes through the GridWidth property, so -1 is written to the native view rather
			// than to a field of this class.
			GridWidth = -1;	// infinite
			// AllPaintingInWmPaint together with UserPaint stops Windows Forms from erasing the
			// background in a separate step before painting.
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);
			// Selectable lets the control take focus, which it needs before it receives the
			// navigation keys accepted by IsInputKey.
			SetStyle(ControlStyles.Selectable, true);
			// The RightToLeft override below replaces any assigned value with No, so this line and
			// every later assignment store No.
			RightToLeft = RightToLeft.No;
		}


		/// <summary>
		/// A second call finds hmulti at 0 and does nothing, so a repeated Dispose never destroys
		/// the native view twice.
		/// </summary>
		private void CleanUp()
		{
			if (hmulti != 0)
			{
				TImageEnMultiContainer.TImageEnMultiContainerDestroy(hmulti);
				hmulti = 0;
			}
		}

        /// <summary>
        /// Runs the base disposal first, then destroys the native view only when disposing is true.
        /// A call with disposing false leaves the native view as it is.
        /// </summary>
        protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);
			if (disposing)
				CleanUp();
		}

		// Control overrides
		protected override void CreateHandle()
		{
			// When Windows Forms rebuilds the window for an existing control, the current native
			// view is moved onto the new window instead of being created again. On the first
			// creation hmulti is still 0, and RecreatingHandle is false, so nothing extra happens.
			base.CreateHandle();
			if (RecreatingHandle && hmulti != 0)
				TImageEnMultiContainer.TImageEnMViewResetParent(hmulti, this.Handle);
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			// Keeps the native view covering the whole control from its top-left corner. It uses
			// Size, not ClientSize, so any border of the managed control is covered too.
			TImageEnMultiContainer.TImageEnMultiSetBounds(hmulti, 0, 0, Size.Width, Size.Height);
		}

		protected override bool IsInputKey(Keys keyData)
		{
			// Masking with KeyCode drops the modifier bits, so Shift+Down or Ctrl+Home count the
			// same as Down and Home.
			Keys key = keyData & Keys.KeyCode;
			// Returning true for the eight navigation keys makes Windows Forms deliver them to the
			// control as ordinary input instead of using them for focus movement. Every other key
			// returns false outright, and the base implementation is not consulted.
			if (key != Keys.Left && key != Keys.Right && key != Keys.Up && key != Keys.Down &&
				key != Keys.PageUp && key != Keys.PageDown && key != Keys.Home && key != Keys.End)
				return false;
			else
				return true;
		}

		/// <summary>
		/// Only the getter is overridden. With Browsable(false) the property disappears from the
		/// designer's property grid, while the setter inherited from Control keeps working.
		/// </summary>
		[Browsable(false)]
		public override Image BackgroundImage
		{
			get
			{
				return base.BackgroundImage;
			}
		}

		/// <summary>
		/// Same pattern as BackgroundImage: Text, Font and ForeColor are hidden from the designer
		/// but still readable and writable through the base accessors.
		/// </summary>
		[Browsable(false)]
		public override string Text
		{
			get
			{
				return base.Text;
			}
		}

		[Browsable(false)]
		public override Font Font
		{
			get
			{
				return base.Font;
			}
		}

		[Browsable(false)]
		public override Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
		}

		public override RightToLeft RightToLeft
		{
			get
			{
				return base.RightToLeft;
			}
			set
			{
				// The incoming value is overwritten before it reaches the base property. Every
				// assignment therefore stores No, for example setting Yes still leaves RightToLeft
				// reading No.
				value = RightToLeft.No;
				base.RightToLeft = value;
			}
		}

		// hides some events of Control

		[Browsable(false)]
		public new event System.EventHandler MouseEnter
		{
			// Both accessors are empty, so handlers added to MouseEnter are dropped and never
			// called. MouseHover, MouseLeave, Enter, Leave and DoubleClick below replace the base
			// events in the same way.
			add
			{
			}
			remove
			{
			}
		}

		[Browsable(false)]
		public new event System.EventHandler MouseHover
		{
			add
			{
			}
			remove
			{
			}
		}

		[Browsable(false)]
		public new event System.EventHandler MouseLeave
		{
			add
			{
			}
			remove
			{
			}
		}

		[Browsable(false)]
		public new event System.EventHandler Enter
		{
			add
			{
			}
			remove
			{
			}
		}

		[Browsable(false)]
		public new event System.EventHandler Leave
		{
			add
			{
			}
			remove
			{
			}
		}


		/// <summary>
		/// DoubleClick subscriptions are discarded. DblClick further down is the event raised from
		/// the native double-click callback.
		/// </summary>
		[Browsable(false)]
		public new event System.EventHandler DoubleClick
		{
			add
			{
			}
			remove
			{
			}
		}


		[Browsable(false)]
		public IEImageList ImageList
		{
			get
			{
				// Returns the one wrapper built in the constructor around the same native handle.
				// It shares the native view's image storage rather than holding its own.
				return imagelist;
			}
		}

		public override Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				// The colour is stored in the base property and also converted to IERGB for the
				// native view. Reading returns the base value and does not query the native side.
				base.BackColor = value;
				TImageEnMultiContainer.TImageEnMultiSetBackground(hmulti, new IERGB(value));
			}
		}

		[Category("Display"), Browsable(true), DefaultValue(IEScrollBars.Both), Description("Specifies whether the component includes horizontal and vertical scroll bars")]
		public IEScrollBars ScrollBars
		{
			get
			{
				// The enum travels as its integer value in both directions. The numbering of
				// IEScrollBars members must therefore match the numbers the native view uses.
				return (IEScrollBars)TImageEnMultiContainer.TImageEnMultiGetScrollBars(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetScrollBars(hmulti, (int)value);
			}
		}
		
		[Category("Display"), Description("When this property is True the scroll bars specified in ScrollBars property will be always visible, even if this is not necessary."), RefreshProperties(RefreshProperties.All), Browsable(true), DefaultValue(false)]
		public bool ScrollBarsAlwaysVisible
		{
			get
			{
				// Each read asks the native view and nothing is cached, so the value reflects any
				// change made there directly.
				return TImageEnMultiContainer.TImageEnMultiGetScrollBarsAlwaysVisible(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetScrollBarsAlwaysVisible(hmulti, value);
			}
		}
		
		[Browsable(true), Description("Specifies the border style"), Category("Display"), DefaultValue(IEBorderStyle.Ctl3D)]
		public IEBorderStyle BorderStyle
		{
			get
			{
				return (IEBorderStyle)TImageEnMultiContainer.TImageEnMultiGetBorderStyle(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetBorderStyle(hmulti, (int)value);
			}
		}
		
		[Category("Display"), Description("The number of images per row"), Browsable(true), DefaultValue(-1)]
		public int GridWidth
		{
			get
			{
				// A value of -1 is what the constructor writes. CalcGridWidth asks the native view
				// for a computed width instead of returning this stored setting.
				return TImageEnMultiContainer.TImageEnMultiGetGridWidth(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetGridWidth(hmulti, value);
			}
		}

		/// <summary>
		/// Member order defines the integer sent through ImageMode: Full is 0, Thumbnail 1 and
		/// FastThumb 2. Inserting or reordering members changes which native mode is selected.
		/// </summary>
		public enum ImageModeType
		{
			Full,	// keep full image in memory
			Thumbnail,	// keep thumbnail in memory and damage original image (saves some memory)
			FastThumb	// use only thumbnail as image - fast but you can't zoom-in/out the image
		}

		[Category("Thumbnails"), Description("Specify how the image is stored in memory"), Browsable(true), DefaultValue(ImageModeType.Full)]
		public ImageModeType ImageMode
		{
			get
			{
				return (ImageModeType)TImageEnMultiContainer.TImageEnMultiGetStoreType(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetStoreType(hmulti, (int)value);
			}
		}
		
		[Category("Thumbnails"), Description("The width of the thumbnail"), Browsable(true), DefaultValue(100)]
		public int ThumbWidth
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetThumbWidth(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetThumbWidth(hmulti, value);
			}
		}
		
		[Category("Thumbnails"), Description("The height of the thumbnail"), Browsable(true), DefaultValue(100)]
		public int ThumbHeight
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetThumbHeight(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetThumbHeight(hmulti, value);
			}
		}


		/// <summary>
		/// Through the DisplayMode casts, Grid travels as 0 and Single as 1.
		/// </summary>
		public enum DisplayModeType
		{
			Grid,	// multi rows, multi cols
			Single	// 1 col, multi rows
		}
		
		[Category("Thumbnails"), Description("Specifies how the images are showed"), Browsable(true), DefaultValue(DisplayModeType.Grid)]
		public DisplayModeType DisplayMode
		{
			get
			{
				return (DisplayModeType)TImageEnMultiContainer.TImageEnMultiGetDisplayMode(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetDisplayMode(hmulti, (int)value);
			}
		}
		
		/// <summary>
		/// Style sends Flat as 0, ACD as 1 and FlatAndWide as 2. The designer default is ACD.
		/// </summary>
		public enum StyleType
		{
			Flat,
			ACD,
			FlatAndWide,
		}

		[Category("Thumbnails"), Browsable(true), Description("Style specifies the thumbnails style. It can be flat or 3D."), DefaultValue(StyleType.ACD)]
		public StyleType Style
		{
			get
			{
				return (StyleType)TImageEnMultiContainer.TImageEnMultiGetStyle(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetStyle(hmulti, (int)value);
			}
		}
		
		[Browsable(false)]
		public int ViewX
		{
			get
			{
				// The view offset is read from and written to the native view on every access,
				// with no copy kept here.
				return TImageEnMultiContainer.TImageEnMultiGetViewX(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetViewX(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public int ViewY
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetViewY(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetViewY(hmulti, value);
			}
		}
		
		public void CenterSelected()
		{
			TImageEnMultiContainer.TImageEnMultiCenterSelected(hmulti);
		}
		
		public void CenterVisibleFrame()
		{
			TImageEnMultiContainer.TImageEnMultiCenterFrame(hmulti);
		}
		
		public void InsertImage(int Index)
		{
			// Index is passed through unchanged, and no range check is made on the managed side.
			TImageEnMultiContainer.TImageEnMultiInsertImageEx(hmulti, Index);
		}
		
		public void UpdateImage(int Index)
		{
			TImageEnMultiContainer.TImageEnMultiUpdateImage(hmulti, Index);
		}
		
		public void DeleteSelectedImages()
		{
			TImageEnMultiContainer.TImageEnMultiDeleteSelectedImages(hmulti);
		}
		
		public int GetImageVisibility(int Index)
		{
			// The native integer result is returned as it is, without mapping it to an enum.
			return TImageEnMultiContainer.TImageEnMultiGetImageVisibility(hmulti, Index);
		}
		
		public int ImageAtPos(int x, int y)
		{
			// The coordinates and the returned index go through unchanged. Row and column in
			// ImageAtGridPos are handled the same way.
			return TImageEnMultiContainer.TImageEnMultiImageAtPos(hmulti, x, y);
		}
		
		public int ImageAtGridPos(int row, int col)
		{
			return TImageEnMultiContainer.TImageEnMultiImageAtGridPos(hmulti, row, col);
		}

		public int InsertingPoint(int x, int y)
		{
			return TImageEnMultiContainer.TImageEnMultiInsertingPoint(hmulti, x, y);
		}

		[Category("Thumbnails"), Description("If True the images are resampled to fit thumbnail size, otherwise the image is resampled only if it is greater than thumbnail size."), Browsable(true), DefaultValue(true)]
		public bool EnableResamplingOnMinor
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetEnableResamplingOnMinor(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetEnableResamplingOnMinor(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public int SelectedImage
		{
			get
			{
				// The native view holds the selection. Reading right after a user click gives
				// whatever index it reports at that moment.
				return TImageEnMultiContainer.TImageEnMultiGetSelectedImage(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetSelectedImage(hmulti, value);
			}
		}
		
		public void Deselect()
		{
			TImageEnMultiContainer.TImageEnMultiDeselect(hmulti);
		}

		/// <summary>
		/// The integers follow declaration order, from Left as 0 to PagUp as 7. SelectSeek passes
		/// that integer to the native view.
		/// </summary>
		public enum SelectSeekType
		{
			Left,
			Right,
			Up,
			Down,
			First,
			Last,
			PagDown,
			PagUp
		}

		public void SelectSeek(SelectSeekType position)
		{
			TImageEnMultiContainer.TImageEnMultiSelectSeek(hmulti, (int)position);
		}
		
		[Browsable(false)]
		public bool MultiSelecting
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetMultiSelecting(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetMultiSelecting(hmulti, value);
			}
		}
		
		public int MultiSelectedImages(int index)
		{
			// The position is forwarded without a bounds check. MultiSelectedImagesCount reads the
			// size of the same native list.
			return TImageEnMultiContainer.TImageEnMultiGetMultiSelectedImages(hmulti, index);
		}
		
		[Browsable(false)]
		public int MultiSelectedImagesCount
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetMultiSelectedImagesCount(hmulti);
			}
		}
		
		public void UnSelectImage(int index)
		{
			TImageEnMultiContainer.TImageEnMultiUnSelectImage(hmulti, index);
		}
		
		public void SelectAll()
		{
			TImageEnMultiContainer.TImageEnMultiSelectAll(hmulti);
		}
		
		[Browsable(false)]
		public bool Playing
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetPlaying(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetPlaying(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public bool PlayLoop
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetPlayLoop(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetPlayLoop(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public int VisibleFrame
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetVisibleFrame(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetVisibleFrame(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public bool TransitionRunning
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetTransitionRunning(hmulti);
			}
		}
		
		[Category("Thumbnails"), Description("HorizBorder is the horizontal distance of two images."), Browsable(true), DefaultValue(4)]
		public int HorizBorder
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetHorizBorder(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetHorizBorder(hmulti, value);
			}
		}
		
		[Category("Thumbnails"), Description("VertBorder is the vertical distance of two images."), Browsable(true), DefaultValue(4)]
		public int VertBorder
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetVertBorder(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetVertBorder(hmulti, value);
			}
		}

		[Category("Thumbnails"), Description("BottomGap is the distance from image and its border."), Browsable(true), DefaultValue(0)]
		public int BottomGap
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetBottomGap(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetBottomGap(hmulti, value);
			}
		}

		[Category("Thumbnails"), Description("UpperGap is the distance from image and its border."), Browsable(true), DefaultValue(0)]
		public int UpperGap
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetUpperGap(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetUpperGap(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public bool VisibleSelection
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetVisibleSelection(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetVisibleSelection(hmulti, value);
			}
		}

		[Category("Mouse Interactions"), Description("Enable mouse hand scroll"), RefreshProperties(RefreshProperties.All), Browsable(true), DefaultValue(false)]
		public bool EnableMouseScroll
		{
			get
			{
				// Mouse interaction is a bit mask on the native side, and this property tests bit
				// 1. For a mask of 3 both EnableMouseScroll and EnableMouseSelect read true; for a
				// mask of 2 this reads false.
				return (TImageEnMultiContainer.TImageEnMultiGetMouseInteract(hmulti) & 1) != 0;
			}
			set
			{
				// Only bit 1 and the flag are sent, so setting this does not disturb the select
				// bit.
				TImageEnMultiContainer.TImageEnMultiSetMouseInteract(hmulti, 1, value);
			}
		}
		
		[Category("Mouse Interactions"), Description("Enable mouse image select"), RefreshProperties(RefreshProperties.All), Browsable(true), DefaultValue(true)]
		public bool EnableMouseSelect
		{
			get
			{
				// Bit 2 of the same mask is used, so scroll and select can be switched
				// independently. A mask of 2 reads as select on and scroll off.
				return (TImageEnMultiContainer.TImageEnMultiGetMouseInteract(hmulti) & 2) != 0;
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetMouseInteract(hmulti, 2, value);
			}
		}
		
		[Category("Keyboard Interactions"), Description("If true handle left-right-up-down arrows, Home, PgUp, PgDn, End keys to move current selected image."), RefreshProperties(RefreshProperties.All), Browsable(true), DefaultValue(true)]
		public bool EnableKeyScroll
		{
			get
			{
				// Key interaction has its own mask, and this property tests bit 1. Whether the
				// keys reach the control at all is decided separately by IsInputKey.
				return (TImageEnMultiContainer.TImageEnMultiGetKeyInteract(hmulti) & 1) != 0;
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetKeyInteract(hmulti, 1, value);
			}
		}
		
		[Browsable(false)]
		public int SelectionWidth
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetSelectionWidth(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetSelectionWidth(hmulti, value);
			}
		}
		
		public void SetSelectionColor(Color color)
		{
			// The selection colour can only be written; no getter reads it back.
			TImageEnMultiContainer.TImageEnMultiSetSelectionColor(hmulti, new IERGB(color));
		}
		
		[Browsable(false)]
		public bool DrawImageBackground
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetDrawImageBackground(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetDrawImageBackground(hmulti, value);
			}
		}

		/// <summary>
		/// The integers follow declaration order: None is 0, CrossDissolve 1, FadeOut 2 and so on.
		/// TransitionEffect casts in both directions, so members must not be reordered or inserted
		/// in the middle.
		/// </summary>
		public enum Transition
		{
			None,
			CrossDissolve,
			FadeOut,
			FadeIn,
			FadeOutIn,
			LeftRight1,
			LeftRight2,
			RightLeft1,
			RightLeft2,
			UpDown1,
			UpDown2,
			DownUp1,
			DownUp2,
			FromUpLeft,
			FromUpRight,
			FromBottomLeft,
			FromBottomRight,
			MoveLeftRight1,
			MoveLeftRight2,
			MoveRightLeft1,
			MoveRightLeft2,
			MoveUpDown1,
			MoveUpDown2,
			MoveDownUp1,
			MoveDownUp2,
			RandomPoints,
			RandomBoxes,
			Center1,
			Center2,
			CenterZoom1,
			CenterZoom2,
			ExpandFromLeft,
			ExpandFromRight,
			ExpandFromTop,
			ExpandFromBottom,
			ExpandFromTopLeft,
			ExpandFromTopRight,
			ExpandFromBottomLeft,
			ExpandFromBottomRight,
			ExpandInFromLeft,
			ExpandInFromRight,
			ExpandInFromTop,
			ExpandInFromBottom, 
			ExpandInToVerticalCenter,
			ExpandInToHorizon,
			ExpandInFromSides,
			ExpandInFromTopAndBottom,
			ExpandOutFromHorizon,
			ExpandOutFromVerticalCenter,
			WipeFromTopLeft,
			WipeFromTopRight,
			WipeFromBottomLeft,
			WipeFromBottomRight,
			WipeFromHorizon,
			WipeInFromSides,
			WipeOutFromVerticalCenter,
			BuildUpFromLeft,
			BuildUpFromRight,
			BuildUpFromTop,
			BuildUpFromBottom,
			UnrollFromLeft,
			UnrollFromRight,
			UnrollFromTop,
			UnrollFromBottom,
			SlideInFromLeft,
			SlideInFromRight,
			SlideInFromTop,
			SlideInFromBottom,
			SlideInFromTopAndBottom,
			ShrinkToTopLeft,
			ShrinkToTopRight,
			ShrinkToBottomLeft,
			ShrinkToBottomRight,
			ShrinkToCenter,
			QuartersWipeInToCenter,
			QuartersExpandToCenter,
			QuartersSlideInToCenter,
			CurvedWipeFromLeft,
			CurvedWipeFromRight,
			CurvedWipeFromTop,
			CurvedWipeFromBottom,
			BarsInFromLeft,
			BarsInFromRight,
			BarsFromTop,
			BarsFromBottom,
			BarsLeftThenRight,
			BarsRightThenLeft,
			BarsTopThenBottom,
			BarsBottomThenTop,
			BarsFrombothSides,
			BarsFromTopAndBottom,
			ShreddedFromLeft,
			ShreddedFromRight,
			ShreddedFromTop,
			ShreddedFromBottom,
			ShreddedFromTopAndLeft,
			ShreddedFromTopAndRight,
			ShreddedFromBottomAndLeft,
			ShreddedFromBottomAndRight,
			ShreddedFromHorizonAndLeft,
			ShreddedFromHorizonAndRight,
			ShreddedFromTopAndVerticalCenter,
			ShreddedFromBottomAndVerticalCenter,
			ShreddedToCenter,
			ShreddedFromCenter,
			ShreddedInToHorizon,
			ShreddedInToVerticalCenter,
			ShreddedOutFromHorizon,
			ShreddedOutFromVerticalCenter,
			RectangularShred,
			TriangularShredToTopLeft,
			CurvedWipeFromTopLeft,
			CurvedWipeFromTopRight,
			CurvedWipeFromBottomLeft,
			CurvedWipeFromBottomRight,
			CircularWipeFromCenter,
			CircularWipeToCenter,
			CrisscrossWipeFromTopLeft,
			CrisscrossWipeFromTopRight,
			CrisscrossWipeFromBottomLeft,
			CrisscrossWipeFromBottomRight,
			CrisscrossWipeBounceFromTopLeft,
			CrisscrossWipeBounceFromTopRight,
			CrisscrossWipeBounceFromBottomLeft,
			CrisscrossWipeBounceFromBottomRight,
			CrisscrossWipeFromLeftRightAndTop,
			CrisscrossWipeFromLeftRightAndBottom,
			CrisscrossWipeFromLeftTopAndBottom,
			CrisscrossWipeFromTopLeftRightAndBottom,
			CrisscrossWipeFromRightTopAndBottom,
			CrisscrossWipeFromBottomLeftTopRight,
			WipeDiagonalFromTopLeft,
			WipeDiagonalFromTopRight,
			WipeDiagonalFromBottomLeft,
			WipeDiagonalFromBottomRight,
			DiagonalSweepClockwise,
			DiagonalSweepCounterClockwise,
			SweepClockwise,
			SweepCounterClockwise,
			StarburstClockwiseFromCenter,
			RotationalRectangle,
			RotationalStar,
			SpeckledWipeFromLeft,
			SpeckledWipeFromRight,
			SpeckledWipeFromTop,
			SpeckledWipeFromBottom,
			PushLeftAndSlideOut,
			PushRightAndSlideOut,
			PushUpAndSlideOut,
			PushDownAndSlideOut,
			PushAndSqueezeLeft,
			PushAndSqueezeRight,
			PushAndSqueezeUp,
			PushAndSqueezeDown,
			HorizontalBlinds,
			VerticalBlinds,
			UnevenBlindsFromLeft,
			UnevenBlindsFromRight,
			UnevenBlindsFromTop,
			UnevenBlindsFromBottom,
			RectanglesFromTheLeft,
			RectanglesFromTheRight,
			RectanglesFromTheTop,
			RectanglesFromTheBottom	
		};

		[Browsable(false)]
		public Transition TransitionEffect
		{
			get
			{
				return (Transition)TImageEnMultiContainer.TImageEnMultiGetTransitionEffect(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetTransitionEffect(hmulti, (int)value);
			}
		}
		
		[Browsable(false)]
		public int TransitionDuration
		{
			get
			{
				// The getter calls a native function whose name lacks Get, and the setter calls
				// the Set variant. Both use the same handle.
				return TImageEnMultiContainer.TImageEnMultiTransitionDuration(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetTransitionDuration(hmulti, value);
			}
		}
		
		public void SetThumbnailsBackground(Color color)
		{
			TImageEnMultiContainer.TImageEnMultiSetThumbnailsBackground(hmulti, new IERGB(color));
		}
		
		public void SetThumbnailsBackgroundSelected(Color color)
		{
			TImageEnMultiContainer.TImageEnMultiSetThumbnailsBackgroundSelected(hmulti, new IERGB(color));
		}
		
		[Category("Selection"), Description("Enable multi selections"), Browsable(true), DefaultValue(false)]
		public bool EnableMultiSelect
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetEnableMultiSelect(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetEnableMultiSelect(hmulti, value);
			}
		}
				
		[Category("Selection"), Description("EnableMultiSelectRegion specifies how user select more rows. Specifing false the entire row is selected. Specifing true only specified columns are selected."), Browsable(true), DefaultValue(false)]
		public bool EnableMultiSelectRegion
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetMultiSelectionOptions(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetMultiSelectRegion(hmulti, value);
			}
		}
		
		[Browsable(false)]
		public int ThumbnailsBorderWidth
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetThumbnailsBorderWidth(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetThumbnailsBorderWidth(hmulti, value);
			}
		}
		
		public void SetThumbnailsBorderColor(Color color)
		{
			TImageEnMultiContainer.TImageEnMultiSetThumbnailsBorderColor(hmulti, new IERGB(color));
		}
		
		public void SetWallPaper(IEImage image)
		{
			// A null image throws NullReferenceException at image.hview before any native call is
			// made. Otherwise the image's own handle is passed.
			TImageEnMultiContainer.TImageEnMultiSetWallPaper(hmulti, image.hview);
		}

		/// <summary>
		/// WallPaperStyle sends Normal as 0, Stretch as 1 and Tile as 2.
		/// </summary>
		public enum WallPaperStyleType
		{
			Normal,
			Stretch,
			Tile
		}
		
		[Browsable(false)]
		public WallPaperStyleType WallPaperStyle
		{
			get
			{
				return (WallPaperStyleType)TImageEnMultiContainer.TImageEnMultiGetWallPaperStyle(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetWallPaperStyle(hmulti, (int)value);
			}
		}
		
		// events handling

		/// <summary>Handles events Progress</summary> 
	    public delegate void ProgressEventHandler(object sender, IEProgressEventArgs e);

		/// <summary>Progress event is called on image processing or input/output operations</summary>
	    [Category("Interactions"), Description("Progress event is called on image processing or input/output operations"), Browsable(true)]
		public event IEMulti.ProgressEventHandler Progress
		{
			add
			{
				// Adding to a null table entry works because delegate combination treats null as
				// empty. After the change, the native callback is registered if any handler
				// remains; otherwise null is passed.
				eventTable["Progress"] = (IEMulti.ProgressEventHandler)eventTable["Progress"] + value;
				TImageEnMultiContainer.TImageEnMultiSetOnProgress(hmulti, (eventTable["Progress"] == null) ? null : onProgressCallBack);
			}
			remove
			{
				// Removing the last handler leaves null in the table, which switches the native
				// registration to null. Removing a handler that was never added leaves the entry
				// unchanged.
				eventTable["Progress"] = (IEMulti.ProgressEventHandler)eventTable["Progress"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnProgress(hmulti, (eventTable["Progress"] == null) ? null : onProgressCallBack);
			}
		}
		
		private void OnProgressFunction(int percentage)
		{
			// The null check covers a callback that arrives when no handler is stored. The
			// percentage is wrapped as it comes from the native view.
			if (eventTable["Progress"] != null)
				((IEMulti.ProgressEventHandler)eventTable["Progress"])(this, new IEProgressEventArgs(percentage));
		}

		/// <summary>Handles event ViewChange</summary> 
		public delegate void ViewChangeEventHandler(object sender, IEViewChangeEventArgs e);

		/// <summary>Whenever zoom or scroll are occurs this event is called</summary>
	    [Category("Display"), Description("View changed event is called whenever zoom or scroll occurs"), Browsable(true)]
		public event IEMulti.ViewChangeEventHandler ViewChange
		{
			add
			{
				eventTable["ViewChange"] = (IEMulti.ViewChangeEventHandler)eventTable["ViewChange"] + value;
				// Same registration rule as Progress: the callback is registered only while at
				// least one ViewChange handler is stored.
				TImageEnMultiContainer.TImageEnMultiSetOnViewChange(hmulti, (eventTable["ViewChange"] == null) ? null : onViewChangeCallBack);
			}
			remove
			{
				eventTable["ViewChange"] = (IEMulti.ViewChangeEventHandler)eventTable["ViewChange"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnViewChange(hmulti, (eventTable["ViewChange"] == null) ? null : onViewChangeCallBack);
			}
		}
		
		private void OnViewChangeFunction(int Change)
		{
			// The integer is cast to IEViewChangeEventArgs.ViewChanged without validation. A value
			// outside the enum arrives as an unnamed member rather than failing.
			if (eventTable["ViewChange"] != null)
				((IEMulti.ViewChangeEventHandler)eventTable["ViewChange"])(this, new IEViewChangeEventArgs((IEViewChangeEventArgs.ViewChanged)Change));
		}
		
		public delegate void AfterAcquireBitmapEventHandler(object sender, IEAfterAcquireBitmapEventArgs e);
		
		public event IEMulti.AfterAcquireBitmapEventHandler AfterAcquireBitmap
		{
			add
			{
				eventTable["AfterAcquireBitmap"] = (IEMulti.AfterAcquireBitmapEventHandler)eventTable["AfterAcquireBitmap"] + value;
				// Registration goes through the MIO-named setter, unlike most events here, but
				// follows the same null-when-empty rule.
				TImageEnMultiContainer.TImageEnMViewMIOSetOnAfterAcquireBitmap(hmulti, (eventTable["AfterAcquireBitmap"] == null) ? null : onAfterAcquireBitmapCallBack);
			}
			remove
			{
				eventTable["AfterAcquireBitmap"] = (IEMulti.AfterAcquireBitmapEventHandler)eventTable["AfterAcquireBitmap"] - value;
				TImageEnMultiContainer.TImageEnMViewMIOSetOnAfterAcquireBitmap(hmulti, (eventTable["AfterAcquireBitmap"] == null) ? null : onAfterAcquireBitmapCallBack);
			}
		}
		
		private void OnAfterAcquireBitmapFunction(int Index)
		{
			// Index is forwarded as the native view supplies it.
			if (eventTable["AfterAcquireBitmap"] != null)
				((IEMulti.AfterAcquireBitmapEventHandler)eventTable["AfterAcquireBitmap"])(this, new IEAfterAcquireBitmapEventArgs(Index));
		}
		
		/// <summary>Handles event SelectImage </summary>
		public delegate void SelectImageEventHandler(object sender, IESelectImageEventArgs e);
		
		/// <summary>This event occurs when user selects an image.</summary>			
		[Browsable(true), Description("This event occurs when an image is selected."), Category("Interactions")]
		public event IEMulti.SelectImageEventHandler SelectImage
		{
			add
			{
				eventTable["SelectImage"] = (IEMulti.SelectImageEventHandler)eventTable["SelectImage"] + value;
				// Dispatch happens in OnImageSelectFunction further down, which wraps the index in
				// IESelectImageEventArgs.
				TImageEnMultiContainer.TImageEnMultiSetOnImageSelect(hmulti, (eventTable["SelectImage"] == null) ? null : onImageSelectCallBack);
			}
			remove
			{
				eventTable["SelectImage"] = (IEMulti.SelectImageEventHandler)eventTable["SelectImage"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnImageSelect(hmulti, (eventTable["SelectImage"] == null) ? null : onImageSelectCallBack);
			}
		}
		
		public delegate void DrawImageEventHandler(object sender, IEDrawImageEventArgs e);
		
		[Browsable(true), Description("This event occurs when an image (thumbnail) is painted."), Category("Interactions")]
		public event IEMulti.DrawImageEventHandler DrawImage
		{
			add
			{
				eventTable["DrawImage"] = (IEMulti.DrawImageEventHandler)eventTable["DrawImage"] + value;
				// When no handler is stored, null is passed, and OnImageDrawFunction is then not
				// registered at all.
				TImageEnMultiContainer.TImageEnMultiSetOnImageDraw(hmulti, (eventTable["DrawImage"] == null) ? null : onImageDrawCallBack);
			}
			remove
			{
				eventTable["DrawImage"] = (IEMulti.DrawImageEventHandler)eventTable["DrawImage"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnImageDraw(hmulti, (eventTable["DrawImage"] == null) ? null : onImageDrawCallBack);
			}
		}

		/// <summary>Handles event ImageIDRequest </summary>
	    public delegate void ImageIDRequestEventHandler(object sender, IEImageIDRequestEventArgs e);
		
		/// <summary>ImageIDRequest event is called when an image (identified with ID) needs to be printed.</summary>
	    [Category("Display"), Description("ImageIDRequest event is called when an image is with specified ID needs to be printed"), Browsable(true)]
		public event IEMulti.ImageIDRequestEventHandler ImageIDRequest
		{
			add
			{
				eventTable["ImageIDRequest"] = (IEMulti.ImageIDRequestEventHandler)eventTable["ImageIDRequest"] + value;
				// The answer handlers give decides what the native view receives; see
				// OnImageIDRequestFunction.
				TImageEnMultiContainer.TImageEnMultiSetOnImageIDRequest(hmulti, (eventTable["ImageIDRequest"] == null) ? null : onImageIDRequestCallBack);
			}
			remove
			{
				eventTable["ImageIDRequest"] = (IEMulti.ImageIDRequestEventHandler)eventTable["ImageIDRequest"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnImageIDRequest(hmulti, (eventTable["ImageIDRequest"] == null) ? null : onImageIDRequestCallBack);
			}
		}
		
		private ulong OnImageIDRequestFunction(int ID)
		{
			// The result starts at 0 and stays 0 when there is no handler or when every handler
			// leaves Image null.
			ulong viewhandle = 0;
			if (eventTable["ImageIDRequest"] != null)
			{
				// With several handlers they share this one args object, so the last Image
				// assigned is the one whose hview is returned.
				IEImageIDRequestEventArgs e = new IEImageIDRequestEventArgs(ID, null);
				((IEMulti.ImageIDRequestEventHandler)eventTable["ImageIDRequest"])(this, e);
				if (e.Image != null)
					viewhandle = e.Image.hview;
			}
			return viewhandle;
		}

		private void OnImageSelectFunction(int index)
		{
			// The index is wrapped unchanged; the same null check as the other dispatchers guards
			// an empty table.
			if (eventTable["SelectImage"] != null)
				((IEMulti.SelectImageEventHandler)eventTable["SelectImage"])(this, new IESelectImageEventArgs(index));
		}
		
		private void OnImageDrawFunction(int idx, int Left, int Top, int x1, int y1, int x2, int y2, int hdc)
		{
			if (eventTable["DrawImage"] != null)
			{
				// The hdc comes from the native drawing pass and is cast to IntPtr. The Graphics
				// wrapper is disposed as soon as the handlers return, so a handler must not keep g
				// past the call.
				using (Graphics g = Graphics.FromHdc((IntPtr)hdc))
					((IEMulti.DrawImageEventHandler)eventTable["DrawImage"])(this, new IEDrawImageEventArgs(idx, Left, Top, x1, y1, x2, y2, g));
			}
		}

		/// <summary>This method is used when you must focus the control. Focus is automatically done when the user presses the SPACE key.</summary>
		public void Focus()
		{
			// This hides Control.Focus with a void method and asks the native view for focus
			// instead. Code calling Focus through a Control reference still gets the base version.
			TImageEnMultiContainer.TImageEnMultiSetFocus(hmulti);
		}

		// events handling - from IImageEnView

		/// <summary>This event occurs when the user clicks on the component.</summary>			
		public new event EventHandler Click
		{
			add
			{
				eventTable["Click"] = (EventHandler)eventTable["Click"] + value;
				// This replaces Control.Click. It is raised only from the native click callback,
				// always with a new empty EventArgs.
				TImageEnMultiContainer.TImageEnMViewSetOnClick(hmulti, (eventTable["Click"] == null) ? null : onClickCallBack);
			}
			remove
			{
				eventTable["Click"] = (EventHandler)eventTable["Click"] - value;
				TImageEnMultiContainer.TImageEnMViewSetOnClick(hmulti, (eventTable["Click"] == null) ? null : onClickCallBack);
			}
		}
		
		public new event EventHandler FinishWork
		{
			add
			{
				eventTable["FinishWork"] = (EventHandler)eventTable["FinishWork"] + value;
				// Raised through OnFinishWorkFunction with an empty EventArgs, under the same
				// registration rule as the other events.
				TImageEnMultiContainer.TImageEnMultiSetOnFinishWork(hmulti, (eventTable["FinishWork"] == null) ? null : onFinishWorkCallBack);
			}
			remove
			{
				eventTable["FinishWork"] = (EventHandler)eventTable["FinishWork"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnFinishWork(hmulti, (eventTable["FinishWork"] == null) ? null : onFinishWorkCallBack);
			}
		}

		/// <summary>This event occurs when user double-clicks on the component.</summary>			
		public new event EventHandler DblClick
		{
			add
			{
				eventTable["DblClick"] = (EventHandler)eventTable["DblClick"] + value;
				// This is the working double-click event, since the DoubleClick event above
				// ignores subscriptions.
				TImageEnMultiContainer.TImageEnMViewSetOnDblClick(hmulti, (eventTable["DblClick"] == null) ? null : onDblClickCallBack);
			}
			remove
			{
				eventTable["DblClick"] = (EventHandler)eventTable["DblClick"] - value;
				TImageEnMultiContainer.TImageEnMViewSetOnDblClick(hmulti, (eventTable["DblClick"] == null) ? null : onDblClickCallBack);
			}
		}
		
		public new event EventHandler AcquireBitmap
		{
			add
			{
				eventTable["AcquireBitmap"] = (EventHandler)eventTable["AcquireBitmap"] + value;
				// The same MIO-named setter family as AfterAcquireBitmap is used. Handlers get an
				// empty EventArgs with no index.
				TImageEnMultiContainer.TImageEnMViewMIOSetOnAcquireBitmap(hmulti, (eventTable["AcquireBitmap"] == null) ? null : onAcquireBitmapCallBack);
			}
			remove
			{
				eventTable["AcquireBitmap"] = (EventHandler)eventTable["AcquireBitmap"] - value;
				TImageEnMultiContainer.TImageEnMViewMIOSetOnAcquireBitmap(hmulti, (eventTable["AcquireBitmap"] == null) ? null : onAcquireBitmapCallBack);
			}
		}
		
		private void OnClickFunction()
		{
			// The click, double-click, finish-work and acquire dispatchers all carry no data from
			// the native side, so they pass a fresh EventArgs.
			if (eventTable["Click"] != null)
				((EventHandler)eventTable["Click"])(this, new EventArgs());
		}
		
		private void OnDblClickFunction()
		{
			if (eventTable["DblClick"] != null)
				((EventHandler)eventTable["DblClick"])(this, new EventArgs());
		}
		
		private void OnFinishWorkFunction()
		{
			if (eventTable["FinishWork"] != null)
				((EventHandler)eventTable["FinishWork"])(this, new EventArgs());
		}
		
		private void OnAcquireBitmapFunction()
		{
			if (eventTable["AcquireBitmap"] != null)
				((EventHandler)eventTable["AcquireBitmap"])(this, new EventArgs());
		}
		
		public SoftShadowProp SoftShadow
		{
			get
			{
				// Returns the wrapper built in the constructor, whose properties act directly on
				// the native view.
				return softshadow;
			}
		}
		
		public bool EnableAlphaChannel
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetEnableAlphaChannel(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetEnableAlphaChannel(hmulti, value);
			}
		}
		
		public bool FillThumbnail
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMultiGetFillThumbnail(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetFillThumbnail(hmulti, value);
			}
		}
		
		public bool IsSelected(int index)
		{
			// The index goes unchanged to the native view, which answers from its own selection
			// state.
			return TImageEnMultiContainer.TImageEnMViewIsSelected(hmulti, index);
		}
		
		public void MultiSelectSortList()
		{
			TImageEnMultiContainer.TImageEnMViewMultiSelectSortList(hmulti);
		}
		
		public void SetPresetThumbnailFrame(int presetIndex, IERGB unSelectedColor, IERGB selectedColor)
		{
			TImageEnMultiContainer.TImageEnMViewSetPresetThumbnailFrame(hmulti, presetIndex, unSelectedColor, selectedColor);
		}
		
		public int LookAhead
		{
			get
			{
				// The value is an integer passed both ways without range checks on the managed
				// side.
				return TImageEnMultiContainer.TImageEnMViewGetLookAhead(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMViewSetLookAhead(hmulti, value);
			}
		}
		
		public new event MouseEventHandler MouseDown
		{
			add
			{
				eventTable["MouseDown"] = (MouseEventHandler)eventTable["MouseDown"] + value;
				// This replaces Control.MouseDown. Handlers see only events delivered by the
				// native mouse callback.
				TImageEnMultiContainer.TImageEnMViewSetOnMouseDown(hmulti, (eventTable["MouseDown"] == null) ? null : onMouseDownCallBack);
			}
			remove
			{
				eventTable["MouseDown"] = (MouseEventHandler)eventTable["MouseDown"] - value;
				TImageEnMultiContainer.TImageEnMViewSetOnMouseDown(hmulti, (eventTable["MouseDown"] == null) ? null : onMouseDownCallBack);
			}
		}
		
		public new event MouseEventHandler MouseUp
		{
			add
			{
				eventTable["MouseUp"] = (MouseEventHandler)eventTable["MouseUp"] + value;
				TImageEnMultiContainer.TImageEnMViewSetOnMouseUp(hmulti, (eventTable["MouseUp"] == null) ? null : onMouseUpCallBack);
			}
			remove
			{
				eventTable["MouseUp"] = (MouseEventHandler)eventTable["MouseUp"] - value;
				TImageEnMultiContainer.TImageEnMViewSetOnMouseUp(hmulti, (eventTable["MouseUp"] == null) ? null : onMouseUpCallBack);
			}
		}
		
		private void OnMouseDownFunction(int button, int shift, int x, int y)
		{
			if (eventTable["MouseDown"] != null)
			{
				MouseButtons mb;
				// Native button codes are mapped by value: 0 gives Left, 1 Right, 2 Middle, and
				// anything else None. For example, button 1 at (40, 12) arrives as a
				// MouseEventArgs with Right, 1 click, x 40, y 12 and delta 0. The shift argument
				// is not used.
				switch (button)
				{
					case 0:
						mb = MouseButtons.Left;
						break;
					case 1:
						mb = MouseButtons.Right;
						break;
					case 2:
						mb = MouseButtons.Middle;
						break;
					default:
						mb = MouseButtons.None;
						break;
				}
				((MouseEventHandler)eventTable["MouseDown"])(this, new MouseEventArgs(mb, 1, x, y, 0));
			}
		}
		
		private void OnMouseUpFunction(int button, int shift, int x, int y)
		{
			if (eventTable["MouseUp"] != null)
			{
				MouseButtons mb;
				// Same mapping as OnMouseDownFunction. Clicks is fixed at 1 and Delta at 0 for
				// both.
				switch (button)
				{
					case 0:
						mb = MouseButtons.Left;
						break;
					case 1:
						mb = MouseButtons.Right;
						break;
					case 2:
						mb = MouseButtons.Middle;
						break;
					default:
						mb = MouseButtons.None;
						break;
				}
				((MouseEventHandler)eventTable["MouseUp"])(this, new MouseEventArgs(mb, 1, x, y, 0));
			}
		}
		
		public IEResampleFilter ThumbnailDisplayFilter
		{
			get
			{
				// The filter enum travels as its integer value, so IEResampleFilter numbering must
				// match the native side.
				return (IEResampleFilter)TImageEnMultiContainer.TImageEnMultiGetThumbnailDisplayFilter(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetThumbnailDisplayFilter(hmulti, (int)value);
			}
		}
		
		public bool SelectionAntialiased
		{
			get
			{
				// One native function serves both directions. The getter passes false for both
				// flags and returns the result; the setter passes true and the new value. ShowText
				// and TrackMouseSelection use the same pattern.
				return TImageEnMultiContainer.TImageEnMViewGetSetSelectionAntialiased(hmulti, false, false);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMViewGetSetSelectionAntialiased(hmulti, true, value);
			}
		}
		
		public void DisplayImageAt(int imageIndex, int x, int y)
		{
			// The image index and the x and y position are forwarded unchanged to the native view.
			TImageEnMultiContainer.TImageEnMViewDisplayImageAt(hmulti, imageIndex, x, y);
		}
		
		public bool ShowText
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMViewShowText(hmulti, false, false);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMViewShowText(hmulti, true, value);
			}
		}

		/// <summary>Handles event ImageAtPosQuery</summary> 
	    public delegate void ImageAtPosQueryEventHandler(object sender, IEImageAtPosQueryEventArgs e);

		/// <summary>The event ImageAtPosQuery is called whenever it is necessary to check if coordinates are inside an image</summary>
	    [Category("Display"), Description("Event called whenever it is necessary to check if specified coordinates are inside a thumbnail."), Browsable(true)]
		public event IEMulti.ImageAtPosQueryEventHandler ImageAtPosQuery
		{
			add
			{
				eventTable["ImageAtPosQuery"] = (IEMulti.ImageAtPosQueryEventHandler)eventTable["ImageAtPosQuery"] + value;
				// The callback is registered only while a handler exists, so without one the
				// native view gets no answer from this class.
				TImageEnMultiContainer.TImageEnMultiSetOnImageAtPosQuery(hmulti, (eventTable["ImageAtPosQuery"] == null) ? null : onImageAtPosQueryCallBack);
			}
			remove
			{
				eventTable["ImageAtPosQuery"] = (IEMulti.ImageAtPosQueryEventHandler)eventTable["ImageAtPosQuery"] - value;
				TImageEnMultiContainer.TImageEnMultiSetOnImageAtPosQuery(hmulti, (eventTable["ImageAtPosQuery"] == null) ? null : onImageAtPosQueryCallBack);
			}
		}
		
		private int OnImageAtPosQueryFunction(int idx, int x, int y)
		{
			// With no handler, the queried index is echoed back. Otherwise handlers may overwrite
			// e.idx on the shared args object, and the final value goes back to the native view.
			if (eventTable["ImageAtPosQuery"] != null)
			{
				IEImageAtPosQueryEventArgs e = new IEImageAtPosQueryEventArgs(idx, x, y);
				((IEMulti.ImageAtPosQueryEventHandler)eventTable["ImageAtPosQuery"])(this, e);
				return e.idx;
			}
			else
				return idx;
		}

		public IEAnimation Animation
		{
			get
			{
				return animation;
			}
			set
			{
				// The managed reference is stored first, so the getter returns the last assigned
				// wrapper rather than asking the native view.
				animation = value;
				if (animation != null)
				{
					// The animation's handle is attached, then its ExternalDestroy flag is set;
					// assigning null detaches by passing 0.
					TImageEnMultiContainer.TImageEnMViewSetAnimation(hmulti, animation.getHandle());
					animation.ExternalDestroy = true;
				}
				else
					TImageEnMultiContainer.TImageEnMViewSetAnimation(hmulti, 0);
			}
		}
		
		[Category("Mouse Interactions"), Description("If True a semi-transparent rectangle is show during mouse selection. Default is False."), Browsable(true), DefaultValue(false)]
		public bool TrackMouseSelection
		{
			get
			{
				return TImageEnMultiContainer.TImageEnMViewTrackMouseSelection(hmulti, false, false);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMViewTrackMouseSelection(hmulti, true, value);
			}
		}
		
		public int CalcGridWidth()
		{
			return TImageEnMultiContainer.TImageEnMViewCalcGridWidth(hmulti);
		}

		public void SetTextFont(TextFontPos position, IERGB color, string name, int height, IEFontStyle style)
		{
			// Position and style are cast to integers, so TextFontPos and IEFontStyle numbering
			// must match the native side.
			TImageEnMultiContainer.TImageEnMultiSetImageTextFont(hmulti, (int)position, color, name, height, (int)style);
		}

		public IERGB Background
		{
			get
			{
				// The native call fills this value through the ref parameter. This is a separate
				// setting from BackColor, using the image-text background functions.
				IERGB color = new IERGB(); 
				TImageEnMultiContainer.TImageEnMultiGetImageTextBackground(hmulti, ref color);
				return color;
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetImageTextBackground(hmulti, value);
			}
		}
		
		/// <summary>
		/// Top is 0, Bottom 1 and Info 2 when SetTextFont casts the position.
		/// </summary>
		public enum TextFontPos
		{
			/// <summary>Top label.</summary>
			Top,
			/// <summary>Bottom label.</summary>
			Bottom,
			/// <summary>Informative label, in the middle.</summary>
			Info
		}

		/// <summary>
		/// TruncSide sends Left as 0 and Right as 1.
		/// </summary>
		public enum TruncSideMode
		{
			Left,
			Right
		}

		public TruncSideMode TruncSide
		{
			get
			{
				return (TruncSideMode)TImageEnMultiContainer.TImageEnMultiGetImageTextTruncSide(hmulti);
			}
			set
			{
				TImageEnMultiContainer.TImageEnMultiSetImageTextTruncSide(hmulti, (int)value);
			}
		}

		////////////////////////////
		// IEMulti's Private vars //
		////////////////////////////

		private ulong hmulti;

		// events handling
		private Hashtable eventTable = new Hashtable();

		private TImageEnMultiContainer.OnProgressCallBack onProgressCallBack;
		private TImageEnMultiContainer.OnImageSelectCallBack onImageSelectCallBack;

		private TImageEnMultiContainer.OnClickCallBack onClickCallBack;
		private TImageEnMultiContainer.OnDblClickCallBack onDblClickCallBack;
		private TImageEnMultiContainer.OnImageIDRequestCallBack onImageIDRequestCallBack;
		private TImageEnMultiContainer.OnImageAtPosQueryCallBack onImageAtPosQueryCallBack;
		private TImageEnMultiContainer.OnViewChangeCallBack onViewChangeCallBack;
		private TImageEnMultiContainer.OnAcquireBitmapCallBack onAcquireBitmapCallBack;
		/// <summary>
		/// The mouse-down and mouse-up callbacks share the OnMouseCallBack type but are separate
		/// instances bound to different methods.
		/// </summary>
		private TImageEnMultiContainer.OnMouseCallBack onMouseDownCallBack;
		private TImageEnMultiContainer.OnMouseCallBack onMouseUpCallBack;
		private TImageEnMultiContainer.OnImageDrawCallBack onImageDrawCallBack;
		private TImageEnMultiContainer.OnAfterAcquireBitmapCallBack onAfterAcquireBitmapCallBack;
		private TImageEnMultiContainer.OnFinishWorkCallBack onFinishWorkCallBack;

		/// <summary>
		/// imagelist and softshadow are set once in the constructor; animation changes only through
		/// the Animation property.
		/// </summary>
		private IEImageList imagelist;
		private SoftShadowProp softshadow;
		private IEAnimation animation;

		/// <summary>
		/// Groups the shadow settings reached through IEMulti.SoftShadow; each property reads or
		/// writes the native view directly. It keeps its own copy of the handle value taken at
		/// construction and does not follow later changes to the owner's hmulti field.
		/// </summary>
		public class SoftShadowProp
		{
			private ulong hmulti;
			
			/// <summary>
			/// Being internal, this constructor can be called only inside the assembly, so users
			/// reach an instance through SoftShadow.
			/// </summary>
			internal SoftShadowProp(ulong in_hmulti)
			{
				hmulti = in_hmulti;
			}

			public bool Enabled
			{
				get
				{
					return TImageEnMultiContainer.TImageEnMultiGetSoftShadowEnabled(hmulti);
				}
				set
				{
					TImageEnMultiContainer.TImageEnMultiSetSoftShadowEnabled(hmulti, value);
				}
			}

			/// <summary>
			/// The radius is a double passed both ways without range checks on the managed side.
			/// </summary>
			public double Radius
			{
				get
				{
					return TImageEnMultiContainer.TImageEnMultiGetSoftShadowRadius(hmulti);
				}
				set
				{
					TImageEnMultiContainer.TImageEnMultiSetSoftShadowRadius(hmulti, value);
				}
			}

			/// <summary>
			/// The offsets are integers forwarded as given, including negative values.
			/// </summary>
			public int OffsetX
			{
				get
				{
					return TImageEnMultiContainer.TImageEnMultiGetSoftShadowOffsetX(hmulti);
				}
				set
				{
					TImageEnMultiContainer.TImageEnMultiSetSoftShadowOffsetX(hmulti, value);
				}
			}

			public int OffsetY
			{
				get
				{
					return TImageEnMultiContainer.TImageEnMultiGetSoftShadowOffsetY(hmulti);
				}
				set
				{
					TImageEnMultiContainer.TImageEnMultiSetSoftShadowOffsetY(hmulti, value);
				}
			}
		}
	}
}

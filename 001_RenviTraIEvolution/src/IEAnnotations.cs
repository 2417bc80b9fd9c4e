/*
 * Wraps a native vector-object layer, identified by the hview handle, and passes its calls to
 * static TImageEnViewContainer functions. Each annotation object is exposed as an IEObject wrapper
 * keyed by its integer handle. The objects Hashtable caches these wrappers, so repeated lookups of
 * one handle return the same instance. Lookups go through GetObj, which builds and caches a
 * wrapper on first use through CreateObject. Calls that change the native object set in place
 * (cut, paste, undo) trim the cache with RefreshObjHashTable, and calls that replace every object
 * (load, import, remove all) clear it.
 */
namespace RenviTra.IEvolution
{
    using System;
    using System.ComponentModel;
    using System.IO;
    using System.Windows.Forms;
    using System.Collections;

    public class IEAnnotations
        {
		public enum IEPolylineEndingMode
        {
			/// <summary>
			/// Each value is cast to int and passed to the native getter/setter in
			/// PolylineEndingMode, so 0, 1 and 2 are the values the native side receives.
			/// </summary>
			DoubleClick = 0,
			Manual = 1,
			MouseUp = 2
		}

		// Methods
		internal IEAnnotations(ulong Hview)
		{
			// The cache starts empty; wrappers for objects already in the view are built lazily by
			// GetObj.
			this.hview = Hview;
			this.objects = new Hashtable();
		}

		/// <summary>
		/// Rebuilds the cache to match the native list. It walks native indexes 0 to count-1 and
		/// keeps the cached wrapper for each handle still present, dropping all others. Handles
		/// with no cached wrapper are not added here; GetObj creates them when asked. Example: the
		/// cache holds 5, 7 and 9 and the native list now holds 5 and 9, so the new table holds
		/// only 5 and 9.
		/// </summary>
		internal void RefreshObjHashTable()
		{
			int count = TImageEnViewContainer.TImageEnVectGetObjectsCount(this.hview);
			// A fresh table is filled and swapped in at the end, so the old table is only read
			// while the loop runs.
			Hashtable table = new Hashtable();
			for (int index = 0; index < count; index++)
			{
				int objHandle = TImageEnViewContainer.TImageEnVectGetObjFromIndex(this.hview, index);
				object obj = this.objects[(object) objHandle];
				if (obj != null)
				{
					table.Add(objHandle, obj);
				}
			}
			this.objects = table;
		}
		/// <summary>
		/// Drops the cache entry first, then the native object; Hashtable.Remove does nothing for a
		/// handle that was never cached. The wrapper passed in still holds its old handle
		/// afterwards.
		/// </summary>
		public void Remove(IEObject obj)
		{
			this.objects.Remove(obj.hobj);
			TImageEnViewContainer.TImageEnVectRemoveObject(this.hview, obj.hobj);
		}
		/// <summary>
		/// The -10 marker makes CreateObject call the subclass's public constructor, which adds a
		/// new native object; the wrapper is then cached under the handle that constructor stored.
		/// </summary>
		public IEObject CreateObject(IEObjectType type)
		{
			return this.CreateObject(type, -10);
		}

		/// <summary>
		/// Passes handle -1 rather than the -10 marker, so the internal constructor wraps handle -1
		/// and writes the requested kind to it. The wrapper is cached under -1 only if nothing is
		/// cached there yet; otherwise it is returned uncached.
		/// </summary>
		public IEObject GetTemplateObject(IEObjectType type)
		{
			return this.CreateObject(type, -1);
		}

		/// <summary>
		/// Returns the cached wrapper for a handle. On a miss it asks the native side for the
		/// object's kind and builds the matching subclass through CreateObject, which also caches
		/// it. Handles from GetSelected, GetObjectFromName, GetObjectFromID and GetObjectFromIndex
		/// all arrive here as returned.
		/// </summary>
		internal IEObject GetObj(int hobj)
		{
			object obj = this.objects[(object) hobj];
			if (obj == null)
			{
				obj = this.CreateObject((IEObjectType) TImageEnViewContainer.TImageEnVectGetObjKind(this.hview, hobj), hobj);
			}
			return (IEObject) obj;
		}
		/// <summary>
		/// Maps an IEObjectType to its wrapper class. hobj -10 creates a new native object through
		/// the public constructor. Any other value wraps that existing handle through the internal
		/// constructor, which rewrites the object's kind to the requested type.
		/// </summary>
		internal IEObject CreateObject(IEObjectType type, int hobj)
		{
			object obj;
			switch (type)
			{
				case IEObjectType.Line:
				{
					if (hobj == -10)
					{
						obj = new IEObjectLine(this);
					}
					else
					{
						obj = new IEObjectLine(this, hobj);
					}
					break;
				}
				case IEObjectType.Box:
				{
					if (hobj == -10)
					{
						obj = new IEObjectBox(this);
					}
					else
					{
						obj = new IEObjectBox(this, hobj);
					}
					break;
				}
				case IEObjectType.Ellipse:
				{
					if (hobj == -10)
					{
						obj = new IEObjectEllipse(this);
					}
					else
					{
						obj = new IEObjectEllipse(this, hobj);
					}
					break;
				}
				case IEObjectType.Arc:
				{
					if (hobj == -10)
					{
						obj = new IEObjectArc(this);
					}
					else
					{
						obj = new IEObjectArc(this, hobj);
					}
					break;
				}
				case IEObjectType.Bitmap:
				{
					if (hobj == -10)
					{
						obj = new IEObjectImage(this);
					}
					else
					{
						obj = new IEObjectImage(this, hobj);
					}
					break;
				}
				case IEObjectType.Text:
				{
					if (hobj == -10)
					{
						obj = new IEObjectText(this);
					}
					else
					{
						obj = new IEObjectText(this, hobj);
					}
					break;
				}
				case IEObjectType.Ruler:
				{
					if (hobj == -10)
					{
						obj = new IEObjectRuler(this);
					}
					else
					{
						obj = new IEObjectRuler(this, hobj);
					}
					break;
				}
				case IEObjectType.Polyline:
				{
					if (hobj == -10)
					{
						obj = new IEObjectPolyLine(this);
					}
					else
					{
						obj = new IEObjectPolyLine(this, hobj);
					}
					break;
				}
				case IEObjectType.Angle:
				{
					if (hobj == -10)
					{
						obj = new IEObjectAngle(this);
					}
					else
					{
						obj = new IEObjectAngle(this, hobj);
					}
					break;
				}
				case IEObjectType.Memo:
				{
					if (hobj == -10)
					{
						obj = new IEObjectMemo(this);
					}
					else
					{
						obj = new IEObjectMemo(this, hobj);
					}
					break;
				}
				case IEObjectType.LineLabel:
				{
					if (hobj == -10)
					{
						obj = new IEObjectLineLabel(this);
					}
					else
					{
						obj = new IEObjectLineLabel(this, hobj);
					}
					break;
				}
				// An unknown type with -10 yields null, and nothing is cached for it.
				default:
				{
					if (hobj == -10)
					{
						obj = null;
					}
					else
					{
						// A real handle of an unlisted kind gets the base wrapper, which writes no
						// kind.
						obj = new IEObject(this, hobj);
					}
					break;
				}
			}
			// Caches under the wrapper's final handle, so a new object is found again by its handle.
			if (obj != null && !this.objects.Contains(((IEObject) obj).hobj))
			{
				this.objects.Add(((IEObject) obj).hobj, obj);
			}
			return (IEObject) obj;
		}

		// Properties
		[Category("Display"), DefaultValue(false), Browsable(true), Description("Enables advanced effects like transparency and shadows."), RefreshProperties(RefreshProperties.All)]
		public bool GraphicRender
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjGraphicRender(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjGraphicRender(this.hview, value);
			}
		}

		public int ObjectsCount
		{
			get
			{
				// Read from the native side on each call, not from the cache, which may hold fewer
				// entries.
				return TImageEnViewContainer.TImageEnVectGetObjectsCount(this.hview);
			}
		}

		public IERect ObjectsExtents
		{
			get
			{
				IERect rect = new IERect();
				// The native call fills the rect passed by reference.
				TImageEnViewContainer.TImageEnVectGetObjectsExtents(this.hview, ref rect);
				return rect;
			}
		}

		public bool AllObjectsHidden
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetAllObjectsHidden(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetAllObjectsHidden(this.hview, value);
			}
		}

		// -- Object selection --    
		public void UnSelectAllObjects()
		{
			TImageEnViewContainer.TImageEnVectUnSelAllObjects(this.hview);
		}

		public void SelectAllObjects()
		{
			TImageEnViewContainer.TImageEnVectSelAllObjects(this.hview);
		}

		// -- Object managing --
		public void RemoveAllObjects()
		{
			// Native objects are removed first, then every cached wrapper is dropped, so GetObj
			// will not return old wrappers.
			TImageEnViewContainer.TImageEnVectRemoveAllObjects(this.hview);
			this.objects.Clear();
		}

		public void CopySelectedObjectsTo(IEAnnotations destAnnotations)
		{
			// The destination's cache is not updated here; its GetObj builds wrappers for the
			// copied objects on first lookup.
			TImageEnViewContainer.TImageEnVectCopySelectedObjectsTo(this.hview, destAnnotations.hview);
		}

		public void MergeObjects(bool antialias)
		{
			// The cache is left unchanged by both merge calls.
			TImageEnViewContainer.TImageEnVectCopyObjectsToBack(this.hview, antialias);
		}

		public void MergeObject(IEObject obj, bool antialias)
		{
			TImageEnViewContainer.TImageEnVectCopyObjectToBack(this.hview, obj.hobj, antialias);
		}

		public bool ImportDXF(string fileName)
		{
			// The cache is cleared before the import, whatever its result.
			this.objects.Clear();
			return TImageEnViewContainer.TImageEnVectImportDXF(this.hview, fileName);
		}

		// -- Clipboard --    
		public void CopyToClipboard()
		{
			TImageEnViewContainer.TImageEnVectObjCopyToClipboard(this.hview);
		}

		public void CutToClipboard()
		{
			TImageEnViewContainer.TImageEnVectObjCutToClipboard(this.hview);
			// Cutting changes the native object set, so the cache is trimmed to the handles still
			// present.
			this.RefreshObjHashTable();
		}

		public void PasteFromClipboard(int offsetX, int offsetY)
		{
			TImageEnViewContainer.TImageEnVectObjPasteFromClipboard(this.hview, offsetX, offsetY);
			// The offsets go to the native paste unchanged. The refresh does not cache the pasted
			// objects; they get wrappers when first fetched through GetObj.
			this.RefreshObjHashTable();
		}


		// -- Undo --
		public UndoModeType UndoMode
		{
			get
			{
				return (UndoModeType) TImageEnViewContainer.TImageEnVectGetObjUndoMode(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjUndoMode(this.hview, (int) value);
			}
		}

		public void SaveUndo()
		{
			// Only native undo state changes; the cache is untouched, as in the other undo calls
			// that do not step back.
			TImageEnViewContainer.TImageEnVectObjSaveUndo(this.hview);
		}

		public void ClearUndo()
		{
			TImageEnViewContainer.TImageEnVectObjClearUndo(this.hview);
		}

		public void ClearAllUndo()
		{
			TImageEnViewContainer.TImageEnVectObjClearAllUndo(this.hview);
		}

		public int UndoCount
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjUndoCount(this.hview);
			}
		}

		public void UndoAt(int position)
		{
			TImageEnViewContainer.TImageEnVectObjUndoAt(this.hview, position);
			// Stepping back changes the native object set, so wrappers for handles no longer
			// present are dropped; the others stay cached.
			this.RefreshObjHashTable();
		}

		public void Undo()
		{
			TImageEnViewContainer.TImageEnVectObjUndo(this.hview);
			this.RefreshObjHashTable();
		}

		[Browsable(false)]
		public int UndoLimit
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjUndoLimit(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjUndoLimit(this.hview, value);
			}
		}

		[Browsable(false)]
		public bool AutoUndo
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjAutoUndo(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjAutoUndo(this.hview, value);
			}
		}


		// -- Measure --
		[Browsable(false)]
		public IEMeasureUnits MeasureUnit
		{
			get
			{
				return (IEMeasureUnits) TImageEnViewContainer.TImageEnVectGetMUnit(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetMUnit(this.hview, (int) value);
			}
		}

		[Browsable(false)]
		public int FloatDigits
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetFloatDigits(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetFloatDigits(this.hview, value);
			}
		}

		[Browsable(false)]
		public int FloatPrecision
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetFloatPrecision(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetFloatPrecision(this.hview, value);
			}
		}

		// -- Objects management --
		[Browsable(false)]
		public bool ShareImages
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetShareBitmaps(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetShareBitmaps(this.hview, value);
			}
		}

		[Browsable(false)]
		public IEResampleFilter ImageResampleFilter
		{
			get
			{
				return (IEResampleFilter) TImageEnViewContainer.TImageEnVectGetBitmapResampleFilter(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetBitmapResampleFilter(this.hview, (int) value);
			}
		}

		public IEObject GetSelected(int index)
		{
			// The index selects among the selected objects. The returned handle goes through
			// GetObj, so the same object yields the same wrapper each time.
			return this.GetObj(TImageEnViewContainer.TImageEnVectGetSelObjects(this.hview, index));
		}

		public int SelectedObjectsCount
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetSelObjectsCount(this.hview);
			}
		}

		public IEObject GetObjectFromName(string objectName)
		{
			return this.GetObj(TImageEnViewContainer.TImageEnVectGetObjFromName(this.hview, objectName));
		}

		public IEObject GetObjectFromID(int ID)
		{
			return this.GetObj(TImageEnViewContainer.TImageEnVectGetObjFromID(this.hview, ID));
		}

		public IEObject GetObjectFromIndex(int index)
		{
			return this.GetObj(TImageEnViewContainer.TImageEnVectGetObjFromIndex(this.hview, index));
		}

		// -- Copying annotations --
		public void CopyTo(IEAnnotations targetAnnotations)
		{
			// Copies every object into the target view; as with CopySelectedObjectsTo, the
			// target's cache is not touched.
			TImageEnViewContainer.TImageEnVectCopyAllObjectsTo(this.hview, targetAnnotations.hview);
		}

		// -- Annotation files (IEV) --
		public void SaveObjects(string fileName)
		{
			TImageEnViewContainer.TImageEnVectSaveToFileIEV(this.hview, fileName);
		}
		/// <summary>
		/// Loading replaces all objects, so the cache is cleared. LoadAll and the stream loaders
		/// below clear it too.
		/// </summary>
		public bool LoadObjects(string fileName)
		{
			this.objects.Clear();
			return TImageEnViewContainer.TImageEnVectLoadFromFileIEV(this.hview, fileName);
		}
		public void SaveObjects(System.IO.Stream stream)
		{
			// The .NET stream is wrapped in a TIEXStream whose delphistream the native call takes.
			// The wrapper is disposed once the call returns, and the other stream methods follow
			// the same pattern.
			TIEXStream iexStream = new TIEXStream(stream);
			TImageEnViewContainer.TImageEnVectSaveToStreamIEV(this.hview, iexStream.delphistream);
			iexStream.Dispose();
		}
		public bool LoadObjects(System.IO.Stream stream)
		{
			this.objects.Clear();
			TIEXStream iexStream = new TIEXStream(stream);
			bool result = TImageEnViewContainer.TImageEnVectLoadFromStreamIEV(this.hview, iexStream.delphistream);
			iexStream.Dispose();
			return result;
		}

		public void DrawObjectsTo(IEImage image, bool antialias)
		{
			// image.hview is the target image's own native handle, separate from this view's
			// handle.
			TImageEnViewContainer.TImageEnVectDrawObjectsTo(this.hview, image.hview, antialias);
		}

		// -- Annotation files (TIFF/BMP/PNG/...) --
		public bool RenderAntialias
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjAntialias(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjAntialias(this.hview, value);
			}
		}
		public void SaveAll(string fileName)
		{
			// Passes -1 as the format, where the other overloads pass the IEFileFormats value cast
			// to int.
			TImageEnViewContainer.TImageEnVectSaveToFileAll(this.hview, fileName, -1);
		}

		public void SaveAll(string fileName, IEFileFormats imageFormat)
		{
			TImageEnViewContainer.TImageEnVectSaveToFileAll(this.hview, fileName, (int) imageFormat);
		}

		public void SaveAll(System.IO.Stream stream, IEFileFormats imageFormat)
		{
			TIEXStream iexStream = new TIEXStream(stream);
			TImageEnViewContainer.TImageEnVectSaveToStreamAll(this.hview, iexStream.delphistream, (int) imageFormat);
			iexStream.Dispose();
		}

		public bool LoadAll(string fileName)
		{
			this.objects.Clear();
			return TImageEnViewContainer.TImageEnVectLoadFromFileAll(this.hview, fileName);
		}

		public bool LoadAll(System.IO.Stream stream)
		{
			this.objects.Clear();
			TIEXStream iexStream = new TIEXStream(stream);
			bool result = TImageEnViewContainer.TImageEnVectLoadFromStreamAll(this.hview, iexStream.delphistream);
			iexStream.Dispose();
			return result;
		}

		// -- Other file formats --
		public void SaveToTIFF(string fileName, int pageIndex)
		{
			TImageEnViewContainer.TImageEnVectSaveObjectsToTIFF(this.hview, fileName, pageIndex);
		}

		public void LoadFromTIFF(string fileName, int pageIndex)
		{
			// The cache is cleared before loading, and unlike the other loaders no success value
			// is returned.
			this.objects.Clear();
			TImageEnViewContainer.TImageEnVectLoadObjectsFromTIFF(this.hview, fileName, pageIndex);
		}
		public void RotateObjects(double angle, IERCenter center)
		{
			TImageEnViewContainer.TImageEnVectRotateAllObjects(this.hview, angle, (int) center);
		}

		public int CreatePolygonsFromSelection()
		{
			// Returns the native int result unchanged; the cache is not refreshed for any objects
			// this adds.
			return TImageEnViewContainer.TImageEnVectCreatePolygonsFromSelection(this.hview);
		}
		public bool BoxInnerSelectable
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjBoxInnerSelectable(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjBoxInnerSelectable(this.hview, value);
			}
		}
		public bool EditOnNewText
		{
			get
			{
				return TImageEnViewContainer.TImageEnVectGetObjEditOnNewText(this.hview);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectSetObjEditOnNewText(this.hview, value);
			}
		}
		public IEPolylineEndingMode PolylineEndingMode
		{
			get
			{
				// One native function serves both directions: false with a dummy 0 reads, and true
				// with the value writes.
				return (IEPolylineEndingMode) TImageEnViewContainer.TImageEnVectGetSetPolylineEndingMode(this.hview, false, 0);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectGetSetPolylineEndingMode(this.hview, true, (int) value);
			}
		}
		public bool IsClipboardAvailable()
		{
			return TImageEnViewContainer.TImageEnVectObjIsClipboardAvailable(this.hview);
		}
		public bool BitmapHandleTransparencyOnSel
		{
			get
			{
				// Same read/write flag pattern as PolylineEndingMode, with false as the dummy
				// value when reading.
				return TImageEnViewContainer.TImageEnVectObjBitmapHandleTransparencyOnSel_GetSet(this.hview, false, false);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectObjBitmapHandleTransparencyOnSel_GetSet(this.hview, true, value);
			}
		}
		public bool AnchorToLayers
		{
			get
			{
				// Same read/write flag pattern, with false as the dummy value when reading.
				return TImageEnViewContainer.TImageEnVectObjAnchorToLayers(this.hview, false, false);
			}
			set
			{
				TImageEnViewContainer.TImageEnVectObjAnchorToLayers(this.hview, true, value);
			}
		}

		// Fields
		internal ulong hview;
		/// <summary>
		/// Cache from int handle to IEObject wrapper. It can hold fewer entries than the native
		/// list because it is filled lazily, and only the methods that refresh or clear it remove
		/// stale entries.
		/// </summary>
		private Hashtable objects;
    }
}

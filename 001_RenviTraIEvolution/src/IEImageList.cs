using System;
using System.ComponentModel;
using System.Runtime.InteropServices ;
using System.Drawing ;
using System.IO;


namespace RenviTra.IEvolution
{
    /// <summary>
    /// IEImageList is a non-visual container used to load and handle even a huge amount of images
    /// A small list of the most popular graphic formats is supported.
    /// </summary>
    public class IEImageList
	{/// <summary>
	 /// each IEImageList is an instance of a delphi TImageEnMultiContainer object
	 /// </summary>
		internal ulong hmulti=0;//this is the handle of a TImageEnMultiContainer delphi object handle 
		                        //later initialized by the constructor
		private bool standalone;//if set, handle gets destroyed when the object is being deleted
		
		/// <summary>
		/// These helper objects share the list's native handle, so each constructor must create
		/// them only after hmulti is set.
		/// </summary>
		private IOParams ioparams;
		private TWainParams twainparams;
		private IOPrintPreviewParams printpreviewparams;

        private void SetDefaultValues()
        {
        }

		/// <summary>
		/// IEImageList constructor
		/// </summary>
        public IEImageList()
		{
			// This list creates its own native container and owns it, so CleanUp destroys it.
			hmulti=TImageEnMultiContainer.TImageEnMultiContainerCreate(IntPtr.Zero) ;
			standalone=true;
			ioparams=new IOParams(hmulti);
			twainparams=new TWainParams(hmulti);
			printpreviewparams=new IOPrintPreviewParams(hmulti);
			SetDefaultValues();
		}
 
		/// <summary>
		/// This wraps a container that belongs to something else; standalone is false, so disposing
		/// this wrapper leaves the native object alive.
		/// </summary>
		internal IEImageList(ulong hMulti) 
		{
			hmulti=hMulti;
			standalone=false;	  
			ioparams=new IOParams(hmulti);
			twainparams=new TWainParams(hmulti);
			printpreviewparams=new IOPrintPreviewParams(hmulti);
			SetDefaultValues();
		}

		/// <summary>
		/// The handle is set to zero so that a call to Dispose followed by the finalizer, or two
		/// calls to Dispose, never destroys it twice.
		/// </summary>
		private void CleanUp() 
		{	if (standalone && hmulti!=0) TImageEnMultiContainer.TImageEnMultiContainerDestroy(hmulti);
			hmulti=0;
        }


		/// <summary>
		/// Releases the underlying native object
		/// </summary>
		public void Dispose() {  CleanUp();  GC.SuppressFinalize(this);		}

		/// <summary>
		/// The finalizer is a fallback for callers that never call Dispose; Dispose suppresses it
		/// once the handle has been released.
		/// </summary>
		~IEImageList()
		{  CleanUp();		}
 
		/// <summary>
		/// This method opens the TWAIN select source dialog.
		/// </summary>
		/// <returns></returns>
		public bool SelectTWainSource()
		{  return TImageEnMultiContainer.TImageEnMultiSelectAcquireSource(hmulti);
		}		
    
		/// <summary>
		/// Acquires images from the selected TWAIN source
		/// </summary>
		/// <returns></returns>
		public bool AcquireFromTWain()
		{  return TImageEnMultiContainer.TImageEnMultiAcquire(hmulti);
		}
    
		/// <summary>
		/// This method must be called when data is not updated 
		/// </summary>
		/// <returns></returns>
		public void UpdateImages()
		{  TImageEnMultiContainer.TImageEnMultiUpdate(hmulti);
		}

		/// <summary>
		/// Gets or set the viewer language. Default is IESystem.
		/// </summary>
		public IELanguage Language
		{
		     get
		     {   return (IELanguage)TImageEnMultiContainer.TImageEnMultiGetLanguage(hmulti);	
		     }
		     set
		     {   TImageEnMultiContainer.TImageEnMultiSetLanguage(hmulti,(int)value);
		     }
		}	

		/// <summary>
		/// If set to true, the control stops to load images until this value is set to false
		/// </summary>
		[Browsable(false)]
	     public bool Aborting
	     {
		     get
		     {   return TImageEnMultiContainer.TImageEnMultiGetAborting(hmulti);}
    	     set
    	     {   TImageEnMultiContainer.TImageEnMultiSetAborting(hmulti,value);}
	     }		

	     
	     /// <summary>
	     /// This object allows to set some TWAIN related properties
	     /// </summary>
	     [Browsable(false)]	     
	     public TWainParams TWainParams
	     {  get { return twainparams; }
	     }

	     /// <summary>
	     /// This object allows to set some IO related properties when loading/saving a single image from/to file/stream
	     /// </summary>	     
	     public IOParams GetIOParams(int index)
	     {
		     // This selects which image the shared IOParams object refers to. The same instance is
		     // returned for every index, so call this again before using the parameters of another
		     // image.
		     TImageEnMultiContainer.TImageEnMultiSelectIOParams(hmulti,index);
		     return ioparams;
	     }	     
	     
	     /// <summary>
	     /// This method perform conversions from image in memory to different file formats, the result of conversion is shown to the user. 
	     /// This method must be called when data is updated
	     /// </summary>		
	     public bool DoFileFormatsPreviews(int index,IOPages pages)
	     {
		     // The IOPages value is passed to the native call as its integer value.
		     return TImageEnMultiContainer.TImageEnMultiDoPreviews(hmulti,index,(int)pages);
	     }

		 /// <summary>
		 /// These are bit flags, so both can be combined, for example DefaultLockPreview |
		 /// ShowApplyButton gives 3.
		 /// </summary>
		 public enum PreviewParamsType
		 {	DefaultLockPreview=1, ShowApplyButton=1<<1
		 }

		/// <summary>
		 ///   Triggers a parameter for the preview dialog
		 /// </summary>
		[Browsable(false)]	     
		public PreviewParamsType PreviewParams
	    {
		     get { return (PreviewParamsType)TImageEnMultiContainer.TImageEnMultiGetPreviewParams(hmulti); }
		     set { TImageEnMultiContainer.TImageEnMultiSetPreviewParams(hmulti,(int)value); } 		     
	    }        
        
		/// <summary>
		///  returns general informations about image at position "Index", use this to get information about width, has, filename and so on.
		///  see <see cref="ImageInfoClass"/> for available properties.
		/// </summary>
		/// <param name="Index">the images's index (0..images.count)</param>
		/// <returns>An ImageInfoClass object which is a helper class to get and set properties of the image</returns>
		public ImageInfoClass GetImageInfo(int Index)
		{
           //it's safe to return a 'new object' every time cause there isn't no-way to store data into 
           //this object, this 'just' an utility class
		   return new ImageInfoClass(hmulti,Index) ;
		}    

	    /// <summary>
	    ///  insert a new empty image at position "index"
	    /// </summary>
		/// <param name="Index">the images's index (0..images.count)</param>
		public void InsertImage(int Index)
        {
           //TImageEnMultiInsertImage 
		   TImageEnMultiContainer.TImageEnMultiInsertImage(hmulti,Index);
        }

        
        /// <summary>
		/// swap the images located in index "Index" with the one in "Destination"
		/// </summary>
		/// <param name="Index">Index to be moved</param>
		/// <param name="Destination">Destination of move</param>
		public void MoveImage(int Index,int Destination)
        {
           //TImageEnMultiMoveImage 
		   TImageEnMultiContainer.TImageEnMultiMoveImage(hmulti,Index,Destination);
        }


        /// <summary>
        ///  append a new empty image
        /// </summary>
		/// <returns>index of the appended image</returns>
		public int AppendImage()
        {
           //TImageEnMultiAppendImage 
		   return TImageEnMultiContainer.TImageEnMultiAppendImage(hmulti);
        }


        /// <summary>
        ///  append a new image from file
        /// </summary>
		/// <param name="fileName">The filename which to load the image from</param>
		/// <returns>index of the first appended image, -1 on error</returns>
		public int AppendImage(string fileName   /* IOPath+IOFilename */)
        {
           //TImageEnMultiAppendImage2 
		   return TImageEnMultiContainer.TImageEnMultiAppendImage2(hmulti,fileName);
        }

        /// <summary>
        ///  append a new image
        /// </summary>
		/// <param name="width">The width of the image to be created</param>
		/// <param name="height">The height of the image to be created</param>
		/// <param name="pixelFormat">The pixel format of the image to be created</param>
		/// <returns>index of the first appended image, -1 on error</returns>
		public int AppendImage(int width,int height,IEImage.PixelFormat pixelFormat)
        {
           //TImageEnMultiAppendImage3 
		   return TImageEnMultiContainer.TImageEnMultiAppendImage3(hmulti,width,height,(int)pixelFormat);
        }

        /// <summary>
        ///  append a new image
        /// </summary>
		/// <param name="image">An IEImage object</param>
		/// <returns>index of the first appended image, -1 on error</returns>
		public int AppendImage(IEImage image)
        {
		   // Only the source view's handle is passed, so the IEImage must still be alive at the
		   // time of this call.
		   return TImageEnMultiContainer.TImageEnMViewAppendImage4(hmulti,image.hview);
        }


		/// <summary>
        ///  deletes image number "Index"
        /// </summary>
		/// <param name="Index">the images's index (0..images.count)</param>
		public void DeleteImage(int Index)
        {
           //TImageEnMultiDeleteImage 
		   TImageEnMultiContainer.TImageEnMultiDeleteImage(hmulti,Index);
        }

		/// <summary>
		///  image counter, a value from 0 to something
		/// </summary>
		[Browsable(false)]
		public int ImageCount
        {
           //TImageEnMultiImageCount 
		   get 
		   {  return TImageEnMultiContainer.TImageEnMultiGetImageCount(hmulti);}
        }          

				
		/// <summary>
        ///  copy an image the image located in index, plus all Xdpi Ydpi Jpeg Tiff informations
        /// </summary>
		/// <param name="index">Index to: source in a SetImage method</param>
		/// <param name="image">An IEImage object where the image should be copied</param>
		/// <param name="update">If true the image is set with SetImage, otherwise with SetImageEx</param>
		public void SetImage(int index,IEImage image,bool update)
        {
		    // The update flag picks between the SetImage and SetImageEx native entry points.
		    if (update) TImageEnMultiContainer.TImageEnMultiSetImage(hmulti,index,image.hview);
		    else TImageEnMultiContainer.TImageEnMultiSetImageEx(hmulti,index,image.hview);
        }
        public void SetImage(int index,IEImage image)
        {
		      TImageEnMultiContainer.TImageEnMultiSetImage(hmulti,index,image.hview);
        }        

        /// <summary>
        ///  Set image at index to another image content
        /// </summary>
		/// <param name="index">Index of the image to be changed</param>
		/// <param name="fileName">The filename where the source image resides</param>
		public void SetImage(int index,string fileName)
        {  TImageEnMultiContainer.TImageEnMultiSetImageFromFile(hmulti,index,fileName);
        }  

        /// <summary>
        ///  Set image at index to another image content
        /// </summary>
		/// <param name="index">Index of the image to be changed</param>
		/// <param name="fileName">The filename where the source image resides</param>
		/// <param name="sourceImageIndex">index of the source image in the target multi-image file</param>
		public void SetImage(int index,string fileName,int sourceImageIndex)
        {  TImageEnMultiContainer.TImageEnMultiSetImageFromFile2(hmulti,index,fileName,sourceImageIndex);
        }  

        /// <summary>
        ///  set new image contents for 'index' position from image 'fromX,fromY'
        /// </summary>
		/// <param name="index">Index of the image to be changed</param>
		/// <param name="image">An IEImage object where the image should be copied</param>
		/// <param name="x1">The first X coordiante of the selection rect</param>
		/// <param name="y1">The first Y coordiante of the selection rect</param>
		/// <param name="x2">The second X coordiante of the selection rect</param>
		/// <param name="y2">The second Y coordiante of the selection rect</param>
        public void SetImage(int index,IEImage image,int x1,int y1,int x2,int y2)
        {
		   TImageEnMultiContainer.TImageEnMultiSetImageRect(hmulti,index,image.hview,x1,y1,x2,y2);
        }

        public void SetImage(int index,Stream stream)
        {
			// The managed stream is wrapped for the native side and the wrapper is disposed right
			// after the call. If the native call throws, the wrapper is never disposed, because
			// there is no try/finally.
			TIEXStream tMemoryStream=new TIEXStream(stream);
            TImageEnMultiContainer.TImageEnMViewSetImageFromStream(hmulti,index,tMemoryStream.delphistream);  
            tMemoryStream.Dispose();          		
        }
                        
        /// <summary>
        ///  set new image contents for 'index' position from image 'fromX,fromY'
        /// </summary>
		/// <param name="index">Index of the image to be changed</param>
		/// <param name="width">The width of the image to be set</param>
		/// <param name="height">The height of the image to be set</param>
		/// <param name="pixelFormat">The pixel format of the image to be set</param>
        public void SetImage(int index,int width,int height,IEImage.PixelFormat pixelFormat)
        {
           TImageEnMultiContainer.TImageEnMViewSetImage(hmulti,index,width,height,(int)pixelFormat);
        }                        
        
		/// <summary>
		///  Remove all images from this object. Don't forget to free the memory!
		/// </summary>
		public void Clear()
        {
		   // Clear only empties the native list; ImageInfoClass objects handed out earlier still
		   // hold their old indexes.
		   TImageEnMultiContainer.TImageEnMultiClear(hmulti);
        }
 
        /// <summary>
		///  Defines a resample filters between: none, fast, medium, good.	
        /// </summary>
		[Browsable(false)]
		public IEResampleFilter ResampleFilter
        {
		   get
		   {  return (IEResampleFilter)TImageEnMultiContainer.TImageEnMultiGetThumbnailResampleFilter(hmulti);}
		    set
		   { TImageEnMultiContainer.TImageEnMultiSetThumbnailResampleFilter(hmulti,(int)value);}
        }

        /// <summary>
        ///  this is used to prealloc the internal memory stream (TMemoryStream), this value must be the max
        ///  expected memory allocation, or decrement the Grow property
        /// </summary>
        public void PrepareSpaceFor(int width,int height,int bitCount,int imageCount)
        {
           // The arguments describe the largest expected need. For example, 1000 images of 800x600
           // at 24 bits per pixel comes to about 1.44 MB each, about 1.44 GB in all.
           TImageEnMultiContainer.TImageEnMultiPrepareSpaceFor(hmulti,width,height,bitCount,imageCount);
        }
        
		/// <summary>
		/// When set to true that delete all corrupted images from the image list 
		/// </summary>
		[Browsable(false)]
		public bool RemoveCorrupted
        {
		   get
		   {  return TImageEnMultiContainer.TImageEnMultiGetRemoveCorrupted(hmulti);}
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetRemoveCorrupted(hmulti,value);}
        }
       
        /// <summary>
		/// Defines the maxim size (number of images) allowed in the internal thumbnail buffer. 
        /// </summary>
		[Browsable(false)]
		public int ImageCacheSize
        {
		   get { return TImageEnMultiContainer.TImageEnMultiGetImageCacheSize(hmulti);}
		   set { TImageEnMultiContainer.TImageEnMultiSetImageCacheSize(hmulti,value);}
        }   

		public string ExecuteOpenDialog(string  initialDir ,string  initialFileName, bool  alwaysAnimate , int  filterIndex ) {	
			// The native side allocates the returned string, and it must be freed with IEFreeMem
			// after it has been copied to a managed string. This overload passes empty filters and
			// title and turns multi-select off.
			IntPtr ptr=TImageEnMultiContainer.TImageEnMultiExecuteOpenDialog(hmulti,initialDir,initialFileName,alwaysAnimate,filterIndex,"","","",false);
			string str=Marshal.PtrToStringUni(ptr);
			TImageEnViewContainer.IEFreeMem(ptr);		   
		    return str;
		}

		public string ExecuteOpenDialog(string  initialDir ,string  initialFileName, bool  alwaysAnimate , int  filterIndex , 
		string  ExtendedFilters , string  Title , string  Filter) {		
			// The returned pointer is copied as a UTF-16 string first and only then freed;
			// reversing these two steps would read freed memory.
			IntPtr ptr=TImageEnMultiContainer.TImageEnMultiExecuteOpenDialog(hmulti,initialDir,initialFileName,alwaysAnimate,filterIndex,ExtendedFilters,Title,Filter,false);
			string str=Marshal.PtrToStringUni(ptr);
			TImageEnViewContainer.IEFreeMem(ptr);		   
		    return str;			
		}
		
		public string ExecuteOpenDialog(string  initialDir ,string  initialFileName, bool  alwaysAnimate , int  filterIndex , bool multiSelect) {	
			// With multiSelect set, the single returned string holds whatever the native dialog
			// reports for the chosen files.
			IntPtr ptr=TImageEnMultiContainer.TImageEnMultiExecuteOpenDialog(hmulti,initialDir,initialFileName,alwaysAnimate,filterIndex,"","","",multiSelect);
			string str=Marshal.PtrToStringUni(ptr);
			TImageEnViewContainer.IEFreeMem(ptr);		   
		    return str;
		}

		public string ExecuteSaveDialog(string  initialDir ,string  initialFileName, bool  alwaysAnimate , int  filterIndex) {	
			// The save dialog returns a native string by the same rule as the open dialog, so it
			// must be copied first and then freed.
			IntPtr ptr=TImageEnMultiContainer.TImageEnMultiExecuteSaveDialog(hmulti,initialDir,initialFileName,alwaysAnimate,filterIndex,"","","");
			string str=Marshal.PtrToStringUni(ptr);
			TImageEnViewContainer.IEFreeMem(ptr);		   
		    return str;
		}

		public string ExecuteSaveDialog(string  initialDir ,string  initialFileName, bool  alwaysAnimate , 
		int  filterIndex , string  ExtendedFilters , string  Title , string  Filter) {	
			IntPtr ptr=TImageEnMultiContainer.TImageEnMultiExecuteSaveDialog(hmulti,initialDir,initialFileName,alwaysAnimate,filterIndex,ExtendedFilters,Title,Filter);
			string str=Marshal.PtrToStringUni(ptr);
			TImageEnViewContainer.IEFreeMem(ptr);		   
		    return str;
		}
						
		/// <summary>
		/// Copy the image located in index to the IEImage.
		/// the image is first resampled (shrink only) to fit into the destination size.
		/// </summary>
		/// <param name="imageIndex">The image to copy</param>
		/// <param name="target">The target where to copy the image</param>		
		public void CopyTo(int imageIndex, IEImage target)
		{
			TImageEnMultiContainer.TImageEnMultiCopyImageToView(hmulti,imageIndex,target.hview);
		}
		
		/// <summary>
		/// Load images from file.
		/// </summary>
		/// <param name="fileName">Filename to be loaded</param>
		public void LoadImages(string fileName)
		{
			TImageEnMultiContainer.TImageEnMultiLoadFromFile(hmulti,fileName);
		}

		/// <summary>
		/// Load images from a memory buffer
		/// </summary>
		/// <param name="Buffer">A pointer to a memory area containing the image file bytes</param>
		/// <param name="BufferSize">The size in bytes of the memory area pointed by the Buffer parameter.</param>
		/// <param name="Format">The image format</param>		
		public void LoadImages(IntPtr Buffer, int BufferSize, IEFileFormats Format)
		{
			TImageEnMultiContainer.TImageEnMIOLoadFromBuffer(hmulti,Buffer,BufferSize,(int)Format);
		}

		/// <summary>
		/// Save images to file.
		/// </summary>
        /// <param name="fileName">Filename to be saved</param>
		public void SaveImages(string fileName)
		{
			TImageEnMultiContainer.TImageEnMultiSaveToFile(hmulti,fileName);
		}
		
		/// <summary>
		/// Save images to file.
		/// </summary>
        /// <param name="fileName">Filename to be saved</param>
        /// <param name="AVIcodec">Name of the codec to be used (will use first one supported by the OS if null or empty)</param>
        public void SaveImages(string fileName,string AVIcodec)
		{
			TImageEnMultiContainer.TImageEnMultiSaveToFileAVI(hmulti,fileName,AVIcodec);
		}
				
		/// <summary>
		/// Save images to a multipage TIFF file.
		/// </summary>
		/// <param name="fileName">Filename to be saved</param>
		/// <param name="saveSelected">if it is True then it saves only selected pages.</param>
		public void SaveImages(string fileName,bool saveSelected)
		{
			TImageEnMultiContainer.TImageEnMViewMIOSaveToFileTIFF(hmulti,fileName,saveSelected);
		}
        
		/// <summary>
		/// Load images from a stream
		/// </summary>
		/// <param name="stream">Data Stream</param>
		/// <param name="format">The stream format, GIF and TIFF are supported</param>		
	    public void LoadImages(Stream stream,IEFileFormats format)
	    {
		    TIEXStream tMemoryStream  = new TIEXStream(stream);
		    // Only GIF and TIFF are handled. Any other format loads nothing, but the wrapper is
		    // still disposed.
		    switch (format)
		    {
			    case IEFileFormats.GIF : TImageEnMultiContainer.TImageEnMViewMIOLoadFromStreamGif(hmulti,tMemoryStream.delphistream);	   
							             break;
			    case IEFileFormats.TIFF : TImageEnMultiContainer.TImageEnMViewMIOLoadFromStreamTIFF(hmulti,tMemoryStream.delphistream);	   
							             break;
		    }
		    tMemoryStream.Dispose();
	    }

		/// <summary>
		/// Load images from a file.
		/// </summary>
		/// <param name="fileName">Filename to be loaded</param>
		/// <param name="format">Specify the format of the file. If Unknown then it calls LoadFromFileIntelligent, else it calls LoadFromFileFormat</param>		
		public void LoadImages(string fileName,IEFileFormats format)
		{
			TImageEnMultiContainer.TImageEnMViewMIOLoadFromFileFormat(hmulti,fileName,(int)format);
		}
		
		/// <summary>
		/// Load images from a file.
		/// </summary>
		/// <param name="fileName">Filename to be loaded</param>
		/// <param name="detectFormat">If true it calls LoadFromFileIntelligent, comparing the image header with all provided loaders (normal) and load the file. 
		/// If false simple loads the image using default loader.</param>		
		public void LoadImages(string fileName,bool detectFormat)
		{
			// When detectFormat is false this falls back to the plain file overload instead of a
			// format-specific loader.
			if (detectFormat)
    	        TImageEnMultiContainer.TImageEnMViewMIOLoadFromFileAuto(hmulti,fileName);
		    else
		    	LoadImages(fileName);
		}
		
		/// <summary>
		/// Save images to a stream.
		/// </summary>
		/// <param name="stream">A stream where the image will be saved to</param>
        /// <param name="format">The stream format, GIF and TIFF are supported</param>		
        public void SaveImages(Stream stream,IEFileFormats format)
	    {
		    TIEXStream tMemoryStream  = new TIEXStream(stream);
		    // As with loading, any format other than GIF or TIFF writes nothing to the stream.
		    switch (format)
		    {   case IEFileFormats.GIF : TImageEnMultiContainer.TImageEnMViewMIOSaveToStreamGif(hmulti,tMemoryStream.delphistream);	   
							             break;
			    case IEFileFormats.TIFF : TImageEnMultiContainer.TImageEnMViewMIOSaveToStreamTIFF(hmulti,tMemoryStream.delphistream);	   
							             break;
		    }
		    tMemoryStream.Dispose();
	    }
	    
        /// <summary>
		/// Acquire a multipage source
		/// </summary>
        public bool AcquireFromWIA()
        {
           return TImageEnMultiContainer.TImageEnMViewMIOAcquireFromWIA(hmulti);
        }
        
        /// <summary>
		/// Select the WIA source
		/// </summary>
        public bool SelectWIASource()
        {
           return TImageEnMultiContainer.TImageEnMViewMIOSelectWIASource(hmulti);
        }

        /// <summary>
		/// Define the allocated size of the internal thread pool for multithread operations.
		/// </summary>
        public int ThreadPoolSize
        {
		   get { return TImageEnMultiContainer.TImageEnMViewGetThreadPoolSize(hmulti);}
		   set { TImageEnMultiContainer.TImageEnMViewSetThreadPoolSize(hmulti, value);}
        }

        /// <summary>
		/// Open the TWAIN source.
		/// </summary>
        public bool TWainAcquireOpen()
        {
           return TImageEnMultiContainer.TImageEnMViewMIOAcquireOpen(hmulti);
        }

        /// <summary>
		/// Close the source opened with TWainAcquireOpen.
		/// </summary>
        public void TWainAcquireClose()
        {
           TImageEnMultiContainer.TImageEnMViewMIOAcquireClose(hmulti);
        }

        /// <summary>
		/// Define if bmp images have to be adjusted during load before delivering images based on resolution info defined in the image.
		/// </summary>
        public bool AutoAdjustDPI
        {
		   get { return TImageEnMultiContainer.TImageEnMViewMIOGetAutoAdjustDPI(hmulti);}
		   set { TImageEnMultiContainer.TImageEnMViewMIOSetAutoAdjustDPI(hmulti, value);}
        }

        public void DuplicateCompressionInfo()
        {
           TImageEnMultiContainer.TImageEnMViewMIODuplicateCompressionInfo(hmulti);
        }

        public bool SimplifiedParamsDialogs
        {
		   get { return TImageEnMultiContainer.TImageEnMViewMIOGetSimplifiedParamsDialogs(hmulti);}
		   set { TImageEnMultiContainer.TImageEnMViewMIOSetSimplifiedParamsDialogs(hmulti, value);}
        }
        
        public void FillFromDirectory(string directory)
        {
           // The shorter overloads fill in false for unknown formats, false for format detection
           // and an empty filter mask.
           TImageEnMultiContainer.TImageEnMViewFillFromDirectory(hmulti,directory,false,false,"");
        }
        
        public void FillFromDirectory(string directory, bool allowUnknownFormats)
        {
           TImageEnMultiContainer.TImageEnMViewFillFromDirectory(hmulti,directory,allowUnknownFormats,false,"");
        }
        
        public void FillFromDirectory(string directory, bool allowUnknownFormats, bool detectFileFormat)
        {
           TImageEnMultiContainer.TImageEnMViewFillFromDirectory(hmulti,directory,allowUnknownFormats,detectFileFormat,"");
        }
        
        public void FillFromDirectory(string directory, bool allowUnknownFormats, bool detectFileFormat, string filterMask)
        {
           TImageEnMultiContainer.TImageEnMViewFillFromDirectory(hmulti,directory,allowUnknownFormats,detectFileFormat,filterMask);
        }

        /// <summary>
		/// Opens the dialog to show the preview of the document.
		/// </summary>
		/// <param name="taskName">It is a string that identifies univocally the preview dialog</param>
		/// <param name="printAnnotations">Set it to True to print annotations</param>
		public bool PrintPreviewDialog(string taskName ,bool printAnnotations)
        {
           // An empty caption is passed whenever none is given; the parameterless overload also
           // passes an empty task name and turns printing annotations off.
           return TImageEnMultiContainer.TImageEnMViewMIODoPrintPreviewDialog(hmulti,taskName,printAnnotations,"");
        }
        
		/// <summary>
		/// Opens the dialog to show the preview of the document.
		/// </summary>
		/// <param name="taskName">It is a string that identifies univocally the preview dialog</param>
		/// <param name="printAnnotations">Set it to True to print annotations</param>
		/// <param name="caption">This is a string that identifies dialog title</param>
        public bool PrintPreviewDialog(string taskName ,bool printAnnotations, string caption)
        {
           return TImageEnMultiContainer.TImageEnMViewMIODoPrintPreviewDialog(hmulti,taskName,printAnnotations,caption);
        }
        
        public bool PrintPreviewDialog()
        {
           return TImageEnMultiContainer.TImageEnMViewMIODoPrintPreviewDialog(hmulti,"",false,"");
        }

        /// <summary>
		/// Reset the printer. You may need it if you used multiple printers.
		/// </summary>
        public bool ResetPrinter
        {
		   get { return TImageEnMultiContainer.TImageEnMViewMIOGetResetPrinter(hmulti);}
		   set { TImageEnMultiContainer.TImageEnMViewMIOSetResetPrinter(hmulti, value);}
        }

        public void LoadImagesFromMediaFile(string fileName)
        {
           TImageEnMultiContainer.TImageEnMViewMIOLoadFromMediaFile(hmulti,fileName);
        }

		/// <summary>		
		/// Load a folder of images but load them only when the TImageEnMView is visible.
		/// </summary>
		/// <param name="fileName">The folder to load</param>
		public void GetImagesOnDemand(string fileName)
		{
			TImageEnMultiContainer.TImageEnMViewLoadFromFileOnDemand(hmulti,fileName);
		}
		
		/// <summary>
		/// When this property is set to True then EXIF thumbnails are loaded instead of the image itself. 
		/// </summary>
		public bool EnableLoadEXIFThumbnails
		{
			get
			{   return TImageEnMultiContainer.TImageEnMViewGetEnableLoadEXIFThumbnails(hmulti);}
			set
			{   TImageEnMultiContainer.TImageEnMViewSetEnableLoadEXIFThumbnails(hmulti,value);}
		}

		/// <summary>
		/// When this property is set to True, autorotation following Exif orientation field is done on images just after their loading. 
		/// </summary>
		public bool EnableAdjustOrientation
		{
			get
			{   return TImageEnMultiContainer.TImageEnMViewGetEnableAdjustOrientation(hmulti);}
			set
			{   TImageEnMultiContainer.TImageEnMViewSetEnableAdjustOrientation(hmulti,value);}
		}

		/// <summary>
		/// Defines the filter to be used when resampling (only) images to fit into the printable area. 
		/// </summary>
        public IEResampleFilter PrintingFilterOnSubsampling
        {
		    get
		    {  return (IEResampleFilter)TImageEnMultiContainer.TImageEnMViewMIOGetPrintingFilterOnSubsampling(hmulti);}
		    set
		    { TImageEnMultiContainer.TImageEnMViewMIOSetPrintingFilterOnSubsampling(hmulti,(int)value);}
        }      

		/// <summary>
        ///  This function get a remote file specified by URL and tries to load it automatically. You need a proper socket unit.
		/// </summary>
        public void LoadFromURL(string URL)
        {
           TImageEnMultiContainer.TImageEnMViewMIOLoadFromURL(hmulti,URL);
        }
		/// <summary>
        ///  causes the IEImageList to reload the image at the specified position
		/// </summary>
        public void ReloadImage(int imageIndex)
        {
           TImageEnMultiContainer.TImageEnMultiReloadImage(hmulti,imageIndex);
        }
		/// <summary>
        ///  Saves a snapshot of the ImageEnVect into a file. Internal cache (if any) is saved too.
		/// </summary>       
		public void SaveSnapshot(string fileName ,bool saveCache ,bool compressed ,bool saveParams)
        {
           TImageEnMultiContainer.TImageEnMViewSaveSnapshot(hmulti,fileName,saveCache,compressed,saveParams);
        }

		public void SaveSnapshot(string fileName ,bool saveCache ,bool compressed)
        {
           TImageEnMultiContainer.TImageEnMViewSaveSnapshot(hmulti,fileName,saveCache,compressed,false);
        }

		public void SaveSnapshot(string fileName)
        {
           // By default the snapshot includes the cache, is not compressed and leaves out the
           // parameters.
           TImageEnMultiContainer.TImageEnMViewSaveSnapshot(hmulti,fileName,true,false,false);
        }
        
		/// <summary>
        ///  Loads a snapshot of the ImageEnVect from a file (created by SaveSnapshot). Internal cache (if any) is loaded too.
		/// </summary>       
        public bool LoadSnapshot(string fileName)
        {
           return TImageEnMultiContainer.TImageEnMViewLoadSnapshot(hmulti,fileName);
        }
		/// <summary>
		/// Get the image located in index.
		/// </summary>
		/// <param name="index">The index of the image</param>
		/// <param name="fileName">The file/pathname of exported image</param>  
	   	public void GetImageToFile(int index,string fileName)
	   	{
		   	TImageEnMultiContainer.TImageEnMViewGetImageToFile(hmulti,index,fileName);
	   	}

		public void LoadFromFiles(string fileName, bool autoDetect, bool loadWhenViewed)
	   	{
		   	TImageEnMultiContainer.TImageEnMIOLoadFromFiles(hmulti,fileName,autoDetect,loadWhenViewed);
	   	}

		public void LoadFromFiles(string fileName)
	   	{
		   	// The short form turns off both auto-detection and load-on-view.
		   	TImageEnMultiContainer.TImageEnMIOLoadFromFiles(hmulti,fileName,false,false);
	   	}

		/// <summary>
		/// Print this IEImage using customized pagesize/pagemargins
		/// </summary>
		/// <param name="imageIndex">Index of image to be printed</param>
		/// <param name="marginLeft">Left page margin (inches)</param>
		/// <param name="marginTop">Top page margin (inches)</param>
		/// <param name="marginRight">Right page margin (inches)</param>
		/// <param name="marginBottom">Bottom page margin (inches)</param>
		/// <param name="verticalPos">Vertical position of image on page. See PrintVerticalPos</param>
		/// <param name="horizontalPos">Horizontal position of image on page. See PrintHorizontalPos</param>
		/// <param name="size">The size of the image. See PrintSize</param>
		/// <param name="specWidth">The image width (inches) to set when PrintSize is PrintSpecWidth or PrintSpecWidthHeight</param>
		/// <param name="specHeight">The image height (inches) to set when PrintSize is PrintSpecHeight or PrintSpecWidthHeight</param>
		/// <param name="gammaCorrection">Gamma correction applied to this image</param>
		public void PrintImage(int imageIndex,double marginLeft,double marginTop,double marginRight,double marginBottom,IEImage.PrintVerticalPos verticalPos, IEImage.PrintHorizontalPos horizontalPos, IEImage.PrintSize size, double specWidth, double specHeight, double gammaCorrection)
		{
			TImageEnMultiContainer.TImageEnMIOPrintImage(hmulti,imageIndex,marginLeft,marginTop,marginRight,marginBottom,(int)verticalPos,(int)horizontalPos,(int)size,specWidth,specHeight,gammaCorrection);
		}
		
		/// <summary>
		/// Print this image enlarged in a specified rectangle on a page. 
		/// </summary>
		/// <param name="imageIndex">Index of image to be printed</param>
		/// <param name="x">It is the X coordinate on the page (inches) to which on the left to begin with the image.</param>
		/// <param name="y">It is the Y coordinate on the page (inches) to which on the top to begin with the image.</param>
	    /// <param name="width">It is the width (inches) that the image should have on the page.</param>
		/// <param name="height">It is the height (inches) that the image should have on the page.</param>
		/// <param name="gammaCorrection">Gamma correction applied to this image</param>
		public void PrintImageAt(int imageIndex,double x,double y,double width, double height, double gammaCorrection)
		{
			TImageEnMultiContainer.TImageEnMIOPrintImagePos(hmulti,imageIndex,x,y,width,height,gammaCorrection);
		} 

		/// <summary>
		/// Executes the setup dialog of printer
		/// </summary>
		public bool PrinterSetup()
		{
			return TImageEnMultiContainer.TImageEnMViewMIOPrinterSetup(hmulti);
		}
		
		/// <summary>
		///  print images as a grid
		/// </summary>
		/// <param name="columns">Number of columns</param>
		/// <param name="rows">Number of rows</param>
		/// <param name="horizSpace">Horizontal space between images (inches)</param>
		/// <param name="vertSpace">Vertical space between images (inches)</param>
		/// <param name="printSelected">Print only selected images</param>
		/// <param name="marginLeft">Left page margin (inches)</param>
		/// <param name="marginTop">Top page margin (inches)</param>
		/// <param name="marginRight">Right page margin (inches)</param>
		/// <param name="marginBottom">Bottom page margin (inches)</param>
		/// <param name="drawBox">Specify if draws black box around a thumbnail to be printed properly</param>
		/// <param name="drawText">Specify if draws text near thumbnails</param>
		/// <param name="drawShadow">Specify if draws shadows</param>
		public void PrintImages(int columns, int rows, double horizSpace, double vertSpace, bool printSelected, double marginLeft, double marginTop, double marginRight, double marginBottom, bool drawBox, bool drawText, bool drawShadow)
		{
			TImageEnMultiContainer.TImageEnMViewMIOPrintImages(hmulti,columns,rows,horizSpace,vertSpace,printSelected,marginLeft,marginTop,marginRight,marginBottom,drawBox,drawText,drawShadow);
		}
   	 
	   	/// <summary>
	   	///  print images as a grid
	   	/// </summary>
	   	/// <param name="columns">Number of columns</param>
	   	/// <param name="rows">Number of rows</param>
		public void PrintImages(int columns, int rows)
		{
			// These defaults give half an inch of spacing, zero margins, all images rather than
			// only the selected ones, with a box and text but no shadow.
			TImageEnMultiContainer.TImageEnMViewMIOPrintImages(hmulti,columns,rows,0.5,0.5, false,0,0,0,0, true,true,false);
		}	   

        /// <summary>
        ///  Move the images to the front of the image with index=beforeIndex. The beforeIndex can't be a selected image
        /// </summary>
        /// <param name="beforeImage">Image index where to move images at</param>
        public void MoveSelectedImagesTo(int beforeImage)
        {
           // The target index must not belong to a selected image.
           TImageEnMultiContainer.TImageEnMViewMoveSelectedImagesTo(hmulti,beforeImage);
        }

        [Obsolete("This property is deprecated")]
		public bool LoadIconOnUnknownFormat
        {
		    // The same native function both reads and writes: the first bool picks set or get, and
		    // the value is ignored when getting.
		    get
		    {  return TImageEnMultiContainer.TImageEnMViewGetSetLoadIconOnUnknownFormat(hmulti,false,false);}
		    set
		    { TImageEnMultiContainer.TImageEnMViewGetSetLoadIconOnUnknownFormat(hmulti,true,value);}
        }  

        ///<summary>
        ///   returns the number of removed images
        /// </summary>
        public int RemoveBlankPages(double tolerance,bool complete,bool leftToRight)
        {
           return TImageEnMultiContainer.TImageEnMultiRemoveBlankPages(hmulti,tolerance,complete,leftToRight);
        }

		/// <summary>
		/// Define if malformed pages should be corrected while loading a TIFF file. Default is True.
		/// </summary>
		public bool AllowMalformedPages
		{
			// This uses the same get/set selector convention as LoadIconOnUnknownFormat.
			get
			{   return TImageEnMultiContainer.TImageEnMViewAllowMalformedPages(hmulti,false,false);}
			set
			{   TImageEnMultiContainer.TImageEnMViewAllowMalformedPages(hmulti,true,value);}
		}

        /// <summary>
        /// Define if the image cache is a file on disk or only in memory
        /// </summary>
        public bool ImageCacheUseDisk
        {
            get
            {   return TImageEnMultiContainer.TImageEnMViewImageCacheUseDisk(hmulti, false, false);}
            set
            {   TImageEnMultiContainer.TImageEnMViewImageCacheUseDisk(hmulti, true, value); }
        }
        
        /// <summary>
        /// Build a set of images which will morph from source image to target image
        /// </summary>
        /// <param name="source">Source image</param>
        /// <param name="target">Target image</param>
        /// <param name="framesCount">Number of morphed images</param>
        public void CreateMorphingSequence(IEImage source, IEImage target, int framesCount)
        {
           TImageEnMultiContainer.TImageEnMViewCreateMorphingSequence(hmulti, source.hview, target.hview, framesCount);
        }
        
        /// <summary>
        /// This object allows to set some Print-Preview related properties
        /// </summary>	     
	     public IOPrintPreviewParams PrintPreviewParams
	     {  get { return printpreviewparams; }
	     }
	     
        /// <summary>
        ///  This method cuts grid into small images  and appends them to this object.
        /// </summary>
        public int AppendSplit(IEImage sourceGrid, int cellWidth,int cellHeight,int maxCount)
        {
           return TImageEnMultiContainer.TImageEnMViewAppendSplit(hmulti,sourceGrid.hview,cellWidth,cellHeight,maxCount);
        }

        /// <summary>
        ///  This method cuts grid into small images  and appends them to this object.
        /// </summary>
        public int AppendSplit(IEImage sourceGrid, int cellWidth,int cellHeight)
        {
           // Passing 0 for maxCount is the form this overload uses when no limit is given.
           return TImageEnMultiContainer.TImageEnMViewAppendSplit(hmulti,sourceGrid.hview,cellWidth,cellHeight,0);
        }
        
        /// <summary>
        ///  Increments a counter which control refresh of the object.
        /// </summary>
        public void LockUpdate()
        {
           // The mode argument selects the action: 0 locks, 1 unlocks and returns the new count, 2
           // only reads the count. Lock and unlock calls must come in matching pairs.
           TImageEnMultiContainer.TImageEnMViewLockUpdate(hmulti,0);
        }        
        
        /// <summary>
        ///  Decrements a counter which control refresh of the object.
        /// </summary>
        public int UnLockUpdate()
        {
           return TImageEnMultiContainer.TImageEnMViewLockUpdate(hmulti,1);
        }        

        /// <summary>
        ///  Returns the counter (see LockUpdate)
        /// </summary>
        public int LockUpdateCount
        {
           get {  return TImageEnMultiContainer.TImageEnMViewLockUpdate(hmulti, 2);}
        }    

        /// <summary>
        ///  Returns the IEImage object at specified index.
        /// </summary>
        public IEImage GetImage(int index)
        {
	        // The native bitmap is attached to a new IEImage as an external bitmap rather than
	        // copied. The caller must hand it back through ReleaseImage with the same index.
	        ulong b=TImageEnMultiContainer.TImageEnMViewGetTIEBitmap(hmulti,index);
	        IEImage img=new IEImage();
	        TImageEnViewContainer.TImageEnViewSetExternalBitmap2(img.hview,b);
	        return img;
        }
        
		/// <summary>
        ///  Releases the IEImage object at specified index. (it must be previously got with GetImage)
        /// </summary>
        public void ReleaseImage(IEImage image,int index, bool saveChanges=true)
        {
           // The wrapper is disposed before the native list is told to release the bitmap, so that
           // it no longer refers to the bitmap when the list releases it.
           image.Dispose();
           TImageEnMultiContainer.TImageEnMViewReleaseBitmap(hmulti,index,saveChanges);
        }        
    }//IEImageList
	
	/// <summary>
	/// Class for SelectImageEvent event
	/// </summary> 
	public class IESelectImageEventArgs : EventArgs
	{
	/// <summary>
	   /// Defines the parameter (TIESelectImageEvent) of the event (TImageEnMView.SelectImageEvent) 
	/// </summary>
	public int  Index;			
			
			public IESelectImageEventArgs(int index)
			{
				Index=index;				
			}
	}

	/// <summary>
	/// Class for DrawImageEvent event
	/// </summary>
	public class IEDrawImageEventArgs : EventArgs
	{
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  Index;
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  Left;
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  Top;
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  X1;
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  Y1;
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  X2;
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public int  Y2;
		/// <summary>
	   /// Defines the parameter (Graphics) of the event (TImageEnMView.DrawImage) 
		/// </summary>
		public Graphics G;
           
			public IEDrawImageEventArgs(int index,int left,int top,int x1,int y1,int x2,int y2,Graphics g)
			{
				Index=index;
				Left=left;
				Top=top;
				X1=x1;
				Y1=y1;
				X2=x2;
				Y2=y2;
				G=g;
			}
	}
	
	/// <summary>
	/// Class for ImageIDRequestEvent event
	/// </summary>
	public class IEImageIDRequestEventArgs : EventArgs
	{
		/// <summary>
	   /// Defines the parameter (int) of the event (TImageEnMView.ImageIDRequest) 
		/// </summary>
	public int  ID;
	/// <summary>
	   /// Defines the parameter (TIEBitmap) of the event (TImageEnMView.ImageIDRequest) 
	/// </summary>
	public IEImage  Image;
			
			
			public IEImageIDRequestEventArgs(int id,IEImage image)
			{
				ID=id;				
				Image=image;
			}
	}

	
	/// <summary>
	/// Class for ImageAtPosQueryEvent event
	/// </summary>
	public class IEImageAtPosQueryEventArgs : EventArgs
	{	
		public int idx;
		public int x;
		public int y;			

		public IEImageAtPosQueryEventArgs(int idx_,int x_,int y_)
		{
			idx=idx_;
			x=x_;
			y=y_;
		}
	}	
	
	/// <summary>
	/// Class for ViewChange event
	/// </summary>
	public class IEViewChangeEventArgs : EventArgs
	{
		/// <summary>
	   /// Defines the parameter (TIEViewChanged) of the event (TImageEnView.ViewChange) 
		/// </summary>
	   public ViewChanged  Changed;
		/// <summary>
		/// The viewer reports either a scroll change or a zoom change.
		/// </summary>
		public enum ViewChanged
		{	   Scroll,Zoom
		}

		public IEViewChangeEventArgs(ViewChanged changed)
		{
			Changed=changed;
		}
	}

	public class IEAfterAcquireBitmapEventArgs : EventArgs
	{
        	public int Index;
			public IEAfterAcquireBitmapEventArgs(int index)
			{
				Index=index;
			}
	}
}

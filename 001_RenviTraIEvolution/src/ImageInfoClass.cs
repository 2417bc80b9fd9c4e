/*
 * ImageInfoClass gives per-image properties by storing only the native container handle and an
 * image index, and it caches no values. Each getter or setter forwards the handle, the index and a
 * small integer selector to one of a few native accessors. Integer fields use selectors 0 to 6,
 * the delay uses 7, and the three captions use 0 to 2. Because each read goes to the native side,
 * values always reflect the container's current state.
 */
namespace RenviTra.IEvolution
{
	/// Class <c>ImageInfo</c> contains image information about a TImageEnMView image
	public class ImageInfoClass
	{
		/// <summary>
		/// each ImageInfoClass represents a single image in a TImageEnMView
		/// </summary>
		private ulong hmulti;
		/// <summary>
		/// The index is fixed at construction, so after an insert, delete or move in the list this
		/// object addresses whichever image now sits at that position.
		/// </summary>
		private int idx; //index of this image in TImageEnMView
	
		/// <summary>
		/// Instances come from IEImageList.GetImageInfo, which passes its own handle.
		/// </summary>
		internal ImageInfoClass(ulong hMulti, int Idx)
		{
		  hmulti= hMulti; idx=Idx;
		}

		/// <summary>
		/// Width of this image
		/// </summary>
		public int Width
		{
			// Width, Height, XPosition, YPosition, Row, Col and ID all share this integer
			// accessor, differing only by selector 0 through 6.
			get
			{   return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,0);		
			} 
		}    
	
		/// <summary>
		/// Height of this image
		/// </summary>
		public int Height
		{
			get
			{   return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,1);				
			} 
		}
	
		/// <summary>
		/// X position of this image on the view
		/// </summary>
		public int XPosition
		{
			get
			{   return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,2);				
			} 		
		}  

		/// <summary>
		/// Y position of this image on the view
		/// </summary> 
		public int YPosition
		{
			get
			{   return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,3);				
			} 		
		}  
		public int Row
		{
			get
			{   return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,4);	
			}
		}  
		public int Col
		{
			get
			{
			   return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,5);	
			}
		}  
		public int ID
		{
		   get
		   {  return TImageEnMultiContainer.TImageEnMultiGetImageParamsInt(hmulti,idx,6);
		   } 
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetImageParamsInt(hmulti,idx,6,value);
		   } 
		} 
		public int Tag
		{
		   // Tag uses a combined native call where the bool picks read (false) or write (true);
		   // the read passes 0 in the value slot.
		   get
		   {  return TImageEnMultiContainer.TImageEnMViewImageTag_GetSet(hmulti,false,idx,0);
		   }
		   set
		   {  TImageEnMultiContainer.TImageEnMViewImageTag_GetSet(hmulti,true,idx,value);
		   }
		} 					
		public double DelayTime 
		{
		   // Selector 7 goes to the double-valued accessor pair rather than the integer one.
		   get
		   {  return TImageEnMultiContainer.TImageEnMultiGetImageParamsDouble(hmulti,idx,7);
		   } 
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetImageParamsDouble(hmulti,idx,7,value);
		   } 
		}				
		public string FileName
		{
		   get
		   {  byte[] buffer=new byte[256];
			  TImageEnMultiContainer.TImageEnMultiGetImageParamsStr(hmulti,idx,0,buffer);
			  return IEUtils.CreateStringFromByte(buffer);
		   } 
		   
		   // The setter hands the managed string straight to the native call, with no buffer.
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetImageParamsStr(hmulti,idx,0,value);
		   }
		}

		public int OriginalWidth
		{
			// Selector 0 returns the original width and 1 the original height.
			get
			{   return TImageEnMultiContainer.TImageEnMViewImageOriginalWidthHeight(hmulti,idx,0);		
			} 
		}    
	
		public int OriginalHeight
		{
			get
			{   return TImageEnMultiContainer.TImageEnMViewImageOriginalWidthHeight(hmulti,idx,1);				
			} 
		}
		
		public string TopText
		{
		   // Caption selectors are 0 for top, 1 for bottom and 2 for info text, each read through
		   // the same 256-byte buffer pattern as FileName.
		   get
		   {  byte[] buffer=new byte[256];
			  TImageEnMultiContainer.TImageEnMultiGetImageTextCaption(hmulti,idx,0,buffer);
			  return IEUtils.CreateStringFromByte(buffer);
		   } 
		   
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetImageTextCaption(hmulti,idx,0,value);
		   }
		}
		public string BottomText
		{
		   get
		   {  byte[] buffer=new byte[256];
			  TImageEnMultiContainer.TImageEnMultiGetImageTextCaption(hmulti,idx,1,buffer);
			  return IEUtils.CreateStringFromByte(buffer);
		   } 
		   
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetImageTextCaption(hmulti,idx,1,value);
		   }
		}		
		public string InfoText
		{
		   get
		   {  byte[] buffer=new byte[256];
			  TImageEnMultiContainer.TImageEnMultiGetImageTextCaption(hmulti,idx,2,buffer);
			  return IEUtils.CreateStringFromByte(buffer);
		   } 
		   
		   set
		   {  TImageEnMultiContainer.TImageEnMultiSetImageTextCaption(hmulti,idx,2,value);
		   }
		}
	   		
  	}//ImageInfoClass  
}

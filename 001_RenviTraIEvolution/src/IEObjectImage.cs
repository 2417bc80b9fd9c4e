/*
 * Wrapper for bitmap objects. Its constructors create or wrap the native object, and its methods
 * move image data between that object and an IEImage, a file or a stream. Every call addresses the
 * object by the owner's hview and this hobj.
 */
namespace RenviTra.IEvolution
{
    using System.IO;
    using System.Windows.Forms;

    public class IEObjectImage : IEObject
		{
            // Methods
            internal IEObjectImage(IEAnnotations Annotations, int Hobj) :
                base(Annotations, Hobj)
            {
                // Wraps an existing handle and rewrites its kind to Bitmap.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, Hobj, (int)IEObjectType.Bitmap);
            }
			public IEObjectImage(IEAnnotations Annotations) : 
				base(Annotations,-1)
			{
				TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, -1, (int)IEObjectType.Bitmap);
				this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
			}
			public IEObjectImage(IEAnnotations Annotations,bool fromSelectedArea) : 
				base(Annotations,-1)
			{
				// With fromSelectedArea, one native call with arguments 0 and false creates the
				// object and returns its handle, and no kind is set here. Otherwise it follows the
				// same path as the other public constructor.
				if (fromSelectedArea)
				{
					this.hobj = TImageEnViewContainer.TImageEnVectCreateImageFromSelectedArea(this.annotations.hview, 0, false);
				}
				else
				{
					TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, -1, (int)IEObjectType.Bitmap);
					this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
				}
			}
			public void CopyFromImage(IEImage source)
			{
				// Reads from the source image's native handle into this object.
				TImageEnViewContainer.TImageEnVectSetObjBitmap(this.annotations.hview, this.hobj, source.hview);
			}

			public void CopyToImage(IEImage destination)
			{
				// Writes this object's image into the destination's native handle.
				TImageEnViewContainer.TImageEnVectGetObjBitmap(this.annotations.hview, this.hobj, destination.hview);
			}

			public bool LoadImageFromFile(string fileName)
			{
				return TImageEnViewContainer.TImageEnVectSetObjBitmapFromFile(this.annotations.hview, this.hobj, fileName);
			}

				
			public bool LoadImageFromStream(System.IO.Stream stream, IEFileFormats format)
			{
				// The stream is wrapped in a TIEXStream only for the call and disposed once the
				// call returns.
				TIEXStream iexStream = new TIEXStream(stream);
				bool result = TImageEnViewContainer.TImageEnVectSetObjBitmapFromStream(this.annotations.hview, this.hobj, iexStream.delphistream, (int) format);
				iexStream.Dispose();
				return result;
			}
				
			public bool LoadImageFromStream(System.IO.Stream stream)
			{
				TIEXStream iexStream = new TIEXStream(stream);
				// Passes 0 where the other overload passes the format cast to int.
				bool result = TImageEnViewContainer.TImageEnVectSetObjBitmapFromStream(this.annotations.hview, this.hobj, iexStream.delphistream, 0);
				iexStream.Dispose();
				return result;
			}

			// Properties
			public bool DrawBorder
			{
				get
				{
					return TImageEnViewContainer.TImageEnVectGetObjBitmapBorder(this.annotations.hview, this.hobj);
				}
				set
				{
					TImageEnViewContainer.TImageEnVectSetObjBitmapBorder(this.annotations.hview, this.hobj, value);
				}
			}
		}
}

/*
 * Wrapper for box objects; its constructors set the native kind to Box, and it adds a highlight
 * flag.
 */
namespace RenviTra.IEvolution
{
    using System.Windows.Forms;

    public class IEObjectBox : IEObject
		{
            // Methods
            internal IEObjectBox(IEAnnotations Annotations, int Hobj) :
                base(Annotations, Hobj)
            {
                // Wraps an existing handle and rewrites its kind to Box.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, Hobj, (int)IEObjectType.Box);
            }
            public IEObjectBox(IEAnnotations Annotations) :
                base(Annotations, -1)
            {
                // The kind is written to handle -1 before AddNewObject, whose returned handle
                // replaces -1 in hobj.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, -1, (int)IEObjectType.Box);
                this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
            }

            // Properties
            public bool HighLight
            {
                get
                {
                    // Read and written on the native object at each access.
                    return TImageEnViewContainer.TImageEnVectGetObjBoxHighLight(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjBoxHighLight(this.annotations.hview, this.hobj, value);
                }
            }
        }
}

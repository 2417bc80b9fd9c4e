/*
 * Wrapper for arc objects; it adds no properties, only constructors that set the native kind to
 * Arc.
 */
namespace RenviTra.IEvolution
{
    using System.Windows.Forms;

    public class IEObjectArc : IEObject
		{
            // Methods
            internal IEObjectArc(IEAnnotations Annotations, int Hobj) :
                base(Annotations, Hobj)
            {
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, Hobj, (int)IEObjectType.Arc);
            }
            public IEObjectArc(IEAnnotations Annotations) :
                base(Annotations, -1)
            {
                // The kind is written to handle -1 first; AddNewObject then returns the new
                // handle, which replaces -1 in hobj.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, -1, (int)IEObjectType.Arc);
                this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
            }
        }
}

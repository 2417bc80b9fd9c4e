/*
 * Wrapper for ellipse objects; it adds no properties, only constructors that set the native kind
 * to Ellipse.
 */
namespace RenviTra.IEvolution
{
    using System.Windows.Forms;

    public class IEObjectEllipse : IEObject
		{
            // Methods
            internal IEObjectEllipse(IEAnnotations Annotations, int Hobj) :
                base(Annotations, Hobj)
            {
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, Hobj, (int)IEObjectType.Ellipse);
            }
            public IEObjectEllipse(IEAnnotations Annotations) :
                base(Annotations, -1)
            {
                // The kind is written to handle -1, then the handle AddNewObject returns replaces
                // -1 in hobj.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, -1, (int)IEObjectType.Ellipse);
                this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
            }
        }
}

/*
 * Wrapper for line objects, adding the shapes at each end and their size. As with the other kinds,
 * each property is a direct native get/set on this object's handle, and the constructors set the
 * native kind to Line.
 */
namespace RenviTra.IEvolution
{
    using System.Windows.Forms;

    public class IEObjectLine : IEObject
		{
            // Methods
            internal IEObjectLine(IEAnnotations Annotations, int Hobj) :
                base(Annotations, Hobj)
            {
                // Wraps an existing handle and rewrites its kind to Line.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, Hobj, (int)IEObjectType.Line);
            }
            public IEObjectLine(IEAnnotations Annotations) :
                base(Annotations, -1)
            {
                // The kind is written to handle -1 before AddNewObject, whose returned handle
                // replaces -1 in hobj.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, -1, (int)IEObjectType.Line);
                this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
            }

            // Properties
            public IEObjectShape ShapeBegin
            {
                get
                {
                    // The value is stored as an int natively and cast to IEObjectShape, so a
                    // native value with no enum member comes back as a bare number. ShapeEnd works
                    // the same way.
                    return (IEObjectShape) TImageEnViewContainer.TImageEnVectGetObjBeginShape(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjBeginShape(this.annotations.hview, this.hobj, (int) value);
                }
            }

            public IEObjectShape ShapeEnd
            {
                get
                {
                    return (IEObjectShape) TImageEnViewContainer.TImageEnVectGetObjEndShape(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjEndShape(this.annotations.hview, this.hobj, (int) value);
                }
            }

            public int ShapeWidth
            {
                get
                {
                    // Read and written as a plain int with no range check on this side;
                    // ShapeHeight is the same.
                    return TImageEnViewContainer.TImageEnVectGetObjShapeWidth(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjShapeWidth(this.annotations.hview, this.hobj, value);
                }
            }

            public int ShapeHeight
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjShapeHeight(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjShapeHeight(this.annotations.hview, this.hobj, value);
                }
            }
        }
}

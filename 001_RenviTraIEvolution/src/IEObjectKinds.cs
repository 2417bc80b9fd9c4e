/*
 * Six annotation kinds share one constructor path: each class passes its IEObjectType to
 * IEObjectOfKind, which gives that kind and the given handle to TImageEnVectSetObjKind on the
 * annotations' view. A handle of -1 makes a new object, whose handle then comes from
 * TImageEnVectAddNewObject and replaces hobj. Any other handle wraps an object the view already
 * holds. The internal constructors take such a handle, and the public ones always create.
 */
namespace RenviTra.IEvolution
{
    /// <summary>
    /// The annotation kinds that IEAnnotations.CreateObject makes beside line, box, ellipse, arc
    /// and bitmap. Each is built like IEObjectEllipse: the kind is set, then a new object is added.
    /// </summary>
    public class IEObjectOfKind : IEObject
		{
            internal IEObjectOfKind(IEAnnotations Annotations, int Hobj, IEObjectType kind) :
                base(Annotations, Hobj)
            {
                // The kind is sent before any object is added, so with Hobj -1 this call gets -1,
                // not the new object's handle.
                TImageEnViewContainer.TImageEnVectSetObjKind(this.annotations.hview, Hobj, (int)kind);
                // For any other handle, hobj is not changed here.
                if (Hobj == -1)
                    this.hobj = TImageEnViewContainer.TImageEnVectAddNewObject(this.annotations.hview);
            }
        }

    public class IEObjectText : IEObjectOfKind
		{
            internal IEObjectText(IEAnnotations Annotations, int Hobj) : base(Annotations, Hobj, IEObjectType.Text) { }
            public IEObjectText(IEAnnotations Annotations) : base(Annotations, -1, IEObjectType.Text) { }
        }

    public class IEObjectRuler : IEObjectOfKind
		{
            internal IEObjectRuler(IEAnnotations Annotations, int Hobj) : base(Annotations, Hobj, IEObjectType.Ruler) { }
            public IEObjectRuler(IEAnnotations Annotations) : base(Annotations, -1, IEObjectType.Ruler) { }
        }

    public class IEObjectPolyLine : IEObjectOfKind
		{
            internal IEObjectPolyLine(IEAnnotations Annotations, int Hobj) : base(Annotations, Hobj, IEObjectType.Polyline) { }
            public IEObjectPolyLine(IEAnnotations Annotations) : base(Annotations, -1, IEObjectType.Polyline) { }
        }

    public class IEObjectAngle : IEObjectOfKind
		{
            internal IEObjectAngle(IEAnnotations Annotations, int Hobj) : base(Annotations, Hobj, IEObjectType.Angle) { }
            public IEObjectAngle(IEAnnotations Annotations) : base(Annotations, -1, IEObjectType.Angle) { }
        }

    public class IEObjectMemo : IEObjectOfKind
		{
            internal IEObjectMemo(IEAnnotations Annotations, int Hobj) : base(Annotations, Hobj, IEObjectType.Memo) { }
            public IEObjectMemo(IEAnnotations Annotations) : base(Annotations, -1, IEObjectType.Memo) { }
        }

    public class IEObjectLineLabel : IEObjectOfKind
		{
            /// <summary>
            /// An existing object is not replaced, but its kind is still set to LineLabel by the
            /// shared constructor.
            /// </summary>
            internal IEObjectLineLabel(IEAnnotations Annotations, int Hobj) : base(Annotations, Hobj, IEObjectType.LineLabel) { }
            public IEObjectLineLabel(IEAnnotations Annotations) : base(Annotations, -1, IEObjectType.LineLabel) { }
        }
}

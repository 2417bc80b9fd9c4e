/*
 * Base wrapper for one native annotation object, addressed by its owner's hview and its own
 * integer hobj. Every property reads or writes the native object through TImageEnViewContainer on
 * each access, and only the shadow wrapper is held on the managed side. Subclasses add
 * kind-specific properties and, in their public constructors, replace hobj with the handle of a
 * newly added native object. IEAnnotations caches these wrappers by hobj.
 */
namespace RenviTra.IEvolution
{
    using System;
    using System.Windows.Forms;

    public class IEObject
        {
            // Methods
            internal IEObject(IEAnnotations Annotations, int Hobj)
            {
                this.hobj = Hobj;
                this.annotations = Annotations;
                // The shadow gets its own copy of the handle given here; a later change to hobj
                // does not reach it.
                this.shadow = new IEObjectShadow(this.annotations.hview, this.hobj);
            }

            // Properties
            private int Index
            {
                get
                {
                    // The native position of this object in the view's list, read fresh on each
                    // access.
                    return TImageEnViewContainer.TImageEnVectGetIndexFromObj(this.annotations.hview, this.hobj);
                }
            }

            public IERGB PenColor
            {
                get
                {
                    // The native call fills the color by reference; the setter passes the IERGB
                    // value.
                    IERGB color = new IERGB();
                    TImageEnViewContainer.TImageEnVectGetObjPenColor(this.annotations.hview, this.hobj, ref color);
                    return color;
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjPenColor(this.annotations.hview, this.hobj, value);
                }
            }

            public IEPenStyles PenStyle
            {
                get
                {
                    return (IEPenStyles) TImageEnViewContainer.TImageEnVectGetObjPenStyle(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjPenStyle(this.annotations.hview, this.hobj, (int) value);
                }
            }

            public int PenWidth
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjPenWidth(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjPenWidth(this.annotations.hview, this.hobj, value);
                }
            }

            public IERGB BrushColor
            {
                get
                {
                    IERGB color = new IERGB();
                    TImageEnViewContainer.TImageEnVectGetObjBrushColor(this.annotations.hview, this.hobj, ref color);
                    return color;
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjBrushColor(this.annotations.hview, this.hobj, value);
                }
            }

            public IEBrushStyles BrushStyle
            {
                get
                {
                    return (IEBrushStyles) TImageEnViewContainer.TImageEnVectGetObjBrushStyle(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjBrushStyle(this.annotations.hview, this.hobj, (int) value);
                }
            }

            public int Left
            {
                get
                {
                    // Position and size are read and written one value at a time; Rect below gets
                    // or sets all four in one call.
                    return TImageEnViewContainer.TImageEnVectGetObjLeft(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjLeft(this.annotations.hview, this.hobj, value);
                }
            }

            public int Top
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjTop(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjTop(this.annotations.hview, this.hobj, value);
                }
            }

            public int Width
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjWidth(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjWidth(this.annotations.hview, this.hobj, value);
                }
            }

            public int Height
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjHeight(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjHeight(this.annotations.hview, this.hobj, value);
                }
            }

            public int ID
            {
                get
                {
                    // IEAnnotations.GetObjectFromID looks this value up, and it is read through a
                    // separate native call from hobj.
                    return TImageEnViewContainer.TImageEnVectGetObjID(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjID(this.annotations.hview, this.hobj, value);
                }
            }

            public IEObjectStyles Style
            {
                get
                {
                    return (IEObjectStyles) TImageEnViewContainer.TImageEnVectGetObjStyle(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjStyle(this.annotations.hview, this.hobj, (int) value);
                }
            }

            public int Transparency
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjTransparency(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjTransparency(this.annotations.hview, this.hobj, value);
                }
            }

            public string Name
            {
                get
                {
                    // A fixed 256-byte buffer is filled by the native call and turned into a
                    // string by IEUtils.CreateStringFromByte, so the getter reads at most 256
                    // bytes.
                    byte[] buffer = new byte[0x100];
                    TImageEnViewContainer.TImageEnVectGetObjName(this.annotations.hview, this.hobj, buffer);
                    return IEUtils.CreateStringFromByte(buffer);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjName(this.annotations.hview, this.hobj, value);
                }
            }

            public IEObjectShadow Shadow
            {
                get
                {
                    // Returns the single IEObjectShadow built in the constructor, not a new
                    // wrapper per call.
                    return this.shadow;
                }
            }

            public IERect Rect
            {
                get
                {
                    IERect rect = new IERect();
                    TImageEnViewContainer.TImageEnVectGetObjRect(this.annotations.hview, this.hobj, ref rect);
                    return rect;
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjRect(this.annotations.hview, this.hobj, value);
                }
            }

            public void SetInFronOf(IEObject obj)
            {
                // obj's handle is used with this object's hview, so obj is expected to belong to
                // the same IEAnnotations.
                TImageEnViewContainer.TImageEnVectSetObjFrontOf(this.annotations.hview, this.hobj, obj.hobj);
            }
            public void SetBackTo(IEObject obj)
            {
                // The other object's handle is paired with this object's hview, as in SetInFronOf.
                TImageEnViewContainer.TImageEnVectSetObjBackTo(this.annotations.hview, this.hobj, obj.hobj);
            }
            // -- Selection --
            public bool Selected
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectIsSelObject(this.annotations.hview, this.hobj);
                }
                set
                {
                    // true adds this object to the native selection; false unselects only this
                    // object.
                    if (value)
                    {
                        TImageEnViewContainer.TImageEnVectAddSelObject(this.annotations.hview, this.hobj);
                    }
                    else
                    {
                        TImageEnViewContainer.TImageEnVectUnSelObject(this.annotations.hview, this.hobj);
                    }
                }
            }

            public void CopyTo(IEAnnotations target)
            {
                // Copies into the target's view; the target's wrapper cache is not updated, so the
                // copy gets a wrapper on first lookup.
                TImageEnViewContainer.TImageEnVectCopyObjectTo(this.annotations.hview, this.hobj, target.hview);
            }

            //-- Handling --
            public double GetObjectDiagonalLen
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjDiagLen(this.annotations.hview, this.hobj);
                }
            }

            public void Rotate(double angle, IERCenter center)
            {
                // The angle is passed as given, and center as its int value.
                TImageEnViewContainer.TImageEnVectRotateObject(this.annotations.hview, this.hobj, angle, (int) center);
            }

            public bool MaintainAspectRatio
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjAspectRatio(this.annotations.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjAspectRatio(this.annotations.hview, this.hobj, value);
                }
            }

            // -- Rendering/Merging --
            public bool IsVisible()
            {
                return TImageEnViewContainer.TImageEnVectObjIsVisible(this.annotations.hview, this.hobj);
            }
            public RenderOperation BlendOperation
            {
                get
                {
                    // The native call takes a flag: false with a dummy 0 reads the value, and true
                    // writes it. Layer uses the same pattern.
                    return (RenderOperation) TImageEnViewContainer.TImageenVectObjBlendOperation(this.annotations.hview, this.hobj, false, 0);
                }
                set
                {
                    TImageEnViewContainer.TImageenVectObjBlendOperation(this.annotations.hview, this.hobj, true, (int) value);
                }
            }

            public int Layer
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectObjLayer(this.annotations.hview, this.hobj, false, 0);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectObjLayer(this.annotations.hview, this.hobj, true, value);
                }
            }

            public void StretchTextRect()
            {
                TImageEnViewContainer.TImageEnVectStretchTextRect(this.annotations.hview, this.hobj);
            }

            // Fields
            internal int hobj;
            /// <summary>
            /// The owner; its hview is used for every native call on this object.
            /// </summary>
            internal IEAnnotations annotations;
            /// <summary>
            /// Created once per wrapper and returned by Shadow.
            /// </summary>
            internal IEObjectShadow shadow;
        }
}

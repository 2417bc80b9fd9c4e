/*
 * Groups the soft-shadow settings of one annotation object. It stores its own copies of the view
 * and object handles and passes them to each native get/set, so it always addresses the handle it
 * was built with. Radius is a double and both offsets are ints, matching the native calls.
 */
namespace RenviTra.IEvolution
{
    using System.Windows.Forms;

    public class IEObjectShadow
        {
            // Methods
            internal IEObjectShadow(ulong Hview, int Hobj)
            {
                // Both handles are fixed here, and no member of this class changes them later.
                this.hview = Hview;
                this.hobj = Hobj;
            }

            // Properties
            public bool Enabled
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjSoftShadowEnabled(this.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjSoftShadowEnabled(this.hview, this.hobj, value);
                }
            }

            public double Radius
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjSoftShadowRadius(this.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjSoftShadowRadius(this.hview, this.hobj, value);
                }
            }

            public int OffsetX
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjSoftShadowOffsetX(this.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjSoftShadowOffsetX(this.hview, this.hobj, value);
                }
            }

            public int OffsetY
            {
                get
                {
                    return TImageEnViewContainer.TImageEnVectGetObjSoftShadowOffsetY(this.hview, this.hobj);
                }
                set
                {
                    TImageEnViewContainer.TImageEnVectSetObjSoftShadowOffsetY(this.hview, this.hobj, value);
                }
            }

            // Fields
            internal ulong hview;
            /// <summary>
            /// A copy of the owning object's handle, taken when IEObject built this shadow.
            /// </summary>
            internal int hobj;
        }
}

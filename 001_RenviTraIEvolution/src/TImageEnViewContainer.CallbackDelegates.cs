/*
 * Declares nested void delegate signatures for view, selection, object, mouse, progress, layer and
 * DShow notifications; every parameter is an int or a double.
 */
using System.Windows.Forms;
namespace RenviTra.IEvolution
{
    internal partial class TImageEnViewContainer
    {
        internal delegate void OnViewChangeCallBack(int change);
        internal delegate void OnSelectionChangedCallBack();
        internal delegate void OnSelectionChangingCallBack();
        internal delegate void OnClickCallBack();
        internal delegate void OnDblClickCallBack();

        /// <summary>
        /// Object callbacks identify the object by an int handle, hobj, not by a managed reference.
        /// </summary>
        internal delegate void OnNewObjectCallBack(int hobj);
        internal delegate void OnUserSelectObjectCallBack(int hobj);
        internal delegate void OnUserDeSelectObjectCallBack(int hobj);
        internal delegate void OnSelectObjectCallBack();
        internal delegate void OnObjectOverCallBack(int hobj);
        internal delegate void OnObjectDblClickCallBack(int hobj);

        /// <summary>
        /// Button and shift arrive as plain ints, not as Windows Forms MouseButtons or Keys values.
        /// </summary>
        internal delegate void OnMouseCallBack(int button, int shift, int x, int y);
        internal delegate void OnProgressCallBack(int percentage);
        internal delegate void OnFinishWorkCallBack();

        internal delegate void OnDragLenEndCallBack(double Value);
        internal delegate void OnDrawLayerCallBack(int layer);
        /// <summary>
        /// Layer notifications carry the layer index and the event code as ints.
        /// </summary>
        internal delegate void OnLayerNotifyCallBack(int layer, int ev);

        internal delegate void OnDShowEventCallBack();
        internal delegate void OnDShowNewFrameCallBack();

        public TImageEnViewContainer()
        { }
    }
}

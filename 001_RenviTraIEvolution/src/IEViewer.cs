using System.Windows.Forms;

namespace RenviTra.IEvolution
{
	/// <summary>
	/// The control that shows an IEImage; its image lives as long as the control.
	/// </summary>
	public class IEViewer : Control
	{
		private IEImage image = new IEImage();

		public IEImage Image { get { return image; } }

		protected override void Dispose(bool disposing)
		{
			if (disposing) image.Dispose();
			base.Dispose(disposing);
		}
	}
}

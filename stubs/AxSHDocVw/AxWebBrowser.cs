// Stand-in for the hosted web browser control (an ActiveX wrapper) that 002_FCDemoNET calls, written
// from its calls: a plain control that shows the address Navigate was asked for; it loads nothing.
using System.Drawing;
using System.Windows.Forms;

namespace AxSHDocVw
{
	public class AxWebBrowser : Control
	{
		public AxWebBrowser()
		{
			BackColor = Color.White;
			SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
		}

		/// <summary>The address last asked for.</summary>
		string LocationURL { get; set; } = "";

		public void Navigate(string url)
		{
			LocationURL = url ?? "";
			Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
			TextRenderer.DrawText(e.Graphics, LocationURL, Font, ClientRectangle, ForeColor,
				TextFormatFlags.WordBreak | TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
		}
	}
}

using System;
using System.Windows.Forms;

namespace FCDemoNET
{
	/// <summary>
	/// Rich text editor hosted in the nodes the user draws in the control diagram sample.
	/// </summary>
	public class RichEdit : System.Windows.Forms.RichTextBox
	{
		public RichEdit()
		{
			this.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.Text = "Type here";
		}
	}
}

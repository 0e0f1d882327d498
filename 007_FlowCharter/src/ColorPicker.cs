namespace FlowCharter
{
	using System.Drawing;
	using System.Windows.Forms;
	
	/// <summary>
	/// Button control which allows the user to edit
	/// the color its backrgound is set to.
	/// </summary>
	public class ColorPicker : Button
	{
		/// <summary>
		/// Private data member for the Color property
		/// </summary>
		private System.Drawing.Color _color;
		
		/// <summary>
		/// Initializes a new instance of the ColorPicker class.
		/// </summary>
		public ColorPicker() : base()
		{
		}

		/// <summary>
		/// Gets or sets the color the button's backround is set to.
		/// </summary>
		public Color Color
		{
			get { return _color; }
			set 
			{
				_color = value;
				base.Invalidate();
			}
		}

		/// <summary>
		/// Paint the button's background with it's Color property value.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint (e);
			Rectangle rect = Bounds;
			// Bounds is in parent coordinates. Moving it to the origin, for example from (40,10)
			// to (0,0), gives the client rectangle.
			rect.Offset(-rect.Left, - rect.Top);
			SolidBrush brush = new SolidBrush(Color);
			Pen black = new Pen(Color.Black, 0);
			// DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the right
			// and bottom border visible.
			rect.Width -= 1;
			rect.Height -= 1;
			e.Graphics.FillRectangle(brush, rect);
			e.Graphics.DrawRectangle(black, rect);
			black.Dispose();
			brush.Dispose();
		}

	}
}

/*
 * Draws a two-page photo album control. The left page shows the current page's picture, tilted by
 * that page's angle, and the right page shows its text. Previous and next arrows in the bottom
 * corners step through the pages. Pages live in a nested PageList, and the control handles the
 * list's add, remove and clear events to keep the current index in step. Each Page raises Changed
 * when edited, so the current one repaints. The background and arrow images come from three hidden
 * PictureBoxes, and OnPaint and OnMouseDown compute the same layout from the client size, so the
 * two must change together.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace MindFusion.Controls
{
	public class PhotoAlbum : System.Windows.Forms.Control
	{
		public PhotoAlbum()
		{
			// Enables double buffering.
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.ResizeRedraw, true);
			SetStyle(ControlStyles.Selectable, true);

			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			_pages = new PageList();
			_pages.PageAdded += new PageAdded(OnPageAdded);
			_pages.PageRemoved += new PageRemoved(OnPageRemoved);
			_pages.Cleared += new Cleared(OnPagesCleared);

			// -1 marks that there is no current page; the CurrentPage setter also turns any
			// out-of-range index into it.
			_currentPage = -1;
		}

		void OnPageAdded(object sender, PageEventArgs e)
		{
			// subscribe to the page changed event
			e.Page.Changed += new PageChanged(OnPageChanged);

			// if the page was added before the current page, update the current 
			// page position
			if (e.Position <= _currentPage)
				CurrentPage += 1;

			// if the only page in the album has been added, reset the current page
			// position to 1st
			if (_pages.Count == 1)
				CurrentPage = 0;
		}

		void OnPageRemoved(object sender, PageEventArgs e)
		{
			// unsubscribe from the page changed event
			e.Page.Changed -= new PageChanged(OnPageChanged);

			// if the removed page was before the current page, update the current 
			// page position
			if (e.Position <= _currentPage)
			{
				// This keeps the same page shown: current 3 with a removal at index 1 becomes 2,
				// and if the current page itself was removed, the one before it becomes current.
				CurrentPage -= 1;
				// the removed page was the first and current one: the page that took its
				// place becomes current (none when the album is now empty)
				if (_currentPage == -1)
					CurrentPage = 0;
			}
		}

		void OnPagesCleared(object sender, EventArgs e)
		{
			// reset the current page position
			CurrentPage = -1;
		}

		void OnPageChanged(object sender, EventArgs e)
		{
			// if the changed page is the current page, refresh it
			if (_pages.IndexOf((PhotoAlbum.Page)sender) == _currentPage)
				Invalidate();
		}

		public void PreviousPage()
		{
			// Stops at the first page, and also when the index is -1 in an empty album.
			if (_currentPage <= 0)
				return;

			CurrentPage -= 1;
		}

		public void NextPage()
		{
			// With no pages Count - 1 is -1, so -1 >= -1 returns and nothing changes.
			if (_currentPage >= _pages.Count - 1)
				return;

			CurrentPage += 1;
		}

		public int CurrentPage
		{
			get
			{
				return _currentPage;
			}
			set
			{
				// The equality test runs before clamping, so setting the current value again skips
				// the repaint.
				if (_currentPage == value)
					return;

				_currentPage = value;

				// Any index outside 0..Count-1 becomes -1, e.g. 5 with three pages; OnPaint
				// indexes _pages only when the value is 0 or more.
				if (_currentPage < 0 || _currentPage >= _pages.Count)
					_currentPage = -1;

				Invalidate();
			}
		}

		public PageList Pages
		{
			get
			{
				return _pages;
			}
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(PhotoAlbum));
			this._picLeft = new System.Windows.Forms.PictureBox();
			this._picRight = new System.Windows.Forms.PictureBox();
			this._picBook = new System.Windows.Forms.PictureBox();
			this.SuspendLayout();
			// 
			// _picLeft
			// 
			this._picLeft.BackColor = System.Drawing.Color.Transparent;
			this._picLeft.Image = ((System.Drawing.Image)(resources.GetObject("_picLeft.Image")));
			this._picLeft.Location = new System.Drawing.Point(114, 17);
			this._picLeft.Name = "_picLeft";
			this._picLeft.Size = new System.Drawing.Size(32, 32);
			this._picLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
			this._picLeft.TabIndex = 0;
			this._picLeft.TabStop = false;
			this._picLeft.Visible = false;
			// 
			// _picRight
			// 
			this._picRight.BackColor = System.Drawing.Color.Transparent;
			this._picRight.Image = ((System.Drawing.Image)(resources.GetObject("_picRight.Image")));
			this._picRight.Location = new System.Drawing.Point(17, 17);
			this._picRight.Name = "_picRight";
			this._picRight.Size = new System.Drawing.Size(32, 32);
			this._picRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
			this._picRight.TabIndex = 1;
			this._picRight.TabStop = false;
			this._picRight.Visible = false;
			// 
			// _picBook
			// 
			this._picBook.BackColor = System.Drawing.Color.Transparent;
			this._picBook.Image = ((System.Drawing.Image)(resources.GetObject("_picBook.Image")));
			this._picBook.Location = new System.Drawing.Point(204, 17);
			this._picBook.Name = "_picBook";
			this._picBook.Size = new System.Drawing.Size(32, 32);
			this._picBook.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
			this._picBook.TabIndex = 2;
			this._picBook.TabStop = false;
			this._picBook.Visible = false;
			// 
			// Album
			// 
			this.Controls.Add(this._picBook);
			this.Controls.Add(this._picRight);
			this.Controls.Add(this._picLeft);
			this.Name = "Album";
			this.Size = new System.Drawing.Size(456, 344);
			this.ResumeLayout(false);
		}
		#endregion

		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			// The outer container restores the caller's Graphics state at the end, after the
			// smoothing and rotation changes below.
			GraphicsContainer container = g.BeginContainer();

			// set quality rendering
			g.SmoothingMode = SmoothingMode.AntiAlias;

			Rectangle rect = ClientRectangle;

			// draw the background image
			Image background = _picBook.Image;
			// Stretches the whole background image over the client area without keeping its aspect
			// ratio.
			g.DrawImage(background, rect, 0, 0, background.Width, background.Height, GraphicsUnit.Pixel);

			// the images for the left and the right buttons are assumed to have the same size
			ImageAttributes transparent = new ImageAttributes();
			// Arrow pixels from (240,240,240) up to white are drawn transparent.
			transparent.SetColorKey(Color.FromArgb(240, 240, 240), Color.White, ColorAdjustType.Bitmap);

			// draw the left and the right buttons
			Image imageLeft = _picLeft.Image;
			Image imageRight = _picRight.Image;
			int widthButton = _picLeft.Image.Width;
			int heightButton = _picLeft.Image.Height;

			// With a 456x344 client, marginX is 22 and marginY is 34. With 32-pixel arrows the
			// left page is at 22,34 and sized 184x244, and the right page starts at 250 and ends
			// 22 pixels from the right edge.
			int marginX = rect.Width / 20;
			int marginY = rect.Height / 10;
			Rectangle rectPage1 = new Rectangle(marginX, marginY, 
				rect.Width / 2 - 2 * marginX, 
				rect.Height - 2 * marginY - heightButton);
			Rectangle rectPage2 = rectPage1;
			rectPage2.Offset(2 * marginX + rectPage1.Width, 0);

			// The arrows sit marginY above the bottom edge and marginX in from each side;
			// OnMouseDown hit-tests these same rectangles.
			g.DrawImage(imageLeft, new Rectangle(marginX, rect.Height - heightButton - marginY, widthButton, heightButton), 
				0, 0, widthButton, heightButton, GraphicsUnit.Pixel, transparent);
			g.DrawImage(imageRight, new Rectangle(rect.Width - widthButton - marginX, rect.Height - heightButton - marginY, widthButton, heightButton), 
				0, 0, widthButton, heightButton, GraphicsUnit.Pixel, transparent);

			// draw the current page image and text
			if (_currentPage >= 0)
			{
				Pen pen = new Pen(ForeColor, 1.2F);
				Brush brush = new SolidBrush(ForeColor);

				PhotoAlbum.Page page = _pages[_currentPage];

				GraphicsContainer c = g.BeginContainer();
				g.SmoothingMode = SmoothingMode.AntiAlias;
				// Rotates about the centre of the left page by page.Angle degrees: the centre is
				// moved to the origin, rotated, then moved back.
				g.TranslateTransform(rectPage1.Left + rectPage1.Width / 2, rectPage1.Top + rectPage1.Height / 2);
				g.RotateTransform(page.Angle);
				g.TranslateTransform(-rectPage1.Left - rectPage1.Width / 2, -rectPage1.Top - rectPage1.Height / 2);
				// The frame follows the fitted image rectangle, not the page, so it tilts with the
				// picture.
				Rectangle r = DrawPicture(g, page.Image, rectPage1);
				g.DrawRectangle(pen, r);
				// Ending the nested container undoes the rotation before the text and numbers are
				// drawn.
				g.EndContainer(c);

				StringFormat sf = new StringFormat();
				sf.Alignment = StringAlignment.Center;
				sf.LineAlignment = StringAlignment.Center;

				g.DrawString(page.Text, Font, brush, RectangleF.FromLTRB(rectPage2.Left, rectPage2.Top, rectPage2.Right, rectPage2.Bottom), sf);

				// draw numbers of the pages
				RectangleF pageNumRect = new RectangleF(rectPage1.Left, rectPage1.Bottom, rectPage1.Width, heightButton);
				// Each album entry spans two printed pages, so index n shows 2n+1 and 2n+2; for
				// example, index 1 shows 3 and 4.
				int i = _currentPage * 2 + 1;
				string text = "- " + i.ToString() + " -";
				g.DrawString(text, Font, brush, pageNumRect, sf);

				pageNumRect.Offset(2 * marginX + pageNumRect.Width, 0);
				i++;
				text = "- " + i.ToString() + " -";
				g.DrawString(text, Font, brush, pageNumRect, sf);

				sf.Dispose();
				brush.Dispose();
				pen.Dispose();
			}
			transparent.Dispose();
			
			g.EndContainer(container);
		}

		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
				Rectangle rectClient = this.ClientRectangle;

				// the images for the left and the right buttons are assumed to have the same size
				int widthButton = _picLeft.Image.Width;
				int heightButton = _picLeft.Image.Height;

				// This repeats OnPaint's layout math so that clicks land on the arrows where they
				// are drawn.
				int marginX = rectClient.Width / 20;
				int marginY = rectClient.Height / 10;
				Rectangle rectLeft = new Rectangle(marginX, rectClient.Height - heightButton - marginY, widthButton, heightButton);
				Rectangle rectRight = new Rectangle(rectClient.Width - widthButton - marginX, rectClient.Height - heightButton - marginY, widthButton, heightButton);

				Point point = new Point(e.X, e.Y);
				// The left arrow goes back and the right arrow goes forward; each stops at its end
				// of the album.
				if (rectLeft.Contains(point))
				{
					PreviousPage();
				}
				else if (rectRight.Contains(point))
				{
					NextPage();
				}
			}
		}

		/// <summary>
		/// Fits pict inside rect, keeping its aspect ratio and centring it along the spare axis. It
		/// returns the drawn rectangle, or Rectangle.Empty when nothing is drawn.
		/// </summary>
		private Rectangle DrawPicture(System.Drawing.Graphics g, Image pict, Rectangle rect)
		{
			if (pict == null)
				return Rectangle.Empty;

			float x = 0;
			float y = 0;
			float pictWidth = pict.Width;
			float pictHeight = pict.Height;
			float rectHeight = rect.Bottom - rect.Top;
			float rectWidth = rect.Right - rect.Left;

			if (rectHeight == 0)
				return Rectangle.Empty;

			float aspectRect = rectWidth / rectHeight;
			float aspectPict = pictWidth / pictHeight;
			float diff = aspectRect - aspectPict;
			// A rect wider than the picture's shape fills the height; otherwise the picture fills
			// the width. A 184x244 rect (aspect 0.75) with a 400x300 picture (aspect 1.33) takes
			// the else branch: width 184, height 138, x 22, y (278+34-138)/2 = 87.
			if (diff > 0)
			{
				pictHeight = (int)(rectHeight);
				pictWidth = (int)(aspectPict * pictHeight);
				y = rect.Top;
				x = (rect.Right + rect.Left - pictWidth) / 2;
			}
			else
			{
				pictWidth = (int)(rectWidth);
				// A zero-width picture gives aspect 0, which would divide by zero below.
				if (aspectPict == 0)
					return Rectangle.Empty;

				pictHeight = (int)(pictWidth / aspectPict);
				x = rect.Left;
				y = (rect.Bottom + rect.Top - pictHeight) / 2;
			}

			Rectangle rectImage = new Rectangle((int)x, (int)y, (int)pictWidth, (int)pictHeight);
			g.DrawImage(pict, rectImage);

			return rectImage;
		}

		public class Page
		{
			/// <summary>
			/// All pages share this generator, so each new page takes the next value of one
			/// sequence.
			/// </summary>
			private static Random _random = new Random();

			public Page()
			{
				_image = null;
				_text = "";
				// A random tilt in degrees within [-2, 2), applied by OnPaint's RotateTransform.
				_angle = (float)_random.NextDouble() * 4 - 2;
			}

			public Page(Image image, string text)
			{
				_image = image;
				_text = text;
				_angle = (float)_random.NextDouble() * 4 - 2;
			}

			public Image Image
			{
				get
				{
					return _image;
				}
				set
				{
					_image = value;
					// Each setter raises Changed even when the value is unchanged; the album
					// repaints if this is its current page.
					if (Changed != null)
						Changed(this, new EventArgs());
				}
			}

			public string Text
			{
				get
				{
					return _text;
				}
				set
				{
					_text = value;
					if (Changed != null)
						Changed(this, new EventArgs());
				}
			}

			public float Angle
			{
				get
				{
					return _angle;
				}
				set
				{
					_angle = value;
					if (Changed != null)
						Changed(this, new EventArgs());
				}
			}

			public event PageChanged Changed;

			private Image _image;
			private string _text;
			private float _angle;
		}

		public class PageList : System.Collections.CollectionBase
		{
			/// <summary>
			/// Code outside this assembly cannot create a list and gets the album's list through
			/// Pages.
			/// </summary>
			internal PageList()
			{
			}

			public void Clear()
			{
				List.Clear();

				if (Cleared != null)
					Cleared(this, new EventArgs());
			}

			public void Add(PhotoAlbum.Page page)
			{
				List.Add(page);

				// The reported position is the new last index, Count - 1 after the add.
				if (PageAdded != null)
					PageAdded(this, new PageEventArgs(page, List.Count - 1));
			}

			public void Insert(int index, PhotoAlbum.Page page)
			{
				List.Insert(index, page);
				if (PageAdded != null)
					PageAdded(this, new PageEventArgs(page, index));
			}

			public bool Contains(PhotoAlbum.Page page)
			{
				return List.Contains(page);
			}

			public void Remove(PhotoAlbum.Page page)
			{
				// The index is taken before removal, because IndexOf can no longer find the page
				// afterwards.
				int pos = List.IndexOf(page);
				List.Remove(page);

				if (PageRemoved != null)
					PageRemoved(this, new PageEventArgs(page, pos));
			}

			public int IndexOf(PhotoAlbum.Page page)
			{
				return List.IndexOf(page);
			}

			public PhotoAlbum.Page this[int index]
			{
				get
				{
					return (PhotoAlbum.Page)List[index];
				}
				set
				{
					// Replacing an entry here raises none of the list's events.
					List[index] = value;
				}
			}

			/// <summary>
			/// PhotoAlbum handles these to adjust its current index and to subscribe to or
			/// unsubscribe from each page's Changed.
			/// </summary>
			internal event PageAdded PageAdded;
			internal event PageRemoved PageRemoved;
			internal event Cleared Cleared;
		}

		/// <summary>
		/// Hidden image holders filled from resources; OnPaint and OnMouseDown use only their
		/// Image.
		/// </summary>
		private PictureBox _picLeft;
		private PictureBox _picRight;
		private PictureBox _picBook;
		private PageList _pages;
		private int _currentPage;

		private System.ComponentModel.Container components = null;
	}
}

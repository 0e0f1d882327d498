/*
 * Holds an image with a size in a read-only pair, and provides a control that paints itself by
 * filling its client area with the back colour and then drawing its image through ImagePainter at
 * the chosen alignment. Changing the image or alignment invalidates the control so the next paint
 * reflects it.
 */
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Security.Permissions;
using System.Windows.Forms;

namespace FCDemoNET {
  public class ImageDragData {
    private Image _image;
    private SizeF _size;
    public ImageDragData(Image image, SizeF size) {
      _image = image;
      _size = size;
    }
    public Image Image {
      get { return _image; }
    }
    public SizeF Size {
      get { return _size; }
    }
  }

  public class PictureControl : Control {
    private Image _image;
    private ImageAlignment _imageAlignment;

    public PictureControl() {
      // Together these styles make the control do all its own painting in OnPaint into an
      // off-screen buffer.
      SetStyle(ControlStyles.AllPaintingInWmPaint, true);
      SetStyle(ControlStyles.DoubleBuffer, true);
      // Without this, resizing would not repaint, leaving the image at its old placement.
      SetStyle(ControlStyles.ResizeRedraw, true);
      SetStyle(ControlStyles.UserPaint, true);
      _imageAlignment = ImageAlignment.Center;
    }

    protected override void OnPaint(PaintEventArgs e) {
      Graphics g = e.Graphics;
      Brush b = new SolidBrush(BackColor);
      g.FillRectangle(b, ClientRectangle);
      b.Dispose();
      // With no image, only the background fill is drawn.
      if (_image != null) {
        ImagePainter.Draw(g, _image, ClientRectangle, _imageAlignment);
      }
    }

    [DescriptionAttribute("The image displayed in the picture control."),
    DefaultValueAttribute(null),
    CategoryAttribute("Appearance")]
    public Image Image {
      get { return _image; }
      set { _image = value; Invalidate(); }
    }

    [CategoryAttribute("Appearance"),
    DefaultValueAttribute(typeof(ImageAlignment), "Center"),
    DescriptionAttribute("The alignment of the displayed image.")]
    public ImageAlignment ImageAlignment {
      get { return _imageAlignment; }
      set { _imageAlignment = value; Invalidate(); }
    }
  }

}

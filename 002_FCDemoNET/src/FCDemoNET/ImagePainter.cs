using System.Drawing;

namespace FCDemoNET
{
	/// <summary>
	/// Center draws the image at its own size in the middle; Fit scales it to the largest size
	/// that fits, keeping its aspect ratio.
	/// </summary>
	public enum ImageAlignment
	{
		Center,
		Fit
	}

	public class ImagePainter
	{
		public static void Draw(Graphics g, Image image, Rectangle rect, ImageAlignment alignment)
		{
			float width = image.Width;
			float height = image.Height;
			if (alignment == ImageAlignment.Fit && width > 0 && height > 0)
			{
				float scale = System.Math.Min(rect.Width / width, rect.Height / height);
				width *= scale;
				height *= scale;
			}
			g.DrawImage(image, rect.X + (rect.Width - width) / 2, rect.Y + (rect.Height - height) / 2, width, height);
		}
	}
}

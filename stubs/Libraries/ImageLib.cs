// Stand-in for the outside ImageLib library, handing on to System.Drawing: a bitmap, its drawing tools and a
// drawer that draws on an image and repaints the form it was given.
using System.Drawing;
using System.Windows.Forms;

namespace ImageLib
{
	public class Bitmap
	{
		public Bitmap(int width, int height)
		{
			Value = new System.Drawing.Bitmap(width, height);
		}

		public System.Drawing.Bitmap Value { get; }
		public int Width { get { return Value.Width; } }
		public int Height { get { return Value.Height; } }
	}

	public class Rectangle
	{
		public Rectangle(int x, int y, int width, int height)
		{
			Value = new System.Drawing.Rectangle(x, y, width, height);
		}

		public System.Drawing.Rectangle Value { get; }
	}

	public class Pen
	{
		public Pen(Color color)
		{
			Value = new System.Drawing.Pen(color);
		}

		public System.Drawing.Pen Value { get; }
	}

	public class Brush
	{
		public Brush(Color color)
		{
			Value = new SolidBrush(color);
		}

		public System.Drawing.Brush Value { get; }
	}

	public class Drawer
	{
		readonly Graphics graphics;
		readonly Control form;

		public Drawer(Image image, object form)
		{
			graphics = Graphics.FromImage(image);
			this.form = (Control)form;
		}

		public void FillRectangle(System.Drawing.Brush brush, System.Drawing.Rectangle rectangle)
		{
			graphics.FillRectangle(brush, rectangle);
		}

		public void DrawLine(System.Drawing.Pen pen, int x1, int y1, int x2, int y2)
		{
			graphics.DrawLine(pen, x1, y1, x2, y2);
		}

		public void Refresh(int x, int y, int width, int height)
		{
			form.Invalidate(new System.Drawing.Rectangle(x, y, width, height), true);
		}
	}
}

using System;
using System.Drawing;
using System.Windows.Forms;

namespace TransferStudio
{
	/// <summary>
	/// The status window's result icons, drawn here: 0 download completed, 1 download failed,
	/// 2 upload completed, 3 upload failed (a down or up arrow, green or red).
	/// </summary>
	internal static class TransferStatusImages
	{
		public static void Fill(ImageList imageList)
		{
			imageList.ImageSize = new Size(32, 32);
			imageList.Images.Add(Arrow(true, Color.ForestGreen));
			imageList.Images.Add(Arrow(true, Color.Firebrick));
			imageList.Images.Add(Arrow(false, Color.ForestGreen));
			imageList.Images.Add(Arrow(false, Color.Firebrick));
		}

		private static Bitmap Arrow(bool down, Color color)
		{
			Bitmap bitmap = new Bitmap(32, 32);
			using (Graphics g = Graphics.FromImage(bitmap))
			using (Brush brush = new SolidBrush(color))
			{
				g.Clear(Color.Transparent);
				Point[] up = { new Point(16, 2), new Point(30, 16), new Point(21, 16), new Point(21, 30), new Point(11, 30), new Point(11, 16), new Point(2, 16) };
				if (down)
				{
					for (int i = 0; i < up.Length; i++)
					{
						up[i].Y = 32 - up[i].Y;
					}
				}
				g.FillPolygon(brush, up);
			}
			return bitmap;
		}
	}
}

/*
 * Copies what a Windows Forms control or a Graphics surface currently shows into a managed Image
 * through GDI calls. Both getImage overloads take the source device context, make a compatible
 * bitmap and memory DC, select the bitmap into the memory DC and block-copy the area from the
 * top-left corner. They return an Image built from the bitmap handle, or null when BitBlt reports
 * failure.
 */
using System;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Windows.Forms;

namespace ZalleRex
{
	public class Control2Image
	{
		public Control2Image()
		{
		}

		[DllImport("GDI32.dll")] 
		private static extern IntPtr CreateCompatibleBitmap(IntPtr hdc, int nWidth, int nHeight);
		[DllImport("GDI32.dll")] 
		private static extern bool BitBlt(IntPtr hdcDest, int nXDest, int nYDest, int nWidth, int nHeight, IntPtr hdcSrc, int nXSrc, int nYSrc, int dwRop);
		[DllImport("GDI32.dll")]
		private static extern IntPtr SelectObject(IntPtr hdc, IntPtr hgdiobj);
		[DllImport("GDI32.dll")]
		private static extern IntPtr CreateCompatibleDC(IntPtr hdc);
		[DllImport("GDI32.dll")]
		private static extern bool DeleteDC(IntPtr hdc);
		[DllImport("GDI32.dll")]
		private static extern bool DeleteObject(IntPtr hObject);
		
		public static System.Drawing.Image getImage(System.Windows.Forms.Control Vorlage)
		{
			Graphics gsrc=Vorlage.CreateGraphics();
			IntPtr hdcsrc=gsrc.GetHdc(); 
			// The bitmap is sized to the client area, so borders and title bar are outside the
			// copy.
			IntPtr hBitmap=Control2Image.CreateCompatibleBitmap(hdcsrc, Vorlage.ClientRectangle.Width, Vorlage.ClientRectangle.Height); 
			IntPtr hMemDC=Control2Image.CreateCompatibleDC(hdcsrc);
			try
			{
				Control2Image.SelectObject(hMemDC, hBitmap);
				if (Control2Image.BitBlt(hMemDC, 0, 0, Vorlage.ClientRectangle.Width, Vorlage.ClientRectangle.Height, hdcsrc, 0, 0, 0xCC0020) == true )
					return System.Drawing.Image.FromHbitmap(hBitmap);
				else 
					return null;
			}
			finally
			{
				// The Image to return is already built before finally runs, so the native DC and
				// bitmap are deleted on both paths.
				Control2Image.DeleteDC(hMemDC);
				Control2Image.DeleteObject(hBitmap);
				gsrc.ReleaseHdc(hdcsrc);
				gsrc.Dispose();
			}
		}
		public static System.Drawing.Image getImage(Graphics Vorlage)
		{
			IntPtr hdcsrc=Vorlage.GetHdc(); 
			// ClipBounds is float and the casts truncate, so a clip width of 100.7 gives 100
			// pixels.
			IntPtr hBitmap=Control2Image.CreateCompatibleBitmap(hdcsrc, (int)Vorlage.ClipBounds.Width, (int)Vorlage.ClipBounds.Height); 
			IntPtr hMemDC=Control2Image.CreateCompatibleDC(hdcsrc);
			try
			{
				Control2Image.SelectObject(hMemDC, hBitmap);
				if (Control2Image.BitBlt(hMemDC, 0, 0, (int)Vorlage.ClipBounds.Width, (int)Vorlage.ClipBounds.Height, hdcsrc, 0, 0, 0xCC0020) == true ) 
				{
					// This overload releases the HDC on each branch but never disposes the
					// Graphics, which the caller passed in.
					Vorlage.ReleaseHdc(hdcsrc);
					return System.Drawing.Image.FromHbitmap(hBitmap);
				}
				else 
				{
					Vorlage.ReleaseHdc(hdcsrc);
					return null;
				}
			}
			finally
			{
				Control2Image.DeleteDC(hMemDC);
				Control2Image.DeleteObject(hBitmap);
			}
		}
	}
}

// Stand-in for the colour-reduction library ImageManipulation (outside code that can't be had):
// the base class of the quantizers. Quantize reads an image's pixels, lets the subclass learn
// them, maps every pixel to a palette index and returns an 8-bit indexed bitmap with that palette.
// Pixels that are mostly transparent (alpha < 128) take index 255, the index the program's
// palettes (clsPalette.TransparentIndex) and its #B8 draw commands use for transparency.
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace ImageManipulation
{
    public abstract class Quantizer
    {
        private const int TransparentIndex = 255;

        public Bitmap Quantize(Image source)
        {
            int width, height;
            int[] argb = ReadPixels(source, out width, out height);
            Learn(argb);
            Color[] palette = PaletteColors();
            return ToIndexedBitmap(MapPixels(argb), width, height, palette);
        }

        /// <summary>Takes in the pixels of an image before they are mapped (the octree grows here).</summary>
        protected virtual void Learn(int[] argb) { }

        /// <summary>The colours indices refer to (at most 256 are used).</summary>
        protected abstract Color[] PaletteColors();

        /// <summary>The palette index for an opaque colour.</summary>
        protected abstract int IndexOf(Color color);

        /// <summary>One index a pixel, rows top to bottom, each row left to right, no padding.</summary>
        protected byte[] MapPixels(int[] argb)
        {
            var indices = new byte[argb.Length];
            var known = new System.Collections.Generic.Dictionary<int, byte>();
            for (int i = 0; i < argb.Length; i++)
            {
                byte index;
                if (!known.TryGetValue(argb[i], out index))
                {
                    Color c = Color.FromArgb(argb[i]);
                    index = (byte)(c.A < 128 ? TransparentIndex : IndexOf(c));
                    known[argb[i]] = index;
                }
                indices[i] = index;
            }
            return indices;
        }

        protected static int[] ReadPixels(Image source, out int width, out int height)
        {
            width = source.Width;
            height = source.Height;
            using (var copy = new Bitmap(width, height, PixelFormat.Format32bppArgb))
            {
                using (Graphics g = Graphics.FromImage(copy))
                    g.DrawImage(source, new Rectangle(0, 0, width, height), 0, 0, width, height, GraphicsUnit.Pixel);
                var argb = new int[width * height];
                BitmapData data = copy.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
                for (int y = 0; y < height; y++)
                    Marshal.Copy(data.Scan0 + y * data.Stride, argb, y * width, width);
                copy.UnlockBits(data);
                return argb;
            }
        }

        protected static Bitmap ToIndexedBitmap(byte[] indices, int width, int height, Color[] palette)
        {
            var result = new Bitmap(width, height, PixelFormat.Format8bppIndexed);
            ColorPalette entries = result.Palette;
            for (int i = 0; i < entries.Entries.Length; i++)
                entries.Entries[i] = i < palette.Length ? palette[i] : (i == TransparentIndex ? Color.Transparent : Color.Black);
            result.Palette = entries;
            BitmapData data = result.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed);
            for (int y = 0; y < height; y++)
                Marshal.Copy(indices, y * width, data.Scan0 + y * data.Stride, width);
            result.UnlockBits(data);
            return result;
        }

        /// <summary>The nearest of the given colours by squared RGB distance (alpha-0 entries skipped).</summary>
        protected static int Nearest(Color c, Color[] palette)
        {
            int best = 0, bestDistance = int.MaxValue;
            for (int i = 0; i < palette.Length && i < 256; i++)
            {
                Color p = palette[i];
                if (p.A == 0) continue;
                int dr = c.R - p.R, dg = c.G - p.G, db = c.B - p.B;
                int distance = dr * dr + dg * dg + db * db;
                if (distance < bestDistance) { bestDistance = distance; best = i; }
            }
            return best;
        }
    }
}

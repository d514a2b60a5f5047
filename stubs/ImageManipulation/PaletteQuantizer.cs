// Stand-in for the colour-reduction library ImageManipulation (outside code that can't be had):
// reduces an image to a fixed palette, each pixel to the nearest palette colour. The palette is an
// ArrayList of Color or of ARGB integers; the program passes its clsPalette (an ArrayList of Color)
// or a plain ArrayList.
using System.Collections;
using System.Drawing;

namespace ImageManipulation
{
    public class PaletteQuantizer : Quantizer
    {
        private readonly Color[] palette;

        public PaletteQuantizer(ArrayList palette)
        {
            this.palette = new Color[palette.Count];
            for (int i = 0; i < palette.Count; i++)
                this.palette[i] = palette[i] is Color ? (Color)palette[i] : Color.FromArgb(System.Convert.ToInt32(palette[i]));
        }

        /// <summary>
        /// The palette index of every pixel, one byte each, rows top to bottom, each row left to
        /// right, no row padding and no header (the terminal's raw 8-bit picture data).
        /// </summary>
        public byte[] QuantizeToByteArray(Bitmap source)
        {
            int width, height;
            return MapPixels(ReadPixels(source, out width, out height));
        }

        protected override Color[] PaletteColors() { return palette; }

        protected override int IndexOf(Color color) { return Nearest(color, palette); }
    }
}

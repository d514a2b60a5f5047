// Stand-in for the drawing control WELRONEX.MetaDraw.MetaDraw (outside code that can't be had): its own drawing
// file, written by SavePicture(path, PictureSource.Picture, PictureType.MetaDraw) and read back by LoadPicture(path).
// Layout (little-endian, BinaryWriter): the 8 bytes "MDSTAND1", picture width and height (0 = as far as the objects
// reach), back colour (ARGB), back picture, object count, then per object in drawing order: type, bounds (x, y,
// width, height), tag, fill style, fill colour, line colour, back colour, back style, picture. A picture is its byte
// count (0 = none) followed by PNG bytes. Handles are not stored; loading numbers the objects anew.
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;

namespace WELRONEX.MetaDraw
{
    public partial class MetaDraw
    {
        private static readonly byte[] FileMagic = Encoding.ASCII.GetBytes("MDSTAND1");

        private static bool IsDrawingFile(byte[] data)
        {
            return data.Length >= FileMagic.Length && data.Take(FileMagic.Length).SequenceEqual(FileMagic);
        }

        private byte[] WriteDrawing()
        {
            using (var ms = new MemoryStream())
            using (var w = new BinaryWriter(ms))
            {
                w.Write(FileMagic);
                w.Write(picWidth);
                w.Write(picHeight);
                w.Write(picBackColor.ToArgb());
                WriteImage(w, backPicture);
                w.Write(objects.Count);
                foreach (DrawObject o in objects)
                {
                    w.Write((int)o.Type);
                    w.Write(o.Bounds.X); w.Write(o.Bounds.Y); w.Write(o.Bounds.Width); w.Write(o.Bounds.Height);
                    w.Write(o.Tag);
                    w.Write((int)o.FillStyle);
                    w.Write(o.FillColor.ToArgb());
                    w.Write(o.LineColor.ToArgb());
                    w.Write(o.BackColor.ToArgb());
                    w.Write((int)o.BackStyle);
                    WriteImage(w, o.Image);
                }
                w.Flush();
                return ms.ToArray();
            }
        }

        private static void WriteImage(BinaryWriter w, Image image)
        {
            if (image == null) { w.Write(0); return; }
            using (var ms = new MemoryStream())
            {
                image.Save(ms, ImageFormat.Png);
                w.Write((int)ms.Length);
                w.Write(ms.ToArray());
            }
        }

        /// <summary>Reads a drawing file into the (cleared) drawing; the last object becomes Current.</summary>
        private void ReadDrawing(byte[] data)
        {
            if (!IsDrawingFile(data)) throw new CMetaDrawException(10, "Not a drawing file");
            try
            {
                using (var r = new BinaryReader(new MemoryStream(data, FileMagic.Length, data.Length - FileMagic.Length)))
                {
                    picWidth = r.ReadInt32();
                    picHeight = r.ReadInt32();
                    picBackColor = Color.FromArgb(r.ReadInt32());
                    backPicture = ReadImage(r);
                    for (int n = r.ReadInt32(); n > 0; n--)
                    {
                        var o = new DrawObject { Type = (ObjectTypes)r.ReadInt32() };
                        o.Bounds = new Rectangle(r.ReadInt32(), r.ReadInt32(), r.ReadInt32(), r.ReadInt32());
                        o.Tag = r.ReadString();
                        o.FillStyle = (FillStyle)r.ReadInt32();
                        o.FillColor = Color.FromArgb(r.ReadInt32());
                        o.LineColor = Color.FromArgb(r.ReadInt32());
                        o.BackColor = Color.FromArgb(r.ReadInt32());
                        o.BackStyle = (BackStyle)r.ReadInt32();
                        o.Image = ReadImage(r);
                        Add(o);
                    }
                }
            }
            catch (EndOfStreamException)
            {
                throw new CMetaDrawException(11, "Drawing file is cut short");
            }
        }

        private static Bitmap ReadImage(BinaryReader r)
        {
            int length = r.ReadInt32();
            return length == 0 ? null : ReadImage(r.ReadBytes(length), "drawing file");
        }
    }
}

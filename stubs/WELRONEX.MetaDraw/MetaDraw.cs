// Stand-in for the drawing control WELRONEX.MetaDraw.MetaDraw (outside code that can't be had), written from its
// callers in ZalleRex and TE_QUAREZO: a retained-object canvas. Objects are kept in a list in drawing order
// (first = bottom) under integer handles above ObjHandle.Valid; one of them is Current. Picture objects come from
// LoadPicture, shapes (line, rectangle, ellipse) from AddObject. The control paints them, renders them into a
// bitmap (Picture, SavePicture) and saves/loads them in its own drawing file (MetaDrawFile.cs).
// Its logical unit is the page pixel, so every CoordType gives the same numbers.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using OM = WELRONEX.MetaDraw.ObjMove;

namespace WELRONEX.MetaDraw
{
    /// <summary>What the Picture property returns: Image is a bitmap of the whole drawing.</summary>
    public class DrawingPicture
    {
        public DrawingPicture(Image image) { Image = image; }
        public Image Image { get; private set; }
    }

    /// <summary>One object of the drawing.</summary>
    internal class DrawObject
    {
        public int Handle;
        public ObjectTypes Type;
        public Rectangle Bounds;
        public Bitmap Image;                 // picture objects only
        public string Tag = "";
        public bool Selected;
        public FillStyle FillStyle = FillStyle.Transparent;
        public Color FillColor = Color.Black, LineColor = Color.Black;
        public Color BackColor = Color.Empty; // picture objects: drawn under the picture, or its transparent key colour
        public BackStyle BackStyle = BackStyle.Opaque;
    }

    public partial class MetaDraw : Control, ISupportInitialize
    {
        private readonly List<DrawObject> objects = new List<DrawObject>();
        private int nextHandle = (int)ObjHandle.Valid + 1;
        private DrawObject current;
        private int picWidth, picHeight;      // 0 = as far as the objects reach
        private bool redraw = true;
        private Image backPicture;
        private BackStyle backStyle = BackStyle.Opaque; // when no object is current

        public MetaDraw()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw |
                     ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
        }

        public void BeginInit() { }
        public void EndInit() { Changed(); }

        // Settings the callers make; the stand-in keeps them (it draws without scroll bars and text of its own).
        public TextVAlign TextVAlign { get; set; }
        public bool WarningForUnsupportedOperatingSystem { get; set; }
        public ScrollBarStyle ScrollBars { get; set; } = ScrollBarStyle.Auto;
        public PictureFlags PictureOptions { get; set; }
        public ExportFlags ExportOptions { get; set; }
        public ScaleUnits ScaleUnits { get; set; }
        public int OrigWidth { get; set; }
        public int OrigHeight { get; set; }
        /// <summary>FitToWindow scales the drawing into the control keeping its proportions, Resize stretches it, others draw 1:1.</summary>
        public AutoScaleMode AutoScale { get { return autoScale; } set { autoScale = value; Changed(); } }
        private AutoScaleMode autoScale = AutoScaleMode.User;
        public BackPictureAlignments BackPictureAlignment { get { return backAlign; } set { backAlign = value; Changed(); } }
        private BackPictureAlignments backAlign = BackPictureAlignments.LeftTop;
        public Color PicBackColor { get { return picBackColor; } set { picBackColor = value; Changed(); } }
        private Color picBackColor = Color.White;

        /// <summary>While False, changes don't repaint the control; setting True repaints it.</summary>
        public bool Redraw { get { return redraw; } set { redraw = value; Changed(); } }

        public int PicWidth { get { return picWidth > 0 ? picWidth : Extent().Width; } set { picWidth = value; Changed(); } }
        public int PicHeight { get { return picHeight > 0 ? picHeight : Extent().Height; } set { picHeight = value; Changed(); } }

        public Image BackPicture
        {
            get { return backPicture; }
            set { backPicture = value == null ? null : new Bitmap(value); Changed(); }
        }

        /// <summary>The current object's handle; ObjHandle.Null when none. Setting an unknown handle leaves none current.</summary>
        public ObjHandle Current
        {
            get { return current == null ? ObjHandle.Null : (ObjHandle)current.Handle; }
            set { current = Find(value); }
        }

        private DrawObject Find(ObjHandle h)
        {
            if (h == ObjHandle.Current) return current;
            return (int)h > (int)ObjHandle.Valid ? objects.FirstOrDefault(o => o.Handle == (int)h) : null;
        }

        private DrawObject Cur
        {
            get { if (current == null) throw new CMetaDrawException(1, "No current object"); return current; }
        }

        private IEnumerable<DrawObject> Targets(ObjHandle h)
        {
            if (h == ObjHandle.Container || h == ObjHandle.MainContainer) return objects.ToList();
            if (h == ObjHandle.Selected) return objects.Where(o => o.Selected).ToList();
            DrawObject o1 = Find(h);
            return o1 == null ? new DrawObject[0] : new[] { o1 };
        }

        private void Changed() { if (redraw) Invalidate(); }

        private void Add(DrawObject o)
        {
            o.Handle = nextHandle++;
            objects.Add(o);
            current = o;
            Changed();
        }

        /// <summary>Removes every object and the back picture.</summary>
        public void Clear()
        {
            objects.Clear();
            current = null;
            backPicture = null;
            picWidth = picHeight = 0;
            Changed();
        }

        /// <summary>
        /// A file path ("" clears) makes the drawing the file's content: a drawing file of this control (recognised by
        /// its content, or asked for with PictureType.MetaDraw) or a picture, which becomes the only object.
        /// An Image replaces the picture of the current picture object (keeping its place) or is inserted as a new one;
        /// either becomes Current. With PictureSource.BackPicture the picture becomes the back picture instead.
        /// </summary>
        public void LoadPicture(object source, PictureSource target = PictureSource.Picture, PictureType type = PictureType.Default)
        {
            string path = source as string;
            Image image = source as Image;
            if (path == null && image == null) throw new CMetaDrawException(3, "LoadPicture: the source is no picture");
            if (path != null && path.Length > 0)
            {
                byte[] data = File.ReadAllBytes(path);
                if (target != PictureSource.BackPicture && (type == PictureType.MetaDraw || IsDrawingFile(data)))
                {
                    Clear();
                    ReadDrawing(data);
                    return;
                }
                image = ReadImage(data, path);
            }
            if (target == PictureSource.BackPicture) { BackPicture = image; return; }
            if (path != null)
            {
                Clear();
                if (image == null) return;
                picWidth = image.Width;
                picHeight = image.Height;
            }
            if (current != null && current.Image != null)
            {
                current.Image.Dispose();
                current.Image = new Bitmap(image);
                current.Bounds.Size = image.Size;
                Changed();
            }
            else
                Add(new DrawObject { Type = ObjectTypes.Picture, Image = new Bitmap(image), Bounds = new Rectangle(Point.Empty, image.Size) });
        }

        private static Bitmap ReadImage(byte[] data, string path)
        {
            try
            {
                using (var ms = new MemoryStream(data))
                using (Image img = Image.FromStream(ms))
                    return new Bitmap(img);
            }
            catch (ArgumentException)
            {
                throw new CMetaDrawException(2, "Neither a picture nor a drawing file: " + path);
            }
        }

        /// <summary>Adds a shape, which becomes Current: 0 line (top left to bottom right), 1 rectangle,
        /// 2 filled rectangle, 3 ellipse, 4 filled ellipse.</summary>
        public void AddObject(int shapeType, Rectangle bounds)
        {
            if (shapeType < 0 || shapeType > 4) throw new CMetaDrawException(4, "AddObject: unknown shape type " + shapeType);
            Add(new DrawObject
            {
                Type = shapeType == 0 ? ObjectTypes.Line : shapeType <= 2 ? ObjectTypes.Rectangle : ObjectTypes.Ellipse,
                FillStyle = shapeType == 2 || shapeType == 4 ? FillStyle.Solid : FillStyle.Transparent,
                Bounds = bounds
            });
        }

        public void ObjSetBounds(Rectangle bounds, CoordType coords = CoordType.Logic) { Cur.Bounds = bounds; Changed(); }
        public Rectangle ObjGetBounds(CoordType coords = CoordType.Logic) { return Cur.Bounds; }

        /// <summary>The current object's defining points (its top left and bottom right corner):
        /// what 0 gives their count, what 1 gives point <paramref name="index"/> as a one-element array.</summary>
        public object ObjGetParams(int index, int what, CoordType coords = CoordType.Logic)
        {
            Rectangle r = Cur.Bounds;
            Point[] points = { r.Location, new Point(r.Right, r.Bottom) };
            if (what == 0) return points.Length;
            if (what == 1 && index >= 0 && index < points.Length) return new[] { points[index] };
            throw new CMetaDrawException(5, "ObjGetParams: no parameter " + index + "/" + what);
        }

        public string ObjTag { get { return Cur.Tag; } set { Cur.Tag = value ?? ""; } }
        public ObjectTypes ObjType { get { return Cur.Type; } }
        public FillStyle FillStyle { get { return Cur.FillStyle; } set { Cur.FillStyle = value; Changed(); } }
        public Color FillColor { get { return Cur.FillColor; } set { Cur.FillColor = value; Changed(); } }
        public Color LineColor { get { return Cur.LineColor; } set { Cur.LineColor = value; Changed(); } }
        public bool ObjSelected { get { return Cur.Selected; } set { Cur.Selected = value; Changed(); } }

        /// <summary>Back colour of the current object (the control's own when none is current).</summary>
        public new Color BackColor
        {
            get { return current != null ? current.BackColor : base.BackColor; }
            set { if (current != null) { current.BackColor = value; Changed(); } else base.BackColor = value; }
        }

        /// <summary>Opaque fills the current object's bounds with its BackColor under the picture;
        /// Transparent leaves the picture's pixels of that colour out.</summary>
        public BackStyle BackStyle
        {
            get { return current != null ? current.BackStyle : backStyle; }
            set { if (current != null) { current.BackStyle = value; Changed(); } else backStyle = value; }
        }

        /// <summary>Number of objects: all (Container, MainContainer), the selected ones, or 1/0 for one handle.</summary>
        public int ObjCount(ObjHandle handle) { return Targets(handle).Count(); }

        public void RemoveObject(ObjHandle handle)
        {
            foreach (DrawObject o in Targets(handle))
            {
                objects.Remove(o);
                if (o == current) current = null;
            }
            Changed();
        }

        /// <summary>Walks the objects by changing Current; past either end none is current (Current = Null).</summary>
        public void ObjMove(ObjMove move)
        {
            List<DrawObject> selected = objects.Where(o => o.Selected).ToList();
            int i = current == null ? -2 : objects.IndexOf(current);
            int s = current == null ? -2 : selected.IndexOf(current);
            switch (move)
            {
                case OM.First: current = objects.FirstOrDefault(); break;
                case OM.Last: current = objects.LastOrDefault(); break;
                case OM.Next: current = At(objects, i < 0 ? -1 : i + 1); break;
                case OM.Prev: current = At(objects, i - 1); break;
                case OM.FirstSelected: current = selected.FirstOrDefault(); break;
                case OM.LastSelected: current = selected.LastOrDefault(); break;
                case OM.NextSelected: current = At(selected, s < 0 ? -1 : s + 1); break;
                case OM.PrevSelected: current = At(selected, s - 1); break;
                default: throw new CMetaDrawException(6, "ObjMove: " + move + " has no meaning in a drawing without containers");
            }
        }

        private static DrawObject At(List<DrawObject> list, int i) { return i >= 0 && i < list.Count ? list[i] : null; }

        /// <summary>
        /// Counts the other objects lying within the given object's bounds (with Partly: touching them at all).
        /// With Select they become the selection, replacing the former one. Border and AllObjects change nothing here
        /// (the stand-in has no hidden objects).
        /// </summary>
        public int ObjectsOverlappedBy(ObjHandle handle, OverlappedFlags flags)
        {
            DrawObject by = Find(handle);
            if (by == null) throw new CMetaDrawException(7, "ObjectsOverlappedBy: no object " + handle);
            bool partly = (flags & OverlappedFlags.Partly) != 0;
            List<DrawObject> hits = objects.Where(o => o != by &&
                (partly ? o.Bounds.IntersectsWith(by.Bounds) : by.Bounds.Contains(o.Bounds))).ToList();
            if ((flags & OverlappedFlags.Select) != 0)
            {
                foreach (DrawObject o in objects) o.Selected = hits.Contains(o);
                Changed();
            }
            return hits.Count;
        }

        /// <summary>The whole drawing with its background, as a bitmap.</summary>
        public DrawingPicture Picture { get { return new DrawingPicture(Render(true, false)); } }

        /// <summary>
        /// Writes the drawing (PictureSource.Picture; with ExportFlags.Background in ExportOptions including back colour
        /// and back picture), the back picture, or the current object's picture, as a picture file, or the drawing as
        /// this control's drawing file (PictureType.MetaDraw). PictureType.Default goes by the file's extension.
        /// </summary>
        public void SavePicture(string path, PictureSource source = PictureSource.Picture, PictureType type = PictureType.Default)
        {
            if (type == PictureType.Default) type = TypeOfExtension(Path.GetExtension(path));
            if (type == PictureType.MetaDraw) { File.WriteAllBytes(path, WriteDrawing()); return; }
            ImageFormat format = type == PictureType.Bitmap ? ImageFormat.Bmp : type == PictureType.JPEG ? ImageFormat.Jpeg :
                type == PictureType.GIF ? ImageFormat.Gif : type == PictureType.PNG ? ImageFormat.Png :
                type == PictureType.TIFF ? ImageFormat.Tiff : null;
            if (format == null) throw new CMetaDrawException(8, "SavePicture: cannot write " + type);
            bool opaque = type == PictureType.JPEG || type == PictureType.Bitmap;
            Image image = source == PictureSource.BackPicture ? backPicture
                : source == PictureSource.PictureImage ? Cur.Image
                : Render((ExportOptions & ExportFlags.Background) != 0, opaque);
            if (image == null) throw new CMetaDrawException(9, "SavePicture: no picture in " + source);
            using (var ms = new MemoryStream())
            {
                image.Save(ms, format);
                File.WriteAllBytes(path, ms.ToArray());
            }
        }

        private static PictureType TypeOfExtension(string ext)
        {
            switch (ext.ToLowerInvariant())
            {
                case ".bmp": case ".dib": return PictureType.Bitmap;
                case ".jpg": case ".jpeg": return PictureType.JPEG;
                case ".gif": return PictureType.GIF;
                case ".png": return PictureType.PNG;
                case ".tif": case ".tiff": return PictureType.TIFF;
                default: return PictureType.MetaDraw;
            }
        }

        private Size Extent()
        {
            int w = backPicture != null ? backPicture.Width : 0, h = backPicture != null ? backPicture.Height : 0;
            foreach (DrawObject o in objects) { w = Math.Max(w, o.Bounds.Right); h = Math.Max(h, o.Bounds.Bottom); }
            return new Size(w, h);
        }

        private Bitmap Render(bool background, bool opaque)
        {
            var bmp = new Bitmap(Math.Max(1, PicWidth), Math.Max(1, PicHeight), PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(opaque ? Color.White : Color.Transparent);
                Draw(g, background);
            }
            return bmp;
        }

        private void Draw(Graphics g, bool background)
        {
            int w = PicWidth, h = PicHeight;
            if (background)
            {
                if (picBackColor.A > 0) using (var b = new SolidBrush(picBackColor)) g.FillRectangle(b, 0, 0, w, h);
                if (backPicture != null) DrawBackPicture(g, w, h);
            }
            foreach (DrawObject o in objects) PaintObject(g, o);
        }

        private void DrawBackPicture(Graphics g, int w, int h)
        {
            switch (backAlign)
            {
                case BackPictureAlignments.Hidden: return;
                case BackPictureAlignments.Stretch: g.DrawImage(backPicture, 0, 0, w, h); return;
                case BackPictureAlignments.Tile:
                    using (var tb = new TextureBrush(backPicture)) g.FillRectangle(tb, 0, 0, w, h);
                    return;
                default: // LeftTop .. RightBottom: a / 3 = left, centre, right; a % 3 = top, middle, bottom
                    int a = (int)backAlign;
                    g.DrawImage(backPicture, (w - backPicture.Width) * (a / 3) / 2, (h - backPicture.Height) * (a % 3) / 2,
                                backPicture.Width, backPicture.Height);
                    return;
            }
        }

        private static void PaintObject(Graphics g, DrawObject o)
        {
            Rectangle r = o.Bounds;
            if (o.Image != null)
            {
                if (o.BackStyle == BackStyle.Opaque && o.BackColor.A > 0)
                    using (var b = new SolidBrush(o.BackColor)) g.FillRectangle(b, r);
                if (o.BackStyle == BackStyle.Transparent && o.BackColor.A > 0)
                    using (var ia = new ImageAttributes())
                    {
                        ia.SetColorKey(o.BackColor, o.BackColor);
                        g.DrawImage(o.Image, r, 0, 0, o.Image.Width, o.Image.Height, GraphicsUnit.Pixel, ia);
                    }
                else
                    g.DrawImage(o.Image, r);
                return;
            }
            using (var pen = new Pen(o.LineColor))
            using (var brush = new SolidBrush(o.FillColor)) // every fill style but Transparent fills solid here
            {
                bool fill = o.FillStyle != FillStyle.Transparent;
                switch (o.Type)
                {
                    case ObjectTypes.Line: g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom); break;
                    case ObjectTypes.Ellipse:
                        if (fill) g.FillEllipse(brush, r);
                        g.DrawEllipse(pen, r);
                        break;
                    default:
                        if (fill) g.FillRectangle(brush, r);
                        g.DrawRectangle(pen, r);
                        break;
                }
            }
        }

        /// <summary>The topmost object at a point of the drawing, ObjHandle.Null where there is none (mouse selection).</summary>
        public ObjHandle ObjectAt(Point drawingPoint)
        {
            DrawObject o = objects.LastOrDefault(x => x.Bounds.Contains(drawingPoint));
            return o == null ? ObjHandle.Null : (ObjHandle)o.Handle;
        }

        /// <summary>A point of the control (as mouse events give it) in drawing coordinates, undoing the AutoScale scaling.</summary>
        public Point ClientToDrawing(Point clientPoint)
        {
            using (Matrix m = ViewTransform())
            {
                if (!m.IsInvertible) return clientPoint;
                m.Invert();
                var p = new[] { new PointF(clientPoint.X, clientPoint.Y) };
                m.TransformPoints(p);
                return new Point((int)Math.Floor(p[0].X), (int)Math.Floor(p[0].Y));
            }
        }

        // How the drawing is placed in the control.
        private Matrix ViewTransform()
        {
            var m = new Matrix();
            int w = PicWidth, h = PicHeight;
            Size c = ClientSize;
            if (w <= 0 || h <= 0) return m;
            if (autoScale == AutoScaleMode.FitToWindow)
            {
                float f = Math.Min(c.Width / (float)w, c.Height / (float)h);
                m.Translate((c.Width - w * f) / 2, (c.Height - h * f) / 2);
                m.Scale(f, f);
            }
            else if (autoScale == AutoScaleMode.Resize)
                m.Scale(c.Width / (float)w, c.Height / (float)h);
            return m;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int w = PicWidth, h = PicHeight;
            if (w <= 0 || h <= 0) return;
            Graphics g = e.Graphics;
            using (Matrix m = ViewTransform()) g.Transform = m;
            g.InterpolationMode = InterpolationMode.HighQualityBicubic;
            Draw(g, true);
            using (var pen = new Pen(SystemColors.Highlight) { DashStyle = DashStyle.Dash })
                foreach (DrawObject o in objects.Where(o => o.Selected)) g.DrawRectangle(pen, o.Bounds);
        }
    }
}

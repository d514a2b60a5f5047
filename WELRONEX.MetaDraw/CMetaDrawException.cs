/*
 * Declares the library's exception type, the enumerations naming modes, styles and option bits,
 * the event delegates and the callback interface. CMetaDrawException turns a bare error code into
 * a failure HResult and exposes it as Code. The enums are marked Serializable and ComVisible, so
 * their numeric values cross serialization and COM boundaries and must stay stable. Many are
 * [Flags] sets whose bits recur across several enums under the same names, such as 0x0004 for
 * pixel coordinates. IEventSink lists callbacks for scroll, change, hit, hotspot and export
 * notifications, two of which pass their state by ref.
 */
using System;

namespace WELRONEX.MetaDraw
{
    #region  !!!!!  EXCEPTION HANDLING  !!!!!  //
    #region CMetaDrawException
    /// <summary>
    /// HResult carries the numeric code, so the same value is seen through HResult when the
    /// exception crosses into COM and through Code in .NET catch blocks.
    /// </summary>
    public class CMetaDrawException : Exception
    {
        /// <summary>
        /// The message goes to the base Exception; errCode is stored in HResult only after
        /// normalizing, so Code may differ from the value passed in.
        /// </summary>
        public CMetaDrawException(int errCode, string msg) : base(msg)
        {
            // The arithmetic shift keeps only the upper 16 bits. Zero there marks a bare code: 5
            // becomes 0x80040005 (-2147221499), with the failure bit and facility 4 added, and 0
            // becomes 0x80040000. Values with any upper bit set are kept unchanged. This includes
            // every negative value such as 0x80070005 and positive ones such as 0x00010000.
            if ((errCode >> 16) == 0)
                errCode |= unchecked((int)0x80040000);
            this.HResult = errCode;
        }

        /// <summary>
        /// Read-only view of HResult, so it returns the normalized code.
        /// </summary>
        public int Code { get { return this.HResult; } }
    }
    #endregion
    #endregion  !!!!!  EXCEPTION HANDLING  !!!!!  //

    #region !!!!!  ENUMERATORS  !!!!!  //
    #region enum Actions
    /// <summary>
    /// Implicit values run from Group = 0 to Duplicate = 14 in declaration order. Because the enum
    /// is serializable and COM-visible, inserting or reordering members changes what stored or
    /// exchanged numbers mean; the same holds for every implicitly numbered enum below.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Action types")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum Actions
    {
        Group,
        Ungroup,
        SendBack,
        MoveFront,
        OneDown,
        OneUp,
        FlipHorz,
        FlipVert,
        RotateLeft,
        RotateRight,
        ImageInsert,
        ImageCopy,
        ImagePicture,
        ImageSwap,
        Duplicate
    }
    #endregion

    #region enum AutoScaleMode
    /// <summary>
    /// User = 0 is what an unassigned field of this type holds.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Constants determine scaling mode")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum AutoScaleMode
    {
        User,
        Resize,
        FitToWindow,
        Original
    }
    #endregion

    #region enum BackPictureAlignments
    /// <summary>
    /// The nine positions run column by column: Left 0..2, Center 3..5, Right 6..8, each ordered
    /// Top, Middle, Bottom. For values below 9, value / 3 gives the column and value % 3 the row;
    /// for example CenterBottom = 5 gives column 1, row 2. Stretch, Tile and Hidden follow as
    /// 9..11.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Link styles")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum BackPictureAlignments
    {
        LeftTop,
        LeftMiddle,
        LeftBottom,
        CenterTop,
        CenterMiddle,
        CenterBottom,
        RightTop,
        RightMiddle,
        RightBottom,
        Stretch,
        Tile,
        Hidden
    }
    #endregion

    #region enum BackStyle
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Constants for BackStyle attribute")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum BackStyle
    {
        Transparent,
        Opaque
    }
    #endregion

    #region enum ChangeCoordsFlags
    /// <summary>
    /// Logical = 0 sets no bit, so it cannot be tested with a mask; test for the absence of Pixels
    /// instead. Pixels = 0x0004 uses the same number as the pixel member of CoordType, LinkCoords,
    /// InRectFlags, MoveFlags and SetParamsFlags. Partly = 0x2000 matches InRectFlags.Partly and
    /// OverlappedFlags.Partly.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Change coordinates options")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.Flags]
    public enum ChangeCoordsFlags
    {
        Logical     = 0,
        Pixels      = 0x0004,
        Partly      = 0x2000,
        DontRemove  = 0x1000,
        SameOrigin  = 0x4000
    }
    #endregion

    #region enum ChangeType
    /// <summary>
    /// Each value n from Selection (1) to Canceled (13) lines up with the EventMasks bit 1 &lt;&lt;
    /// (n + 3). For example, Moved = 3 gives 0x40 = ObjectMoved and Canceled = 13 gives 0x10000 =
    /// ObjectCancel. None = 0 has no matching bit.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Constants used in the Change event parameter")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum ChangeType
    {
        None,
        Selection,
        Added,
        Moved,
        Resized,
        Open,
        Changed,
        Deleted,
        Grouped,
        Ungrouped,
        Rotated,
        Completed,
        Edited,
        Canceled
    }
    #endregion

    #region enum ClientFlags
    /// <summary>
    /// The two bits combine, so Pixels | NoScrollbars = 0x03, while Default = 0 sets neither.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Client sizes flags")]
    public enum ClientFlags
    {
        Default = 0,
        Pixels = 0x02,
        NoScrollbars = 0x01
    }
    #endregion

    #region enum ClipboardFormat
    /// <summary>
    /// Each named format is its own bit, declared out of numeric order (Dib = 0x0004 follows
    /// Palette = 0x0008), so combinations such as MetaDraw | Bitmap = 0x0003 stay distinct. The
    /// Editor attribute assigns a custom UITypeEditor for design-time editing of properties of this
    /// type.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Clipboard Formats")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum ClipboardFormat
    {
        None = 0,
        MetaDraw = 0x0001,
        Bitmap = 0x0002,
        Palette = 0x0008,
        Dib = 0x0004,
        Metafile = 0x0010,
        EnhMetafile = 0x0020,
        Tiff = 0x0040,
        DataFiles = 0x0080,
        Clear = 0x0100,
    }
    #endregion

    #region enum CoordType
    /// <summary>
    /// Logic = 0 is the absence of both LogicLocal and Pixels. Rotated is an extra bit that can be
    /// added to either, for example Pixels | Rotated = 0x0204.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Coordinates modificators")]
    public enum CoordType
    {
        Logic = 0,
        LogicLocal = 0x02,
        Pixels = 0x04,
        Rotated = 0x0200
    }
    #endregion

    #region enum DrawMode
    /// <summary>
    /// Default = 0 sits below the sixteen mixing modes, which run from Blackness = 1 to Whiteness =
    /// 16 in the same order and numbering as the Win32 R2_ binary raster operation codes (R2_BLACK
    /// = 1 through R2_WHITE = 16).
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for drawing modes")]
    public enum DrawMode
    {
        Default = 0,
        Blackness,
        NotMergePen,
        MaskNotPen,
        NotCopyPen,
        MaskPenNot,
        Invert,
        XorPen,
        NotMaskPen,
        MaskPen,
        NotXorPen,
        Nop,
        MergeNotPen,
        CopyPen,
        MergePenNot,
        MergePen,
        Whiteness
    }
    #endregion

    #region enum EditFlags
    /// <summary>
    /// Bits are declared out of numeric order: Move = 0x0010 follows Resize = 0x0020, and Open =
    /// 0x0040 comes last, so read the values rather than the order. All = -1 sets all 32 bits,
    /// including unnamed ones, so (All &amp; X) == X holds for every member X.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for editing flags")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum EditFlags
    {
        None = 0,
        Select = 0x0001,
        SelShift = 0x0002,
        SelGroup = 0x0004,
        DrawSceleton = 0x0008,
        Resize = 0x0020,
        Move = 0x0010,
        KeepRatio = 0x0080,
        KeepObject = 0x0100,
        EditShape = 0x0200,
        DontScroll = 0x0400,
        PolyFreeHand = 0x0800,
        AutoLink = 0x1000,
        FreeLink = 0x2000,
        NoNullLink = 0x4000,
        AutoRoute = 0x8000,
        /// <summary>
        /// SelShiftEx is the only member above the low 16 bits apart from All, so storing these
        /// flags in anything narrower than int would drop it.
        /// </summary>
        SelShiftEx = 0x00010000,
        Open = 0x0040,
        All = -1
    }
    #endregion

    #region enum EditMode
    /// <summary>
    /// Implicit numbering runs from View = 0 to Edit = 11; Image follows the Select alias as 12.
    /// Rotate = 13 and Bezier = 14 are set explicitly in reverse declaration order, and 15..21 are
    /// unnamed. Line through Text (1..10), Image (12), Bezier (14) and DimLine (22) carry the same
    /// numbers as the matching ObjectTypes members.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum EditMode
    {
        View = 0,
        Line,
        Rectangle,
        RoundRect,
        Ellipse,
        Arc,
        Pie,
        Chord,
        Polyline,
        Polygon,
        Text,
        Edit,
        /// <summary>
        /// Select equals Edit (11), so the two cannot be told apart at run time, and a switch using
        /// both as case labels does not compile.
        /// </summary>
        Select = Edit,
        Image,
        Bezier = 14,
        Rotate = 13,
        DimLine = 22,
        LinkLine = 23,
        Zoom = 24,
        LinkPoly = 25,
    }
    #endregion

    #region enum EventMasks
    /// <summary>
    /// Bits 0x0004 and 0x0008 are unnamed, and the change events start at Select = 0x10. All = -1
    /// sets every bit, so it also covers bits no member names.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Constants for events mask")]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum EventMasks
    {
        None = 0,
        HitObject = 0x00000001,
        OnHotspot = 0x00000002,
        Select = 0x00000010,
        ObjectAdded = 0x00000020,
        ObjectMoved = 0x00000040,
        ObjectResized = 0x00000080,
        ObjectOpen = 0x00000100,
        ObjectChanged = 0x00000200,
        ObjectDeleted = 0x00000400,
        ObjectGrouped = 0x00000800,
        ObjectUngrouped = 0x00001000,
        ObjectRotated = 0x00002000,
        ObjectCompleted = 0x00004000,
        ObjectEdited = 0x00008000,
        ObjectCancel = 0x00010000,
        All = -1
    }
    #endregion

    #region enum ExportFlags
    /// <summary>
    /// Each member is a single bit, with Clipping = 0x0001 declared after ExportRect = 0x0002.
    /// Default = 0 sets none, and for example Transparent | Pixels = 0x0030.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants exporting options")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum ExportFlags
    {
        Default     = 0x0000,
        ExportRect  = 0x0002,
        Clipping    = 0x0001,
        UseType     = 0x0004,
        Zoom        = 0x0008,
        Transparent = 0x0010,
        Pixels      = 0x0020,
        Printing    = 0x0040,
        Bitmap      = 0x0080,
        Visible     = 0x0100,
        Background  = 0x0200
    }
    #endregion

    #region enum ExportState
    /// <summary>
    /// Finish is 0, so an unset value reads as Finish. IEventSink._Export takes this type by ref.
    /// </summary>
    [global::System.Serializable]
    [global::System.ComponentModel.Description("Constants used in the ExportState event parameter")]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public enum ExportState
    {
        Finish,
        Start,
        Process,
        Skip
    }
    #endregion

    #region enum FillStyle
    /// <summary>
    /// Solid through Gradient are consecutive style numbers 0..9, not bits, and Filled = 0x0100
    /// lies outside that range. For a combination such as Pattern | Filled = 0x0108, value &amp;
    /// 0xFF recovers the style. Without [Flags], such a combination prints as its number, 264.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for FillStyle attribute")]
    public enum FillStyle
    {
        Solid,
        Transparent,
        Horizontal,
        Vertical,
        FDiagonal,
        BDiagonal,
        Cross,
        DiagCross,
        Pattern,
        Gradient,
        Filled = 0x0100
    }
    #endregion

    #region enum FindTagsFlags
    /// <summary>
    /// Same layout as HitTestFlags, except that 0x1000 is Exact here and MatchCase = 0x2000 is
    /// added. First = 0 sets no bit.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Find Tags options")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum FindTagsFlags
    {
        First    = 0x0000,
        Cursor   = 0x0001,
        HotSpot  = 0x0002,
        Click    = 0x0004,
        WebURL   = 0x0008,
        Selected = 0x0010,
        Visible  = 0x0020,
        Invert   = 0x0800,
        Exact    = 0x1000,
        MatchCase= 0x2000,
        Recurse  = 0x0400,
        Next     = 0x0100,
        Current  = 0x0200,
        Select   = 0x4000,
        /// <summary>
        /// Deselect = 0x4010 is Select | Selected, so (flags &amp; Select) != 0 is also true for
        /// Deselect. Check bit 0x0010 as well to tell the two apart; the same holds in
        /// HitTestFlags.
        /// </summary>
        Deselect = 0x4010
    }
    #endregion

    #region enum GradientStyle
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Link styles")]
    public enum GradientStyle
    {
        None,
        LeftToRight,
        TopToBottom,
        CenterHorz,
        CenterVert
    }
    #endregion

    #region enum GridStyle
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants determine grid style")]
    public enum GridStyle
    {
        Dots,
        Solid,
        Dotted,
        Dashed
    }
    #endregion

    #region enum GridView
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants determine grid view")]
    public enum GridView
    {
        None,
        Under,
        Above
    }
    #endregion

    #region enum HitTestFlags
    /// <summary>
    /// Cursor, HotSpot, Click and WebURL use the same bits 0x1..0x8 as ObjStatus and ObjHotSpot,
    /// and Selected and Visible match ObjStatus 0x10 and 0x20, so one mask picks the same named
    /// bits in each. First = 0 means neither Next = 0x0100 nor Current = 0x0200 is set.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Hit Test options")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor), 
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum HitTestFlags
    {
        First    = 0x0000,
        Cursor   = 0x0001,
        HotSpot  = 0x0002,
        Click    = 0x0004,
        WebURL   = 0x0008,
        Selected = 0x0010,
        Visible  = 0x0020,
        Invert   = 0x0800,
        Logical  = 0x1000,
        Recurse  = 0x0400,
        Next     = 0x0100,
        Current  = 0x0200,
        Select   = 0x4000,
        Deselect = 0x4010
    }
    #endregion

    #region enum HotSpot
    /// <summary>
    /// Enter, Leave and Over are 0..2, and UserCursor = -1 lies outside that range.
    /// IEventSink._OnHotSpot passes this type by ref, so the implementation can assign another
    /// member and the caller sees it after the call.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants used in the OnHotSpot event parameter")]
    public enum HotSpot
    {
        Enter,
        Leave,
        Over,
        UserCursor = -1
    }
    #endregion

    #region enum InRectFlags
    /// <summary>
    /// Local and Pixels use the same numbers as CoordType's LogicLocal and Pixels. Select = 0x1000
    /// shares its number with OverlappedFlags.Select and MoveFlags.Set.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Objects In Rect options")]
    public enum InRectFlags
    {
        Logical = 0,
        Local   = 0x0002,
        Pixels  = 0x0004,
        Partly  = 0x2000,
        Select  = 0x1000
    }
    #endregion

    #region enum LineStyle
    /// <summary>
    /// Despite [Flags], Solid through InsideFrame are consecutive numbers 0..6 in the low four
    /// bits, not separate bits; DashDot = 3 equals Dash | Dot numerically. Extract the style with
    /// value &amp; 0x000F and test the closed, end-cap and corner bits on their own. For example,
    /// DashDot | fClosed = 0x0013 gives style 3 with fClosed set.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.Flags]
    [global::System.ComponentModel.Description("Constants for LineStyle attribute")]
    public enum LineStyle
    {
        Solid = 0,
        Dash,
        Dot,
        DashDot,
        DashDotDot,
        Null,
        InsideFrame,
        fClosed = 0x0010,
        fEndCapSquare = 0x0100,
        fEndCapFlat = 0x0200,
        fCornerBevel = 0x1000,
        fCornerSquare = 0x2000
    }
    #endregion

    #region enum LinkCoords
    /// <summary>
    /// The first four values repeat CoordType. Offset = 0x1000 and Default = 0x2000 are extra bits,
    /// for example Pixels | Offset = 0x1004.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Link coords modificators")]
    public enum LinkCoords
    {
        Logic = 0,
        LogicLocal = 0x0002,
        Pixels = 0x0004,
        Rotated = 0x0200,
        Default = 0x2000,
        Offset = 0x1000
    }
    #endregion

    #region enum LinkFlags
    /// <summary>
    /// Short, Filled and Inverted are the bits 0x2, 0x4 and 0x8; 0x1 is unnamed and None = 0 sets
    /// none.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Link style flags")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum LinkFlags
    {
        None = 0x0000,
        Short = 0x0002,
        Filled = 0x0004,
        Inverted = 0x0008
    }
    #endregion

    #region enum LinkIndex
    /// <summary>
    /// Values run Start 0, End 1, Label 2, Both 3 and Center 4. Both is its own number, not Start |
    /// End, which would equal End (1).
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Object move commands")]
    public enum LinkIndex
    {
        Start,
        End,
        Label,
        Both,
        Center
    }
    #endregion

    #region enum LinkStyle
    /// <summary>
    /// None = 0 is the default, and the ten end shapes follow as 1..10.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Link styles")]
    public enum LinkStyle
    {
        None,
        Rectangle,
        Diamond,
        Octagon,
        Ellipse,
        OpenArrow,
        StealthArrow,
        FillArrow,
        PerLine,
        PerArrow,
        Cross
    }
    #endregion

    #region enum LinkType
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Action types")]
    public enum LinkType
    {
        Straight,
        Segmented
    }
    #endregion

    #region enum MarkerType
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Marker types")]
    public enum MarkerType
    {
        Selection,
        MultiSelection,
        Points,
        FixedLink,
        AutoLink
    }
    #endregion

    #region enum ModificationFlags
    /// <summary>
    /// The six named bits are 0x0001 through 0x0020, so any subset fits in the low six bits;
    /// Default = 0 sets none.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Modification flags")]
    [global::System.ComponentModel.Editor(typeof(GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum ModificationFlags
    {
        Default = 0,
        DontUseBorderSize = 0x0001,
        RealCoords = 0x0002,
        NoTextClip = 0x0004,
        GroupCurrent = 0x0008,
        HitThrough = 0x0010,
        ResizeSingle = 0x0020
    }
    #endregion

    #region enum MousePointer
    /// <summary>
    /// Values are explicit and not contiguous (13, 14, 21..30 and other ranges are unnamed). An
    /// arbitrary int cast to this type can therefore have no member; check it with Enum.IsDefined
    /// before relying on it.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants determine mouse pointers")]
    public enum MousePointer
    {
        Default = 0,
        Arrow = 1,
        Cross = 2,
        HBeam = 3,
        Icon = 4,
        Size = 5,
        SizeNESW = 6,
        SizeNS = 7,
        SizeNWSE = 8,
        SizeWE = 9,
        UpArrow = 10,
        HourGlass = 11,
        NoDrop = 12,
        User = 15,
        Move = 16,
        Scroll = 17,
        HotSpot = 18,
        DrawPen = 19,
        EdStart = 20,
        Edit = 31,
        MoveObj = 50,
        MovePoint = 51,
        AddPoint = 52,
        RotateObj = 53,
        ScrollAll = 64,
        LinkSrc = 69,
        LinkDst = 70,
        ZoomIn = 80,
        ZoomOut = 81
    }
    #endregion

    #region enum MoveFlags
    /// <summary>
    /// Logical = 0 has no bit. LocalLogic and Pixels repeat the coordinate bits used by CoordType.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Clipboard Formats")]
    public enum MoveFlags
    {
        Logical = 0,
        LocalLogic = 0x0002,
        Pixels = 0x0004,
        /// <summary>
        /// Change = 0x3000 is Set | Check, so (flags &amp; Set) != 0 also holds for Change. Compare
        /// flags &amp; 0x3000 against each value to tell Set, Check and Change apart.
        /// </summary>
        Set = 0x1000, Change = 0x3000, Check = 0x2000
    }
    #endregion

    #region enum ObjHandle
    /// <summary>
    /// Current and Default are aliases of CurrAttr (4). MainContainer continues from the last alias
    /// as 5 and Image as 6, and Valid = 10 jumps past them.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Reserved handles for the Current property")]
    public enum ObjHandle
    {
        Null,
        Container,
        Selected,
        SelAttr,
        CurrAttr,
        Default = CurrAttr,
        Current = CurrAttr,
        MainContainer,
        Image,
        Valid = 10
    }
    #endregion

    #region enum ObjHotSpot
    /// <summary>
    /// DblClick = 0x0400 matches ObjStatus.DblClick and shares its number with Recurse in
    /// HitTestFlags and FindTagsFlags.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Object HotSpot flags")]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum ObjHotSpot
    {
        None = 0,
        Cursor = 0x0001,
        HotSpot = 0x0002,
        Click = 0x0004,
        WebURL = 0x0008,
        DblClick = 0x0400,
        /// <summary>
        /// 0x1 + 0x2 + 0x4 + 0x8 + 0x400 = 0x040F; addition equals OR here because no bit repeats.
        /// </summary>
        All = Cursor + HotSpot + Click + WebURL + DblClick
    }
    #endregion

    #region enum ObjMove
    /// <summary>
    /// Next through PrevSelected are 0..8, 9 is skipped, and FirstSelected = 10 restarts the count,
    /// so LastSelected = 11 through OpenObject = 16.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Object move commands")]
    public enum ObjMove
    {
        Next,
        Prev,
        First,
        Last,
        Parent,
        FirstChild,
        LastChild,
        NextSelected,
        PrevSelected,
        FirstSelected = 10,
        LastSelected,
        OpenContainer,
        MainContainer,
        FirstInCont,
        LastInCont,
        OpenObject
    }
    #endregion

    #region enum ObjShadow
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Object's shadow styles")]
    public enum ObjShadow
    {
        None,
        Light,
        Normal,
        Solid
    }
    #endregion

    #region enum ObjStatus
    /// <summary>
    /// LabelAngle, FixedBorder, Resizible and DblClick are bits outside All.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.Flags]
    [global::System.ComponentModel.Description("Object status flags")]
    [global::System.ComponentModel.Editor(typeof(GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum ObjStatus
    {
        None = 0,
        Cursor = 0x0001,
        HotSpot = 0x0002,
        Click = 0x0004,
        WebURL = 0x0008,
        Selected = 0x0010,
        Visible = 0x0020,
        LabelAngle = 0x0040,
        FixedBorder = 0x0080,
        Resizible = 0x0100,
        DblClick = 0x0400,
        /// <summary>
        /// The six bits add to 0x3F, covering only Cursor through Visible; a mask that also needs
        /// double-click must add DblClick, giving 0x043F.
        /// </summary>
        All = Cursor + HotSpot + Click + WebURL + Selected +
            Visible
    }
    #endregion

    #region enum ObjectTypes
    /// <summary>
    /// Explicit jumps leave 17, 18, 20 and 24..29 unnamed. FloodFill = 19, Link = 21 with DimLine
    /// 22 and PolyLink 23, then Triangle = 30 through Octagon = 35.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("MetaDraw objects types")]
    public enum ObjectTypes
    {
        Container,
        Line,
        Rectangle,
        RoundRect,
        Ellipse,
        Arc,
        Pie,
        Chord,
        Polyline,
        Polygon,
        Text,
        Bitmap,
        Image,
        Picture,
        Bezier,
        PolyPolygon,
        SolidPicture,
        FloodFill = 19,
        Link = 21,
        DimLine,
        PolyLink,
        Triangle = 30,
        Diamond,
        Pentagon,
        Star,
        Hexagon,
        Octagon
    }
    #endregion

    #region enum OpenDrawStyle
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for container drawing styles")]
    public enum OpenDrawStyle
    {
        Full,
        Container,
        Hatched
    }
    #endregion

    #region enum OverlappedFlags
    /// <summary>
    /// No member is 0, so the default value of this type has no name and ToString returns "0".
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.Flags]
    [global::System.ComponentModel.Description("Objects In Rect options")]
    public enum OverlappedFlags
    {
        Border = 0x0010,
        Select = 0x1000,
        Partly = 0x2000,
        AllObjects = 0x4000

    }
    #endregion

    #region enum PictureFlags
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Additional flags for picture manipulating")]
    [global::System.ComponentModel.Editor(typeof(GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum PictureFlags
    {
        SolidMetafile = 0x0001,
        SolidEnhMetafile = 0x0002,
        /// <summary>
        /// SolidMetafiles = 0x0003. (flags &amp; SolidMetafiles) != 0 is true if either bit is set,
        /// while == SolidMetafiles requires both.
        /// </summary>
        SolidMetafiles = (SolidMetafile | SolidEnhMetafile),
        PicBackground = 0x0010,
        PicFullBack = 0x0020,
        StretchBrush = 0x0040,
        InvertDXF = 0x0080,
        HideInvisible = 0x0100,
        DXFDefaultLimits = 0x0200,
        DXFVersion14 = 0x0400,
        LargeBrush = 0x1000,
        PictureClip = 0x2000,
        ConvertRotated = 0x4000,
        JoinBackground = 0x8000
    }
    #endregion

    #region enum PictureSource
    /// <summary>
    /// ByCurrent is an alias of CheckClbrFormats (3). BackPicture continues from it as 4,
    /// FillPattern as 5 and MouseCursor as 6.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Clipboard Formats")]
    public enum PictureSource
    {
        Picture,        // Back picture or the picture of a picture-object
        PictureImage,   // The image of the picture
        PictureClip,    // Clipped picture
        CheckClbrFormats,
        ByCurrent = CheckClbrFormats,
        BackPicture,
        FillPattern,
        MouseCursor
    }
    #endregion

    #region enum PictureType
    /// <summary>
    /// Explicit values leave gaps (5..9, 11, 12, 16..19). DXF = 13 makes JPEG 14 and GIF 15, PNG =
    /// 20 makes TIFF 21, and None = -1 lies below Default = 0.
    /// </summary>
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants determine a type of picture")]
    public enum PictureType
    {
        Default,        // By file extension
        Bitmap,      // *.BMP, *.DIB, *.RLE
        Metafile,    // *.WMF
        Icon,        // *.ICO
        EnhMetafile,    // *.EMF
        MetaDraw = 10,    // *.MDS, *.MDP
        DXF = 13,    // *.DXF
        JPEG,        // *.JPG, *.JPEG
        GIF,         // *.GIF
        PNG = 20,    // *.PNG
        TIFF,        // *.TIF, *.TIFF
        None = -1
    }
    #endregion

    #region enum RepaintType
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for painting method")]
    public enum RepaintType
    {
        Normal,
        Buffered
    }
    #endregion

    #region enum RotateType
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Rotation types")]
    public enum RotateType
    {
        ToLeft,
        ToRight,
        To180
    }
    #endregion

    #region enum ScaleUnits
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants determine scale units for properties")]
    public enum ScaleUnits
    {
        Pixels,
        Twips,
        Points,
        Inches,
        Millimeters,
        Centimeters
    }
    #endregion

    #region enum ScrollBarStyle
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants determine scrollbars types")]
    public enum ScrollBarStyle
    {
        None,
        Auto,
        Always,
        Auto95,
        Always95
    }
    #endregion

    #region enum ScrollTypes
    /// <summary>
    /// Left = 0x0008 is declared last but sits between Reverse = 0x0004 and LReverse = 0x0010.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Editor(typeof(WELRONEX.GaldavikControls.EnumFlagsEditor),
                                          typeof(System.Drawing.Design.UITypeEditor))]
    public enum ScrollType
    {
        None        = 0x0000,
        Right       = 0x0001,
        Middle      = 0x0002,
        /// <summary>
        /// RightMiddle = 0x0003, so (flags &amp; Right) != 0 and (flags &amp; Middle) != 0 both
        /// hold for it.
        /// </summary>
        RightMiddle = Right + Middle,
        Reverse     = 0x0004,
        LReverse    = 0x0010,
        Wheel       = 0x0020,
        WheelZoom   = 0x0040,
        Left        = 0x0008
    };
    #endregion

    #region enum SetParamsFlags
    /// <summary>
    /// Add = 0x0010 combines with the coordinate bits, for example Pixels | Add = 0x0014.
    /// </summary>
    [global::System.Serializable]
    [global::System.Flags]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Set params flags")]
    public enum SetParamsFlags
    {
        Logical = 0,
        LocalLogic = 0x0002,
        Pixels = 0x0004,
        Add = 0x0010
    }
    #endregion

    #region enum TextHAlign
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for horizontal text alignment")]
    public enum TextHAlign
    {
        Left,
        Center,
        Right
    }
    #endregion

    #region enum TextStyle
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for the text object styles")]
    public enum TextStyle
    {
        Standard,
        Bounded,
        Multiline,
        Boxed
    }
    #endregion

    #region enum TextVAlign
    [global::System.Serializable]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(true)]
    [global::System.ComponentModel.Description("Constants for vertcal text alignment")]
    public enum TextVAlign
    {
        Top,
        Center,
        Bottom,
        Baseline
    }
    #endregion
    #endregion !!!!!  ENUMERATORS  !!!!!  //

    #region !!!!!  DELEGATES  !!!!!  //
    /// <summary>
    /// Each handler follows the sender-plus-arguments event pattern, with one delegate per
    /// arguments type.
    /// </summary>
    public delegate void ChangeEventHandler(object sender, ChangeEventArgs e);
    public delegate void ExportEventHandler (object sender, ExportEventArgs e);
    public delegate void HitObjectEventHandler(object sender, HitObjectEventArgs e);
    public delegate void HotSpotEventHandler(object sender, HotSpotEventArgs e);
    #endregion !!!!!  DELEGATES  !!!!!  //

    #region !!!!!  INTERFACES  !!!!!  //
    #region IEventSink
    /// <summary>
    /// A callback contract with one method per notification: _Change receives a ChangeType and the
    /// hit methods receive a point as X and Y.
    /// </summary>
    public interface IEventSink
    {
        void _Scroll();
        void _Change(ChangeType type);
        void _HitObject(int X, int Y); 
        void _HitObjectDouble(int X, int Y); 
        /// <summary>
        /// state is passed by ref, so a value the implementation assigns is what the caller holds
        /// after return; _Export below works the same way.
        /// </summary>
        void _OnHotSpot(int X, int Y, ref HotSpot state);
        void _Export(int Number, ref ExportState state);
    }
    #endregion
    #endregion !!!!!  INTERFACES  !!!!!  //
}

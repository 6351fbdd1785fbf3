// Stand-in for the outside Gantt chart library PlexityHide.GTP (not on NuGet), written from the
// project's callers: the look of cells, time items and their texts, and calendars (repeating
// shaded periods). The painting code in Grid.cs and TimeArea.cs reads these.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace PlexityHide.GTP
{
    /// <summary>One border line of a cell.</summary>
    public class LineOption
    {
        public Color Color { get; set; } = Color.LightGray;
        public bool Use { get; set; } = true;
        public int Width { get; set; } = 1;

        internal LineOption Copy() => new LineOption { Color = Color, Use = Use, Width = Width };
    }

    /// <summary>Look of a grid cell. A cell without a layout of its own takes the grid's first one.</summary>
    public class CellLayout
    {
        public string Name { get; set; } = "";
        public Color BackgroundColor { get; set; } = Color.White;
        public bool BackgroundUse { get; set; }
        public string DateTimeFormat { get; set; }
        public Color DeSelectedColor { get; set; } = SystemColors.Highlight;
        public bool EndEllipsis { get; set; }
        public Font Font { get; set; }
        public Color FontColor { get; set; } = SystemColors.ControlText;
        public Color FontColorSelected { get; set; } = SystemColors.HighlightText;
        public Color HeaderBackgroundColor { get; set; } = SystemColors.ControlDark;
        public Color HeaderBackgroundGradiantColor { get; set; } = SystemColors.ControlLight;
        public StringAlignment HorzAlign { get; set; } = StringAlignment.Near;
        public StringAlignment VertAlign { get; set; } = StringAlignment.Center;
        public int ImageIndex_Select { get; set; } = -1;
        public int ImageIndex_UnSelect { get; set; } = -1;
        public LineOption LineBottom { get; set; } = new LineOption();
        public LineOption LineLeft { get; set; } = new LineOption();
        public LineOption LineRight { get; set; } = new LineOption();
        public LineOption LineTop { get; set; } = new LineOption();
        public int MinHeight { get; set; } = 19;
        public Rectangle Padding { get; set; }
        public Color SelectedColor { get; set; } = SystemColors.Highlight;
        public Rectangle Spacing { get; set; }

        /// <summary>A copy with its own line options.</summary>
        public CellLayout Clone()
        {
            var c = (CellLayout)MemberwiseClone();
            c.LineBottom = LineBottom?.Copy();
            c.LineLeft = LineLeft?.Copy();
            c.LineRight = LineRight?.Copy();
            c.LineTop = LineTop?.Copy();
            return c;
        }
    }

    /// <summary>Look and allowed mouse actions of a time item.</summary>
    public class TimeItemLayout
    {
        public string Name { get; set; } = "";
        public bool AllowChangeRow { get; set; } = true;
        public bool AllowLinkReAssignStart { get; set; } = true;
        public bool AllowLinkReAssignTarget { get; set; } = true;
        public bool AllowLinkSelectionStart { get; set; } = true;
        public bool AllowLinkSelectionTarget { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowResizeEast { get; set; } = true;
        public bool AllowResizeWest { get; set; } = true;
        public bool BlockedTimeCalculatedStop { get; set; }
        public Calendar BlockedTimeCalendar { get; set; }
        public bool BlockedTimeShow { get; set; } = true;
        public int BottomInset { get; set; }
        public int TopInset { get; set; }
        public BrushKind BrushKind { get; set; }
        public Color Color { get; set; } = Color.DeepSkyBlue;
        public Color ConflictAreaColor { get; set; } = Color.Red;
        public ConflictAreaDrawStyle ConflictAreaDrawStyle { get; set; }
        public HatchStyle ConflictAreaHatchStyle { get; set; } = HatchStyle.LightDownwardDiagonal;
        public bool DrawDetailsEvenForVerySmallTimeItems { get; set; } = true;
        public bool ExtraAddOnDraw { get; set; }
        public int FixedSize { get; set; } = 16;
        public bool FixedSizeUse { get; set; }
        public Color FrameColor { get; set; } = Color.Black;
        public Color GradientColor { get; set; } = Color.White;
        public HatchStyle HatchStyle { get; set; } = HatchStyle.Horizontal;
        public int ImageIndex { get; set; }
        public Color SelectHandles { get; set; } = Color.Empty;
        public bool Shadow { get; set; }
        public Color ShadowColor { get; set; } = Color.Gray;
        public Color ShadowFrameColor { get; set; } = Color.Black;
        /// <summary>A dragged start or stop is rounded to the nearest multiple of these spans (zero: no rounding).</summary>
        public TimeSpan SnapStartTime { get; set; }
        public TimeSpan SnapStopTime { get; set; }
        public TimeItemStyle TimeItemStyle { get; set; }

        internal static readonly TimeItemLayout Fallback = new TimeItemLayout { Name = "Default" };
    }

    public class TimeItemLayouts : List<TimeItemLayout>
    {
        /// <summary>The first layout with this name, or null.</summary>
        public TimeItemLayout GetFromName(string name) => Find(l => l.Name == name);
    }

    public class TimeItemTextLayout
    {
        public Color Color { get; set; } = Color.Black;
        public Font Font { get; set; }
        public StringAlignment HorzAlign { get; set; } = StringAlignment.Near;
        public StringAlignment VertAlign { get; set; } = StringAlignment.Center;
    }

    /// <summary>A text drawn inside a time item.</summary>
    public class TimeItemText
    {
        public string Text { get; set; } = "";
        public TimeItemTextLayout TimeItemTextLayout { get; set; } = new TimeItemTextLayout();
    }

    /// <summary>A named set of shaded periods drawn behind the time items and/or in the date scaler.</summary>
    public class Calendar
    {
        public string Name { get; set; } = "";
        public List<CalendarEntry> CalendarEntries { get; } = new List<CalendarEntry>();
    }

    /// <summary>The period Start..Stop, repeated every Frequency when that is not zero.</summary>
    public class CalendarEntry
    {
        /// <summary>Opacity 0..255 of Color.</summary>
        public int Alpha { get; set; } = 255;
        public CalendarBrushKind BrushKind { get; set; }
        public Color Color { get; set; } = Color.LightGray;
        public bool DrawInDateScaler { get; set; }
        public bool DrawInTimeItemArea { get; set; } = true;
        public DateTime Start { get; set; }
        public DateTime Stop { get; set; }
        public TimeSpan Frequency { get; set; }
    }
}

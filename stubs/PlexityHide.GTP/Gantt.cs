// Stand-in for the outside Gantt chart library PlexityHide.GTP (not on NuGet), written from the
// project's callers: the Gantt control. It holds a Grid (left), a DateScaler (top right) and a time
// item area (below it) whose rows line up with the grid's shown nodes; each row (GanttRow) has layers
// of TimeItems, bound to lists through NameInDS_Identity/Start/Stop. It raises the events the
// callers handle; there is no licence in this stand-in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PlexityHide.GTP
{
    public class Gantt : Control
    {
        private const int SplitterWidth = 4;
        private readonly VScrollBar vbar = new VScrollBar();
        private int gridWidth = 100;
        private int dateScalerHeight = 46;
        private int scrollY;
        private bool inLayout, splitting;
        private TimeItem focusedTimeItem;

        public Gantt()
        {
            Grid = new Grid(this);
            DateScaler = new DateScaler(this);
            TimeItemArea = new TimeItemArea(this);
            vbar.ValueChanged += (s, e) => { scrollY = vbar.Value; Redraw(); };
            Controls.AddRange(new Control[] { Grid, DateScaler, TimeItemArea, vbar });
            SetStyle(ControlStyles.ResizeRedraw, true);
            Size = new Size(400, 300);
        }

        public Gantt(IContainer container) : this() { container?.Add(this); }

        public Grid Grid { get; }
        public DateScaler DateScaler { get; }
        /// <summary>The control the time items are drawn on (coordinates of the hover and hit-test events).</summary>
        public TimeItemArea TimeItemArea { get; }
        /// <summary>The grid's settings (the grid itself).</summary>
        public Grid GridProperties => Grid;
        /// <summary>The date scaler's settings (the scaler itself).</summary>
        public DateScaler DateScalerProperties => DateScaler;
        /// <summary>Layouts known to the chart; the first is used by time items without a layout of their own.</summary>
        public TimeItemLayouts TimeItemLayouts { get; } = new TimeItemLayouts();
        public List<Calendar> Calendars { get; } = new List<Calendar>();

        public int GridWidth { get => gridWidth; set { gridWidth = Math.Max(0, value); PerformLayout(); Redraw(); } }
        public int DateScalerHeight { get => dateScalerHeight; set { dateScalerHeight = Math.Max(0, value); PerformLayout(); Redraw(); } }
        /// <summary>The selected time item (drawn with a frame).</summary>
        public TimeItem FocusedTimeItem { get => focusedTimeItem; set { focusedTimeItem = value; Redraw(); } }
        public ContextMenuStrip ContextMenuStripTimeItemArea { get; set; }
        public ImageList ImageList { get; set; }
        public bool AllowAreaSelect { get; set; }
        public bool AllowAreaSelectPartlyInside { get; set; }
        public bool AutoScrollGridEnable { get; set; } = true;
        public bool AutoScrollTimeEnable { get; set; } = true;
        public bool CollisionDetectionSyncron { get; set; }
        public bool TurnOffAllCollisionDetect { get; set; }
        public bool ScheduleMode { get; set; }
        public bool DrawPyjamas { get; set; } = true;
        public Color PyjamasColor { get; set; } = SystemColors.ControlLightLight;
        public Color PyjamasGradientColor { get; set; } = SystemColors.ControlLight;
        /// <summary>Width in pixels of the ends of a time item that resize it.</summary>
        public int ResizeAreaSize { get; set; } = 3;
        public bool TimeMoveMarkerDate { get; set; } = true;
        public bool TimeMoveMarkerRow { get; set; } = true;
        public bool TodayLine { get; set; } = true;
        public Color TodayLineColor { get; set; } = Color.Black;
        public bool VerticalDayStripes { get; set; }
        /// <summary>Indexed by DayOfWeek: the days striped when VerticalDayStripes is set.</summary>
        public bool[] VerticalDayStripes_Days { get; set; } = { true, false, false, false, false, false, true };
        public Color VerticalDayStripesColor { get; set; } = Color.LightGray;
        public NonLinearTime.TimeResolution VerticalDayStripesHighestResolution { get; set; }
        public NonLinearTime.TimeResolution VerticalDayStripesLowestResolution { get; set; }
        public bool VerticalLines { get; set; } = true;
        public Color VerticalLinesColor { get; set; } = Color.Black;

        /// <summary>Kept for the callers; this stand-in has no licence to check.</summary>
        public void RegisterRuntimeKey(string runtimeKey, string licenseId) { }

        /// <summary>The time item drawn at this point of the time item area, or null.</summary>
        public TimeItem TimeItemFromPoint(int x, int y)
        {
            var node = NodeAtY(y);
            if (node == null) return null;
            var row = RowRect(node.GanttRow);
            var layers = node.GanttRow.Layers;
            for (int l = layers.Count - 1; l >= 0; l--)
            {
                var items = layers[l].Items;
                for (int i = items.Count - 1; i >= 0; i--)
                    if (TimeItemArea.ItemRect(items[i], row).Contains(x, y)) return items[i];
            }
            return null;
        }

        public event EachListItemWhenDataBoundHandler OnEachListItemWhenDataBound_GridNode;
        public event EachListItemWhenDataBoundHandler OnEachListItemWhenDataBound_TimeItem;
        public event MouseEventHandler OnTimeItemAreaMouseDown;
        public event MouseEventHandler OnTimeItemAreaMouseUp;
        public event EventHandler OnTimeItemAreaClick;
        public event EventHandler OnTimeItemAreaDoubleClick;
        public event OffscreenDrawEventHandler OnTimeItemAreaPaintBackground;
        public event OffscreenDrawEventHandler OnDateScalerPaintBackground;
        public event OffscreenDrawEventHandler OnDateScalerPaintForeground;
        /// <summary>Raised on every mouse move over the time item area.</summary>
        public event TimeItemEventHandler OnTimeItem_Hoover;
        /// <summary>Raised when a mouse button is pressed on a time item, before any drag.</summary>
        public event TimeItemEventHandler OnTimeItem_OnBeforeMouseModeUse;
        public event TimeItemEventHandler OnTimeItem_SelectionChanged;
        /// <summary>Raised before a dragged start is applied; TimeItemPropertyChange_NewValue may be replaced.</summary>
        public event TimeItemEventHandler OnTimeItem_StartChange;
        public event TimeItemEventHandler OnTimeItem_StopChange;
        public event TimeItemEventHandler OnTimeItem_BeforeMove;
        /// <summary>Raised when a move ends; Allow = false keeps the item's times (a change of row still follows AllowChangeRow).</summary>
        public event TimeItemEventHandler OnTimeItem_Move;
        public event TimeItemEventHandler OnTimeItem_AfterMove;

        internal void RaiseGridNodeBound(Grid g, GridNode n) => OnEachListItemWhenDataBound_GridNode?.Invoke(g, new EachListItemWhenDataBoundArgs(n));
        internal void RaiseTimeItemBound(Layer l, TimeItem t) => OnEachListItemWhenDataBound_TimeItem?.Invoke(l, new EachListItemWhenDataBoundArgs(t));
        internal void RaiseAreaMouseDown(object s, MouseEventArgs e) => OnTimeItemAreaMouseDown?.Invoke(s, e);
        internal void RaiseAreaMouseUp(object s, MouseEventArgs e) => OnTimeItemAreaMouseUp?.Invoke(s, e);
        internal void RaiseAreaClick(object s, EventArgs e) => OnTimeItemAreaClick?.Invoke(s, e);
        internal void RaiseAreaDoubleClick(object s, EventArgs e) => OnTimeItemAreaDoubleClick?.Invoke(s, e);
        internal void RaisePaintBackground(OffscreenDraw d, Graphics g)
        {
            var h = d is DateScaler ? OnDateScalerPaintBackground : OnTimeItemAreaPaintBackground;
            h?.Invoke(d, new OffscreenDrawArgs(g));
        }
        internal void RaisePaintForeground(OffscreenDraw d, Graphics g)
        {
            if (d is DateScaler) OnDateScalerPaintForeground?.Invoke(d, new OffscreenDrawArgs(g));
        }
        internal void RaiseHoover(TimeItemEventArgs e) => OnTimeItem_Hoover?.Invoke(this, e);
        internal void RaiseBeforeMouseModeUse(TimeItemEventArgs e) => OnTimeItem_OnBeforeMouseModeUse?.Invoke(this, e);
        internal void RaiseSelectionChanged(TimeItemEventArgs e) => OnTimeItem_SelectionChanged?.Invoke(this, e);
        internal void RaiseStartChange(TimeItemEventArgs e) => OnTimeItem_StartChange?.Invoke(this, e);
        internal void RaiseStopChange(TimeItemEventArgs e) => OnTimeItem_StopChange?.Invoke(this, e);
        internal void RaiseBeforeMove(TimeItemEventArgs e) => OnTimeItem_BeforeMove?.Invoke(this, e);
        internal void RaiseMove(TimeItemEventArgs e) => OnTimeItem_Move?.Invoke(this, e);
        internal void RaiseAfterMove(TimeItemEventArgs e) => OnTimeItem_AfterMove?.Invoke(this, e);

        // ---- rows: the grid's shown nodes, top to bottom, in time item area coordinates ----

        internal int RowHeight(GridNode n)
        {
            if (n.UserRowHeight > 0) return n.UserRowHeight;
            int h = Font.Height + 4;
            foreach (var c in Grid.Columns)
            {
                if (c.Hide) continue;
                var l = n.GetCell(c.Index).Layout;
                h = Math.Max(h, Math.Max(l.MinHeight, (l.Font ?? Font).Height + 4));
            }
            return h;
        }

        private IEnumerable<GridNode> ShownNodes(GridNodes nodes)
        {
            foreach (var n in nodes.List.ToArray())
            {
                yield return n;
                if (n.Expanded)
                    foreach (var s in ShownNodes(n.SubNodes)) yield return s;
            }
        }

        /// <summary>Every shown node with its top (after scrolling) and height.</summary>
        internal IEnumerable<(GridNode node, int y, int h)> Rows()
        {
            int y = -scrollY;
            foreach (var n in ShownNodes(Grid.RootNodes))
            {
                int h = RowHeight(n);
                yield return (n, y, h);
                y += h;
            }
        }

        internal IEnumerable<(GridNode node, int y, int h)> RowsOnScreen()
        {
            int bottom = Math.Max(TimeItemArea.Height, Grid.Height);
            foreach (var r in Rows())
            {
                if (r.y >= bottom) yield break;
                if (r.y + r.h > 0) yield return r;
            }
        }

        internal GridNode NodeAtY(int y)
        {
            foreach (var r in Rows())
            {
                if (y < r.y) return null;
                if (y < r.y + r.h) return r.node;
            }
            return null;
        }

        internal Rectangle RowRect(GanttRow row)
        {
            foreach (var r in Rows())
                if (r.node == row.GridNode) return new Rectangle(0, r.y, TimeItemArea.Width, r.h);
            return Rectangle.Empty;
        }

        internal void ScrollRows(int wheelDelta)
        {
            int v = vbar.Value - wheelDelta / 120 * 3 * (Font.Height + 4);
            vbar.Value = Math.Max(vbar.Minimum, Math.Min(v, Math.Max(vbar.Minimum, vbar.Maximum - vbar.LargeChange + 1)));
        }

        /// <summary>Repaints the grid, the scaler and the time item area, and updates the scroll bar.</summary>
        internal void Redraw()
        {
            int total = 0;
            foreach (var n in ShownNodes(Grid.RootNodes)) total += RowHeight(n);
            int page = Math.Max(1, TimeItemArea.Height);
            vbar.Maximum = Math.Max(0, total - 1);
            vbar.LargeChange = page;
            vbar.Enabled = total > page;
            if (!vbar.Enabled && vbar.Value != 0) vbar.Value = 0;
            Grid.Invalidate();
            DateScaler.Invalidate();
            TimeItemArea.Invalidate();
        }

        // ---- layout: grid | splitter | scaler over time item area | scroll bar ----

        protected override void OnLayout(LayoutEventArgs levent)
        {
            inLayout = true;
            try
            {
                int gw = Math.Min(gridWidth, Math.Max(0, Width - SplitterWidth));
                int vw = vbar.Width, x = gw + SplitterWidth, w = Math.Max(0, Width - x - vw);
                Grid.SetBounds(0, 0, gw, Height);
                DateScaler.SetBounds(x, 0, w, dateScalerHeight);
                TimeItemArea.SetBounds(x, dateScalerHeight, w, Math.Max(0, Height - dateScalerHeight));
                vbar.SetBounds(x + w, dateScalerHeight, vw, Math.Max(0, Height - dateScalerHeight));
            }
            finally { inLayout = false; }
            base.OnLayout(levent);
            Redraw();
        }

        internal void GridResized(int width)
        {
            if (inLayout || width == gridWidth) return;
            gridWidth = width;
            PerformLayout();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            splitting = e.Button == MouseButtons.Left && e.X >= gridWidth && e.X < gridWidth + SplitterWidth;
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            Cursor = e.X >= gridWidth && e.X < gridWidth + SplitterWidth || splitting ? Cursors.VSplit : Cursors.Default;
            if (splitting) GridWidth = Math.Max(20, Math.Min(e.X, Width - 40));
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            splitting = false;
            base.OnMouseUp(e);
        }
    }

    /// <summary>The time item side of a grid node: its layers of time items.</summary>
    public class GanttRow
    {
        internal GanttRow(GridNode node) { GridNode = node; Layers = new Layers(this); }

        public GridNode GridNode { get; }
        public Layers Layers { get; }
        internal Gantt Gantt => GridNode.Grid.Owner;

        /// <summary>The row's rectangle in the time item area (empty when the row is not shown).</summary>
        public Rectangle Rect => Gantt?.RowRect(this) ?? Rectangle.Empty;

        public static GanttRow FromGridNode(GridNode node) => node?.GanttRow;
    }

    /// <summary>A row's layers; a layer is made when first asked for.</summary>
    public class Layers : IEnumerable<Layer>
    {
        private readonly List<Layer> list = new List<Layer>();
        private readonly GanttRow row;
        internal Layers(GanttRow row) { this.row = row; }

        public int Count => list.Count;
        public Layer this[int index]
        {
            get
            {
                while (list.Count <= index) list.Add(new Layer(row));
                return list[index];
            }
        }

        public IEnumerator<Layer> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>The time items of one layer of a row: one per item of the bound list (its identity,
    /// start and stop read from the named fields, kept in step with the list), plus those added by code.</summary>
    public class Layer : IEnumerable<TimeItem>
    {
        private readonly ListBinding binding;
        internal List<TimeItem> Items = new List<TimeItem>();

        internal Layer(GanttRow row)
        {
            GanttRow = row;
            binding = new ListBinding(Sync);
        }

        internal GanttRow GanttRow { get; }
        public string NameInDS_Identity { get; set; }
        public string NameInDS_Start { get; set; }
        public string NameInDS_Stop { get; set; }

        public object DataSource
        {
            get => binding.Source;
            set { binding.Bind(value, null); Sync(); }
        }

        /// <summary>Adds a time item that belongs to no list item.</summary>
        public TimeItem AddNewTimeItem()
        {
            var ti = new TimeItem { Layer = this };
            Items.Add(ti);
            GanttRow.Gantt?.Redraw();
            return ti;
        }

        internal void Remove(TimeItem ti) { Items.Remove(ti); ti.Layer = null; }
        internal void Add(TimeItem ti) { Items.Add(ti); ti.Layer = this; }

        private void Sync()
        {
            var made = new List<TimeItem>();
            var gone = new List<TimeItem>();
            var bound = Items.FindAll(t => t.ListItemWhenDataBound != null);
            var kept = ListBinding.Reconcile(binding.List, bound, t => t.ListItemWhenDataBound,
                item => { var t = new TimeItem { Layer = this }; ReadFields(t, item); return t; },
                ReadFields, made, gone);
            kept.AddRange(Items.FindAll(t => t.ListItemWhenDataBound == null));
            Items = kept;
            var g = GanttRow.Gantt;
            foreach (var t in gone)
            {
                t.Layer = null;
                if (g != null && g.FocusedTimeItem == t) g.FocusedTimeItem = null;
            }
            foreach (var t in made) g?.RaiseTimeItemBound(this, t);
            g?.Redraw();
        }

        private void ReadFields(TimeItem t, object item)
        {
            t.ListItemWhenDataBound = item;
            t.Identity = ListBinding.ValueOf(item, NameInDS_Identity);
            if (ListBinding.ValueOf(item, NameInDS_Start) is object s) t.StartNoRedraw = Convert.ToDateTime(s);
            if (ListBinding.ValueOf(item, NameInDS_Stop) is object e) t.StopNoRedraw = Convert.ToDateTime(e);
        }

        /// <summary>Writes a time item's start or stop back to its list item.</summary>
        internal void WriteBack(TimeItem t, bool start)
        {
            if (t.ListItemWhenDataBound == null) return;
            if (start) ListBinding.SetValue(t.ListItemWhenDataBound, NameInDS_Start, t.Start);
            else ListBinding.SetValue(t.ListItemWhenDataBound, NameInDS_Stop, t.Stop);
        }

        public IEnumerator<TimeItem> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Items.GetEnumerator();
    }

    /// <summary>A bar from Start to Stop in one layer of a row.</summary>
    public class TimeItem
    {
        private DateTime start, stop;
        private TimeItemLayout layout;

        public DateTime Start { get => start; set { start = value; Redraw(); } }
        public DateTime Stop { get => stop; set { stop = value; Redraw(); } }
        internal DateTime StartNoRedraw { set => start = value; }
        internal DateTime StopNoRedraw { set => stop = value; }
        public object Identity { get; set; }
        public object UserReference { get; set; }
        /// <summary>The item of the bound list this time item shows (a DataRowView for a DataView), or null.</summary>
        public object ListItemWhenDataBound { get; internal set; }
        public List<TimeItemText> TimeItemTexts { get; } = new List<TimeItemText>();

        /// <summary>The item's own layout; when none is set, the chart's first layout.</summary>
        public TimeItemLayout TimeItemLayout
        {
            get
            {
                if (layout != null) return layout;
                var g = GanttRow?.Gantt;
                return g != null && g.TimeItemLayouts.Count > 0 ? g.TimeItemLayouts[0] : TimeItemLayout.Fallback;
            }
            set { layout = value; Redraw(); }
        }

        internal Layer Layer { get; set; }
        public GanttRow GanttRow => Layer?.GanttRow;

        /// <summary>This stand-in keeps no links between time items: it only repaints the item's chart.</summary>
        public void PerformLinkActions() => Redraw();

        private void Redraw() => GanttRow?.Gantt?.Redraw();
    }
}

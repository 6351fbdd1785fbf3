// Stand-in for the outside Gantt chart library PlexityHide.GTP (not on NuGet), written from the
// project's callers: the date scaler (the time axis from StartTime to StopTime over the control's
// width) and the time item area (the rows' time items as plain rectangles with their texts), both
// double-buffered controls that let the caller draw behind (and over) them.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Windows.Forms;

namespace PlexityHide.GTP
{
    /// <summary>A double-buffered control of the chart: background, the caller's background drawing,
    /// content, the caller's foreground drawing.</summary>
    public abstract class OffscreenDraw : Control
    {
        internal OffscreenDraw(Gantt owner)
        {
            Owner = owner;
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer
                | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
        }

        internal Gantt Owner { get; }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            DrawBackground(g);
            Owner.RaisePaintBackground(this, g);
            DrawContent(g);
            Owner.RaisePaintForeground(this, g);
            base.OnPaint(e);
        }

        internal abstract void DrawBackground(Graphics g);
        internal abstract void DrawContent(Graphics g);

        internal double PixelsPerDay => Owner.DateScaler.PixelsPerDayInternal;
        internal int X(DateTime t) => (int)Math.Max(-100000, Math.Min(100000, Math.Round(Owner.DateScaler.TimeToPixel_double(t))));

        /// <summary>Shades the calendars' periods (those meant for this control) over the given height.</summary>
        internal void DrawCalendars(Graphics g, bool scaler)
        {
            var s = Owner.DateScaler;
            foreach (var cal in Owner.Calendars)
                foreach (var en in cal.CalendarEntries)
                {
                    if (scaler ? !en.DrawInDateScaler : !en.DrawInTimeItemArea) continue;
                    var c = Color.FromArgb(Math.Max(0, Math.Min(255, en.Alpha)), en.Color);
                    using (Brush b = en.BrushKind == CalendarBrushKind.Hatch
                        ? (Brush)new HatchBrush(HatchStyle.WideUpwardDiagonal, c, Color.Transparent) : new SolidBrush(c))
                    {
                        DateTime a = en.Start, z = en.Stop;
                        long f = en.Frequency.Ticks;
                        if (f > 0 && z < s.StartTime)
                        {
                            long k = (s.StartTime - z).Ticks / f;
                            a = a.AddTicks(k * f); z = z.AddTicks(k * f);
                        }
                        for (int i = 0; i < 5000 && a < s.StopTime; i++)
                        {
                            if (z > s.StartTime) g.FillRectangle(b, X(a), 0, Math.Max(1, X(z) - X(a)), Height);
                            if (f <= 0) break;
                            a = a.AddTicks(f); z = z.AddTicks(f);
                        }
                    }
                }
        }
    }

    /// <summary>The time axis. Dragging it with the left button scrolls, with the right button zooms;
    /// both raise OnBeforeScaleOrSpanChange first. The wheel is left to the caller.</summary>
    public class DateScaler : OffscreenDraw
    {
        private DateTime startTime = DateTime.Today, stopTime = DateTime.Today.AddDays(30);
        private Point dragFrom;
        private DateTime dragStart, dragStop;
        private MouseButtons dragButton = MouseButtons.None;
        private int lastWidth;

        internal DateScaler(Gantt owner) : base(owner) { BackColor = SystemColors.Control; }

        public DateTime StartTime
        {
            get => startTime;
            set
            {
                // A start past the stop keeps the span and moves the stop with it.
                if (value >= stopTime) stopTime = value + (stopTime > startTime ? stopTime - startTime : TimeSpan.FromDays(1));
                startTime = value;
                Owner.Redraw();
            }
        }

        public DateTime StopTime { get => stopTime; set { stopTime = value; Owner.Redraw(); } }

        public ResizingType ResizeType { get; set; }
        public bool ScrollButtonsVisible { get; set; }
        public Color SpanTextColor { get; set; } = Color.SlateGray;
        public Color ScaleMarkerColor { get; set; } = Color.Black;
        public Color MarkerTextColor { get; set; } = Color.Black;
        public int FiscalYearStartMonth { get; set; } = 1;
        public Color FishEyeColor { get; set; } = Color.AliceBlue;
        public bool FishEyeenabled { get; set; }
        public FishEyeMagnification FishEyeMagnification { get; set; }
        public DateTime LowerBound { get; set; } = new DateTime(1000, 1, 1);
        public DateTime UpperBound { get; set; } = new DateTime(8000, 1, 1);
        /// <summary>Week marks show the week number (else the day of the month of the week's first day).</summary>
        public bool ShowWeekNumbers { get; set; }
        public DayOfWeek StartOfWeek { get; set; } = DayOfWeek.Monday;
        public bool UseDayNumbersNotWeeks { get; set; } = true;

        private double SpanTicks => Math.Max(1, (stopTime - startTime).Ticks);
        internal double PixelsPerDayInternal => Width * (double)TimeSpan.TicksPerDay / SpanTicks;

        /// <summary>The x (in this control and in the time item area) of a time.</summary>
        public double TimeToPixel_double(DateTime time) => (time - startTime).Ticks / SpanTicks * Width;

        /// <summary>The time at an x of this control or of the time item area, to the whole second
        /// (callers clear the hours, minutes and seconds to get the day).</summary>
        public DateTime PixelToTime(int x)
        {
            double t = startTime.Ticks + (Width > 0 ? x * SpanTicks / Width : 0);
            long ticks = (long)Math.Max(DateTime.MinValue.Ticks, Math.Min(DateTime.MaxValue.Ticks, t));
            return new DateTime(ticks - ticks % TimeSpan.TicksPerSecond);
        }

        /// <summary>Moves to the new span in the given number of repainted steps.</summary>
        public void AnimateScaleTransition(DateTime newStart, DateTime newStop, int steps)
        {
            DateTime a0 = startTime, z0 = stopTime;
            for (int i = 1; i < steps; i++)
            {
                startTime = a0.AddTicks((newStart - a0).Ticks / steps * i);
                stopTime = z0.AddTicks((newStop - z0).Ticks / steps * i);
                Owner.Redraw();
                Update();
                Owner.TimeItemArea.Update();
            }
            startTime = newStart;
            stopTime = newStop;
            Owner.Redraw();
        }

        private void ChangeBy(DateScalerChangeKind kind, DateTime a, DateTime z)
        {
            var e = new BeforeScaleOrSpanChangeArgs(kind, a, z);
            OnBeforeScaleOrSpanChange?.Invoke(this, e);
            if (e.NewStopTime <= e.NewStartTime) return;
            startTime = e.NewStartTime;
            stopTime = e.NewStopTime;
            Owner.Redraw();
        }

        public event BeforeScaleOrSpanChangeHandler OnBeforeScaleOrSpanChange;

        /// <summary>Takes the focus from the rest of the chart on hover, so the wheel reaches the scaler.</summary>
        protected override void OnMouseEnter(EventArgs e)
        {
            if (Owner.ContainsFocus) Focus();
            base.OnMouseEnter(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            dragButton = e.Button;
            dragFrom = e.Location;
            dragStart = startTime;
            dragStop = stopTime;
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            int dx = e.X - dragFrom.X;
            if (dragButton == MouseButtons.Left && dx != 0 && Width > 0)
            {
                long shift = (long)(-dx * SpanTicks / Width);
                ChangeBy(DateScalerChangeKind.Scroll, dragStart.AddTicks(shift), dragStop.AddTicks(shift));
            }
            else if (dragButton == MouseButtons.Right && dx != 0)
            {
                // Dragging right zooms in (a shorter span), left zooms out, around the middle.
                double f = Math.Exp(-dx / 150.0);
                long half = (long)((dragStop - dragStart).Ticks * f / 2);
                var mid = dragStart.AddTicks((dragStop - dragStart).Ticks / 2);
                ChangeBy(DateScalerChangeKind.ScaleZoomInOut, mid.AddTicks(-half), mid.AddTicks(half));
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e) { dragButton = MouseButtons.None; base.OnMouseUp(e); }

        protected override void OnResize(EventArgs e)
        {
            // Proportional: the span grows with the width, so a day keeps its pixels.
            if (ResizeType == ResizingType.Proportional && lastWidth > 0 && Width > 0 && Width != lastWidth)
                ChangeBy(DateScalerChangeKind.ScalerSpanChangeByResizing, startTime, startTime.AddTicks((long)(SpanTicks * Width / lastWidth)));
            lastWidth = Width;
            base.OnResize(e);
        }

        internal override void DrawBackground(Graphics g)
        {
            g.Clear(BackColor);
            DrawCalendars(g, true);
        }

        /// <summary>Upper half: months (or years); lower half: days, weeks or months, by the room there is.</summary>
        internal override void DrawContent(Graphics g)
        {
            if (Width <= 0 || Height <= 0) return;
            int mid = Height / 2;
            double ppd = PixelsPerDay;
            bool monthsFit = ppd * 30 >= 60;
            using (var marker = new Pen(ScaleMarkerColor))
            using (var span = new SolidBrush(SpanTextColor))
            using (var text = new SolidBrush(MarkerTextColor))
            using (var sf = new StringFormat { LineAlignment = StringAlignment.Center, FormatFlags = StringFormatFlags.NoWrap, Trimming = StringTrimming.None })
            {
                g.DrawLine(marker, 0, mid, Width, mid);
                g.DrawLine(marker, 0, Height - 1, Width, Height - 1);
                // upper band
                DateTime u = monthsFit ? new DateTime(startTime.Year, startTime.Month, 1) : new DateTime(startTime.Year, 1, 1);
                for (int i = 0; i < 1000 && u < stopTime; i++)
                {
                    var next = monthsFit ? u.AddMonths(1) : u.AddYears(1);
                    int x1 = X(u), x2 = X(next);
                    g.DrawLine(marker, x1, 0, x1, mid);
                    var r = Rectangle.FromLTRB(Math.Max(0, x1) + 2, 0, Math.Min(Width, x2), mid);
                    if (r.Width > 0) g.DrawString(monthsFit ? u.ToString("MMMM yyyy", CultureInfo.CurrentCulture) : u.Year.ToString(), Font, span, r, sf);
                    u = next;
                }
                // lower band
                DateTime d; Func<DateTime, DateTime> step; Func<DateTime, string> label;
                if (ppd >= 18) { d = startTime.Date; step = x => x.AddDays(1); label = x => x.Day.ToString(); }
                else if (ppd * 7 >= 24)
                {
                    d = startTime.Date.AddDays(-(((int)startTime.DayOfWeek - (int)StartOfWeek + 7) % 7));
                    step = x => x.AddDays(7);
                    label = x => ShowWeekNumbers && !UseDayNumbersNotWeeks
                        ? CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(x, CalendarWeekRule.FirstFourDayWeek, StartOfWeek).ToString()
                        : x.Day.ToString();
                }
                else if (monthsFit) { d = new DateTime(startTime.Year, startTime.Month, 1); step = x => x.AddMonths(1); label = x => x.ToString("MMM"); }
                else { d = new DateTime(startTime.Year, 1, 1); step = x => x.AddYears(1); label = x => ""; }
                for (int i = 0; i < 5000 && d < stopTime; i++)
                {
                    var next = step(d);
                    int x1 = X(d), x2 = X(next);
                    g.DrawLine(marker, x1, mid, x1, Height);
                    var r = Rectangle.FromLTRB(Math.Max(0, x1) + 1, mid, Math.Min(Width, x2), Height);
                    if (r.Width > 0) g.DrawString(label(d), Font, text, r, sf);
                    d = next;
                }
            }
        }
    }

    /// <summary>The time items of the shown rows. A press on an item selects it; a drag moves it, or
    /// resizes it when pressed on one of its ends; the right button opens the chart's context menu.</summary>
    public class TimeItemArea : OffscreenDraw
    {
        private enum Mode { None, Move, West, East }
        private Mode mode;
        private TimeItem dragItem;
        private Point downAt;
        private bool dragging;
        private DateTime newStart, newStop;
        private GridNode targetNode;

        internal TimeItemArea(Gantt owner) : base(owner) { }

        internal Rectangle ItemRect(TimeItem ti, Rectangle row) => ItemRect(ti, ti.Start, ti.Stop, row);

        private Rectangle ItemRect(TimeItem ti, DateTime a, DateTime z, Rectangle row)
        {
            var l = ti.TimeItemLayout;
            int x1 = X(a), x2 = Math.Max(X(z), x1 + 2);
            int top = row.Top + 2 + l.TopInset, bottom = row.Bottom - 2 - l.BottomInset;
            if (l.FixedSizeUse) { top = (top + bottom - l.FixedSize) / 2; bottom = top + l.FixedSize; }
            return Rectangle.FromLTRB(x1, top, x2, Math.Max(top + 2, bottom));
        }

        internal override void DrawBackground(Graphics g)
        {
            var o = Owner;
            g.Clear(o.BackColor);
            int i = 0;
            using (var pyj = new SolidBrush(o.PyjamasColor))
            using (var sep = new Pen(Color.FromArgb(60, Color.Gray)))
                foreach (var (node, y, h) in o.RowsOnScreen())
                {
                    if (o.DrawPyjamas && i++ % 2 == 1) g.FillRectangle(pyj, 0, y, Width, h);
                    g.DrawLine(sep, 0, y + h - 1, Width, y + h - 1);
                }
            var s = o.DateScaler;
            double ppd = PixelsPerDay;
            if (o.VerticalDayStripes && o.VerticalDayStripes_Days != null && ppd >= 2)
                using (var b = new SolidBrush(o.VerticalDayStripesColor))
                    for (var d = s.StartTime.Date; d < s.StopTime; d = d.AddDays(1))
                        if ((int)d.DayOfWeek < o.VerticalDayStripes_Days.Length && o.VerticalDayStripes_Days[(int)d.DayOfWeek])
                            g.FillRectangle(b, X(d), 0, Math.Max(1, X(d.AddDays(1)) - X(d)), Height);
            DrawCalendars(g, false);
            if (o.VerticalLines && ppd * 7 >= 6)
                using (var p = new Pen(o.VerticalLinesColor) { DashStyle = DashStyle.Dot })
                {
                    int stepDays = ppd >= 6 ? 1 : 7;
                    var d = s.StartTime.Date;
                    if (stepDays == 7) d = d.AddDays(-(((int)d.DayOfWeek - (int)s.StartOfWeek + 7) % 7));
                    for (int k = 0; k < 5000 && d < s.StopTime; k++, d = d.AddDays(stepDays))
                        g.DrawLine(p, X(d), 0, X(d), Height);
                }
        }

        internal override void DrawContent(Graphics g)
        {
            var o = Owner;
            foreach (var (node, y, h) in o.RowsOnScreen())
            {
                var row = new Rectangle(0, y, Width, h);
                foreach (var layer in node.GanttRow.Layers)
                    foreach (var ti in layer.Items)
                        DrawItem(g, ti, ItemRect(ti, row), ti == o.FocusedTimeItem);
            }
            if (o.TodayLine)
                using (var p = new Pen(o.TodayLineColor)) g.DrawLine(p, X(DateTime.Now), 0, X(DateTime.Now), Height);
            if (dragging && dragItem != null)
            {
                var node = targetNode ?? dragItem.GanttRow?.GridNode;
                var row = node == null ? Rectangle.Empty : o.RowRect(node.GanttRow);
                using (var p = new Pen(Color.Black) { DashStyle = DashStyle.Dash })
                    g.DrawRectangle(p, ItemRect(dragItem, newStart, newStop, row));
                if (o.TimeMoveMarkerDate)
                    g.DrawString(newStart.ToString("d") + " - " + newStop.ToString("d"), Font, Brushes.Black, Math.Max(0, X(newStart)), Math.Max(0, row.Top - Font.Height));
            }
        }

        private void DrawItem(Graphics g, TimeItem ti, Rectangle r, bool selected)
        {
            if (r.Right < 0 || r.Left > Width) return;
            var l = ti.TimeItemLayout;
            if (l.Shadow)
            {
                var sh = r; sh.Offset(3, 3);
                using (var b = new SolidBrush(l.ShadowColor)) g.FillRectangle(b, sh);
                using (var p = new Pen(l.ShadowFrameColor)) g.DrawRectangle(p, sh);
            }
            using (var fill = new SolidBrush(l.Color))
            using (var frame = new Pen(l.FrameColor))
            {
                if (l.TimeItemStyle == TimeItemStyle.Interval)
                {
                    var bar = new Rectangle(r.X, r.Y + r.Height / 3, r.Width, Math.Max(2, r.Height / 3));
                    g.FillRectangle(fill, bar);
                    g.DrawRectangle(frame, bar);
                    g.DrawLine(frame, r.Left, r.Top, r.Left, r.Bottom);
                    g.DrawLine(frame, r.Right, r.Top, r.Right, r.Bottom);
                }
                else
                {
                    g.FillRectangle(fill, r);
                    g.DrawRectangle(frame, r);
                }
            }
            if (selected)
                using (var p = new Pen(l.SelectHandles.IsEmpty ? Color.Black : l.SelectHandles, 2))
                    g.DrawRectangle(p, Rectangle.Inflate(r, 1, 1));
            foreach (var t in ti.TimeItemTexts)
            {
                var tl = t.TimeItemTextLayout ?? new TimeItemTextLayout();
                using (var b = new SolidBrush(tl.Color))
                using (var sf = new StringFormat { Alignment = tl.HorzAlign, LineAlignment = tl.VertAlign,
                    Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
                    g.DrawString(t.Text ?? "", tl.Font ?? Owner.Font, b, r, sf);
            }
        }

        private static DateTime Snap(DateTime t, TimeSpan step)
        {
            if (step.Ticks <= 0) return t;
            long n = (t.Ticks + step.Ticks / 2) / step.Ticks;
            return new DateTime(n * step.Ticks);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            Owner.RaiseAreaMouseDown(this, e);
            var ti = Owner.TimeItemFromPoint(e.X, e.Y);
            mode = Mode.None;
            dragging = false;
            dragItem = null;
            if (ti != null)
            {
                if (Owner.FocusedTimeItem != ti)
                {
                    Owner.FocusedTimeItem = ti;
                    Owner.RaiseSelectionChanged(new TimeItemEventArgs(ti, e.X, e.Y));
                }
                Owner.RaiseBeforeMouseModeUse(new TimeItemEventArgs(ti, e.X, e.Y));
                if (e.Button == MouseButtons.Left && ti.GanttRow != null)
                {
                    var l = ti.TimeItemLayout;
                    var r = ItemRect(ti, Owner.RowRect(ti.GanttRow));
                    int edge = Math.Max(3, Owner.ResizeAreaSize);
                    if (l.AllowResizeWest && e.X <= r.Left + edge) mode = Mode.West;
                    else if (l.AllowResizeEast && e.X >= r.Right - edge) mode = Mode.East;
                    else if (l.AllowMove || l.AllowChangeRow) mode = Mode.Move;
                    dragItem = ti;
                    downAt = e.Location;
                    newStart = ti.Start;
                    newStop = ti.Stop;
                    targetNode = null;
                }
            }
            else Owner.FocusedTimeItem = null;
            if (e.Button == MouseButtons.Right)
            {
                var menu = ti != null ? Owner.ContextMenuStrip : Owner.ContextMenuStripTimeItemArea;
                menu?.Show(this, e.Location);
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (mode != Mode.None && dragItem != null && (dragging || Math.Abs(e.X - downAt.X) + Math.Abs(e.Y - downAt.Y) > 3))
            {
                if (!dragging && mode == Mode.Move) Owner.RaiseBeforeMove(new TimeItemEventArgs(dragItem, e.X, e.Y));
                dragging = true;
                var l = dragItem.TimeItemLayout;
                var shift = Owner.DateScaler.PixelToTime(e.X) - Owner.DateScaler.PixelToTime(downAt.X);
                var minLen = l.SnapStopTime.Ticks > 0 ? l.SnapStopTime : TimeSpan.FromMinutes(1);
                if (mode == Mode.West)
                {
                    newStart = Snap(dragItem.Start + shift, l.SnapStartTime);
                    if (newStart > dragItem.Stop - minLen) newStart = dragItem.Stop - minLen;
                }
                else if (mode == Mode.East)
                {
                    newStop = Snap(dragItem.Stop + shift, l.SnapStopTime);
                    if (newStop < dragItem.Start + minLen) newStop = dragItem.Start + minLen;
                }
                else
                {
                    if (l.AllowMove)
                    {
                        newStart = Snap(dragItem.Start + shift, l.SnapStartTime);
                        newStop = newStart + (dragItem.Stop - dragItem.Start);
                    }
                    if (l.AllowChangeRow && dragItem.ListItemWhenDataBound == null) targetNode = Owner.NodeAtY(e.Y);
                }
                Invalidate();
            }
            Cursor = Edge(e) ? Cursors.SizeWE : Cursors.Default;
            var hovered = dragging ? dragItem : Owner.TimeItemFromPoint(e.X, e.Y);
            Owner.RaiseHoover(new TimeItemEventArgs(hovered, e.X, e.Y));
            base.OnMouseMove(e);
        }

        private bool Edge(MouseEventArgs e)
        {
            if (dragging) return mode == Mode.West || mode == Mode.East;
            var ti = Owner.TimeItemFromPoint(e.X, e.Y);
            if (ti == null || ti.GanttRow == null) return false;
            var r = ItemRect(ti, Owner.RowRect(ti.GanttRow));
            int edge = Math.Max(3, Owner.ResizeAreaSize);
            return ti.TimeItemLayout.AllowResizeWest && e.X <= r.Left + edge || ti.TimeItemLayout.AllowResizeEast && e.X >= r.Right - edge;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (dragging && dragItem != null) Commit(e);
            dragging = false;
            mode = Mode.None;
            dragItem = null;
            Owner.RaiseAreaMouseUp(this, e);
            Owner.Redraw();
            base.OnMouseUp(e);
        }

        /// <summary>Applies a finished drag through the change events, then writes the times back to the
        /// bound list item. A change of row is made only for items that belong to no list item.</summary>
        private void Commit(MouseEventArgs e)
        {
            var ti = dragItem;
            bool allow = true;
            if (mode == Mode.Move)
            {
                var m = new TimeItemEventArgs(ti, e.X, e.Y);
                Owner.RaiseMove(m);
                allow = m.Allow;
            }
            if (allow && newStart != ti.Start) ApplyEdge(ti, true, newStart, e);
            if (allow && newStop != ti.Stop) ApplyEdge(ti, false, newStop, e);
            if (mode == Mode.Move)
            {
                if (targetNode != null && ti.GanttRow != null && targetNode != ti.GanttRow.GridNode && ti.Layer != null)
                {
                    ti.Layer.Remove(ti);
                    targetNode.GanttRow.Layers[0].Add(ti);
                }
                Owner.RaiseAfterMove(new TimeItemEventArgs(ti, e.X, e.Y));
            }
        }

        private void ApplyEdge(TimeItem ti, bool start, DateTime value, MouseEventArgs m)
        {
            var e = new TimeItemEventArgs(ti, m.X, m.Y) { TimeItemPropertyChange_NewValue = value };
            if (start) Owner.RaiseStartChange(e); else Owner.RaiseStopChange(e);
            if (!e.Allow || e.TimeItemPropertyChange_NewValue == null) return;
            var v = Convert.ToDateTime(e.TimeItemPropertyChange_NewValue);
            if (start) ti.Start = v; else ti.Stop = v;
            ti.Layer?.WriteBack(ti, start);
        }

        protected override void OnMouseWheel(MouseEventArgs e) { Owner.ScrollRows(e.Delta); base.OnMouseWheel(e); }
        protected override void OnClick(EventArgs e) { Owner.RaiseAreaClick(this, e); base.OnClick(e); }
        protected override void OnDoubleClick(EventArgs e) { Owner.RaiseAreaDoubleClick(this, e); base.OnDoubleClick(e); }
    }
}

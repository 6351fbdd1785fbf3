// Stand-in for the outside Gantt chart library PlexityHide.GTP (not on NuGet), written from the
// project's callers: the event handler shapes and event data that their handlers take.
using System;
using System.Drawing;

namespace PlexityHide.GTP
{
    public delegate void EachListItemWhenDataBoundHandler(object GTPComponent, EachListItemWhenDataBoundArgs e);
    public delegate void TimeItemEventHandler(Gantt aGantt, TimeItemEventArgs e);
    public delegate void OffscreenDrawEventHandler(OffscreenDraw aOffscreenDraw, OffscreenDrawArgs e);
    public delegate void BeforeScaleOrSpanChangeHandler(DateScaler dateScaler, BeforeScaleOrSpanChangeArgs e);
    public delegate void CellSelectChangedHandler(Cell cell, CellSelectChangedEventArgs e);
    public delegate void BeforeFocusedCellChangeHandler(Grid grid, BeforeFocusedCellChangeEventArgs e);

    /// <summary>Raised once for each grid node or time item made from an item of a bound list.</summary>
    public class EachListItemWhenDataBoundArgs : EventArgs
    {
        internal EachListItemWhenDataBoundArgs(object gtpObject) { GTPObject = gtpObject; }
        /// <summary>The GridNode or TimeItem just made; its ListItemWhenDataBound is the list item.</summary>
        public object GTPObject { get; }
    }

    public class TimeItemEventArgs : EventArgs
    {
        internal TimeItemEventArgs(TimeItem timeItem, int x, int y) { TimeItem = timeItem; X = x; Y = y; }
        /// <summary>The time item concerned; for a hover, the one under the mouse (null if none).</summary>
        public TimeItem TimeItem { get; }
        /// <summary>Mouse position in the time item area.</summary>
        public int X { get; }
        public int Y { get; }
        /// <summary>Set to false to refuse the change (for a move: the shift in time).</summary>
        public bool Allow { get; set; } = true;
        /// <summary>For a start or stop change: the new value, which a handler may replace.</summary>
        public object TimeItemPropertyChange_NewValue { get; set; }
    }

    public class OffscreenDrawArgs : EventArgs
    {
        internal OffscreenDrawArgs(Graphics g) { G = g; }
        public Graphics G { get; }
    }

    public class BeforeScaleOrSpanChangeArgs : EventArgs
    {
        internal BeforeScaleOrSpanChangeArgs(DateScalerChangeKind kind, DateTime start, DateTime stop)
        {
            DateScalerChangeKind = kind; NewStartTime = start; NewStopTime = stop;
        }
        public DateScalerChangeKind DateScalerChangeKind { get; }
        /// <summary>The span the scaler takes after the event; a handler may change it.</summary>
        public DateTime NewStartTime { get; set; }
        public DateTime NewStopTime { get; set; }
    }

    public class CellSelectChangedEventArgs : EventArgs
    {
    }

    public class BeforeFocusedCellChangeEventArgs : EventArgs
    {
        internal BeforeFocusedCellChangeEventArgs(Cell oldCell) { OldFocusedCell = oldCell; }
        public Cell OldFocusedCell { get; }
    }
}

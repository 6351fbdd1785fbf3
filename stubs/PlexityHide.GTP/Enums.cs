// Stand-in for the outside Gantt chart library PlexityHide.GTP (not on NuGet), written from the
// project's callers: the enumerations they name. Most values are only stored; see the painting code
// for the ones that change what is drawn.
namespace PlexityHide.GTP
{
    public enum BrushKind { Solid, Color }

    public enum CalendarBrushKind { Solid, Hatch }

    public enum CellType { Unknown, String }

    public enum ColumnSortState { NotSorted }

    public enum SortState { None }

    public enum ConflictAreaDrawStyle { MergeDrawX2, HatchPattern }

    public enum FishEyeMagnification { None, Level0 }

    /// <summary>How the date scaler's span follows a change of its width: Proportional keeps the
    /// pixels per day; the others keep the span.</summary>
    public enum ResizingType { None, NoResizing, Proportional }

    /// <summary>Interval draws a thin bar with end marks; the others a filled rectangle.</summary>
    public enum TimeItemStyle { NotDefined, Simple, Rectangle, Interval, ButtonFromStartIfMoreSpace }

    /// <summary>What a user gesture on the date scaler is about to change.</summary>
    public enum DateScalerChangeKind { Scroll, ScaleZoomInOut, ScalerSpanChangeByResizing }

    public static class NonLinearTime
    {
        public enum TimeResolution { None, Day }
    }
}

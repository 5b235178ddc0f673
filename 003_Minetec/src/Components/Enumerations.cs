using System;

namespace Minetec.Components {
    #region AlignH

    /// <summary>
    /// Enum that describes how the plot area is aligned horizontally within the rectangle
    /// </summary>
    public enum AlignH {
        /// <summary>
        /// The plot area is shifted to the left of the rectangle.
        /// Note that the area including axes and margins is aligned left for this mode,
        /// although it may be aligned differently relative to the axes themselves due to scale
        /// min and max values.
        /// </summary>
        Left,
        /// <summary>
        /// The plot area is centered within the rectangle.
        /// Note that the area including axes and margins is aligned left for this mode,
        /// although it may be aligned differently relative to the axes themselves due to scale
        /// min and max values.  For example if both axes Max values are below 0, the right side of the
        /// plot area will be at the right rect.
        /// </summary>
        Center,
        /// <summary>
        /// The plot area is shifted to the right of the rectangle.
        /// Note that the area including axes and margins is aligned right for this mode,
        /// although it may be aligned differently relative to the axes themselves due to scale
        /// min and max values.
        /// </summary>
        Right
    } ;

    #endregion

    #region AlignV

    /// <summary>
    /// Enum that describes how the plot area is aligned vertically within the rectangle.
    /// </summary>
    public enum AlignV {
        /// <summary>
        /// The plot area is shifted to the top of the rectangle.
        /// </summary>
        Top,
        /// <summary>
        /// The plot area is shifted to the middle of the rectangle.
        /// </summary>
        Center,
        /// <summary>
        /// The plot area is shifted to the bottom of the rectangle.
        /// </summary>
        Bottom
    } ;

    #endregion

    #region AlignP

    /// <summary>
    /// Enum that describes how the ticks are aligned relative to the axis to which they are applied.
    /// "Inside" means the ticks are drawn on the inside of the plot area (default for left and right).
    /// "Center" means the ticks are drawn on both the inside and the outside, centered on the axis (default for top and bottom).
    /// "Outside" means the ticks are drawn on the outside and not the inside of the plot area.
    /// </summary>
    public enum AlignP {
        /// <summary>
        /// Ticks are drawn on the inside of the plot area (default for left and right).
        /// </summary>
        Inside,
        /// <summary>
        /// Ticks are drawn on both the inside and the outside, centered on the axis
        /// (default for top and bottom).
        /// </summary>
        Center,
        /// <summary>
        /// Ticks are drawn on the outside and not the inside of the plot area.
        /// </summary>
        Outside
    }

    #endregion

    #region AxisType

    /// <summary>
    /// Enum that specifies the value type of an axis
    /// </summary>
    public enum AxisType {
        /// <summary>
        /// An axis with standard linear values
        /// </summary>
        Linear,
        /// <summary>
        /// An axis with logarithmic values
        /// </summary>
        Log,
        /// <summary>
        /// An axis with date and time based values
        /// </summary>
        Date,
        /// <summary>
        /// This axis type is the same as a linear axis, except that it uses the
        /// </summary>
        Text,
        /// <summary>
        /// An axis that displays a "category" for each CurveItem.  The ordinal axis will
        /// not be based on the values provided by the CurveItem.  It will simply draw
        /// ticks and labels in order starting at zero and continuing to N, the number of
        /// points in the curve.  The labels will corresond to the list of labels
        /// provided by <see cref="ZedGraph.Axis.Scale" />.<see cref="ZedGraph.Scale.TextLabels">TextLabels</see>
        /// </summary>
        Ordinal,
        /// <summary>
        /// An ordinal axis that is based on dates.  Actually, this uses the same rendering
        /// technique as a <see cref="ZedGraph.AxisType.Ordinal">Ordinal</see> axis, except that the
        /// <see cref="ZedGraph.AxisType.Ordinal">Ordinal</see> axis uses the
        /// text provided in the <see cref="ZedGraph.Scale.TextLabels" /> property, whereas the
        /// Ordinal axis must create it's scale labels based on the data type (which is the the <see cref="ZedGraph.AxisType.Date">Date</see> axis
        /// type).
        /// </summary>
        DateAsOrdinal,
        /// <summary>
        /// An ordinal axis that is based on numeric (<see cref="ZedGraph.AxisType.Linear">Linear</see>)
        /// values.
        /// </summary>
        LinearAsOrdinal,
        /// <summary>
        /// An axis with values displayed in exponent format (e.g., "1E4", for 10,000)
        /// </summary>
        Exponent
    }

    #endregion
    #region BarBase Enum

    /// <summary>
    /// Enum that describes how the <see cref="BarItem"/> objects are drawn relative
    /// to their x or y values.
    /// </summary>
    public enum BarBase {
        /// <summary>
        /// Specifies the X axis as being the base
        /// </summary>
        X,
        /// <summary>
        /// Specifies the X2 axis as being the base
        /// </summary>
        X2,
        /// <summary>
        /// Specifies the Y axis as being the base
        /// </summary>
        Y,
        /// <summary>
        /// Specifies the Y2 axis as being the base
        /// </summary>
        Y2
    } ;

    #endregion

    #region BarType Enum

    /// <summary>
    /// Enum that describes how the <see cref="BarItem"/> objects are drawn from their
    /// base axis.  The types are: "Stack", which stacks the current <see cref="BarItem"/>
    /// on top of each other (or adjacent for horizontal bars), "Overlay", which
    /// draws the <see cref="BarItem"/> objects on top of each other (as opposed to in
    /// front of each other, and "Cluster" which draws the bars in front of one another.
    /// The "Cluster" type is the default.
    /// </summary>
    /// <seealso cref="BarType"/>
    public enum BarType {
        /// <summary>
        /// Specifies the bars be drawn in front of each other, and offset by a small distance
        /// </summary>
        Cluster,
        /// <summary>
        /// Specifies the bars be drawn on top of each other, so the subsequent bars will obscure
        /// the previous bars if they are taller (or wider if <see cref="BarBase"/> is vertical)
        /// </summary>
        Overlay,
        /// <summary>
        /// Specifies the bars be drawn on top of each other, but sorted such that the tallest
        /// bars are in back (or widest if <see cref="BarBase"/> is vertical), and the shortest
        /// bars are in front.
        /// </summary>
        SortedOverlay,
        /// <summary>
        /// Specifies the bars be drawn as a stack from zero.  I.e., they are stacked on top
        /// of each other (or adjacent to each other if <see cref="BarBase"/> is vertical)
        /// </summary>
        Stack,
        /// <summary>
        /// Specifies the the Y values are to be summed, and each bar drawn as a fraction
        /// of the sum, stacked from zero.  That is, all of the stacks are of equal cumulative height.
        /// </summary>
        PercentStack
    } ;

    #endregion

    #region CoordType enum

    /// <summary>
    /// An enumeration that describes the coordinate type of a <see cref="PaneBase"/>
    /// object for mouse and graphics coordinate conversions
    /// </summary>
    /// <seealso cref="MasterPane.ReverseTransform(PointF, out int, out int, out Rectangle)"/>        
    /// <seealso cref="MasterPane.ReverseTransform(PointF, out int, out int, out double, out double, out double, out double, out double, out double, out double, out double)"/>
    public enum CoordType {
        /// <summary>
        /// x,y coordinates are internally represented in fractional terms where 0.0 represents the left or
        /// top pixel, corresponding to x = 0 or y = 0, and 1.0 represents the right or bottom
        /// pixel, corresponding to x = Width  or y = Height.
        /// </summary>
        ChartFraction,
        /// <summary>
        /// x,y coordinates are relative to the chart rectangle for each pane.  This means that
        /// x=0, y=0 is the upper right corner of the chart rectangle.  IsRectRelative is
        /// also set <c>true</c> when this CoordType is used.
        /// </summary>
        PaneFraction,
        /// <summary>
        /// For this mode, the first value returned is the <see cref="CurveItem.X" /> value
        /// from the <see cref="CurveItem"/>
        /// (that is, mapped to the X scale), and the second value is the mapped screen
        /// coordinate based on the <see cref="Y"/> scale, without taking into account what axis the
        /// <see cref="CurveItem"/> is assigned to.
        /// </summary>
        AxisXYScale,
        /// <summary>
        /// For this mode, the first value returned is the <see cref="CurveItem.X" /> value
        /// from the <see cref="CurveItem"/>
        /// (that is, mapped to the X scale), and the second value is the mapped screen
        /// coordinate based on the <see cref="Y2"/> scale, without taking into account what axis the
        /// <see cref="CurveItem"/> is assigned to.
        /// </summary>
        AxisXY2Scale,
        /// <summary>
        /// For this mode, the first is the x input in <see cref="ChartFraction"/> terms and the
        /// second is the y input in <see cref="PaneFraction"/> fractional terms.
        /// </summary>
        XChartFractionYPaneFraction,
        /// <summary>
        /// For this mode, the first is the x input in <see cref="PaneFraction"/> fractional
        /// terms and the
        /// second is the y input in <see cref="ChartFraction"/> terms.
        /// </summary>
        XPaneFractionYChartFraction,
        /// <summary>
        /// For this mode, the first is the x input in screen pixel coordinates and the
        /// second is the y input in <see cref="ChartFraction"/> terms.
        /// </summary>
        XScaleYChartFraction,
        /// <summary>
        /// For this mode, the first is the x input in <see cref="ChartFraction"/> terms and the
        /// second is the y input in screen pixel coordinates.
        /// </summary>
        XChartFractionYScale,
        /// <summary>
        /// For this mode, the first is the x input in <see cref="ChartFraction"/> terms and the
        /// second is the y input (Y2 axis) in screen pixel coordinates.
        /// </summary>
        XChartFractionY2Scale
    }

    #endregion

    #region LegendPos Enum

    /// <summary>
    /// Enum that represents the different positions to display the Legend
    /// </summary>
    /// <seealso cref="ZedGraphControl"/>
    /// <seealso cref="PaneBase"/>
    /// <seealso cref="MasterPane"/>
    public enum LegendPos {
        /// <summary>
        /// Specifies the legend will be placed at the top of the pane, centered horizontally
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        Top,
        /// <summary>
        /// Specifies the legend will be placed at the left of the pane, centered vertically
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        Left,
        /// <summary>
        /// Specifies the legend will be placed at the right of the pane, centered vertically
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        Right,
        /// <summary>
        /// Specifies the legend will be placed at the bottom of the pane, centered horizontally
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        Bottom,
        /// <summary>
        /// Specifies the legend will be placed at the top-left corner of the pane,
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        InsideTopLeft,
        /// <summary>
        /// Specifies the legend will be placed at the top-right corner of the pane,
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        InsideTopRight,
        /// <summary>
        /// Specifies the legend will be placed at the bottom-left corner of the pane,
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        InsideBotLeft,
        /// <summary>
        /// Specifies the legend will be placed at the bottom-right corner of the pane,
        /// within the <see cref="PaneBase.CoordType.PaneFraction" /> rect
        /// </summary>
        InsideBotRight,
        /// <summary>
        /// Specifies that the legend position is determined by the floating x, y, 
        /// width, and height values
        /// </summary>
        Float,
        /// <summary>
        /// These last four members have no summaries. They take implicit values after Float
        /// (TopCenter is 9), so reordering or inserting members above them changes any stored
        /// numeric value.
        /// </summary>
        TopCenter,
        BottomCenter,
        TopFlushLeft,
        BottomFlushLeft
    } ;

    #endregion

    #region DateUnit enum

    /// <summary>
    /// An enumeration of possible scale label types for date-based axis types
    /// (<see cref="AxisType.Date" /> and <see cref="AxisType.DateAsOrdinal" />).
    /// </summary>
    public enum DateUnit {
        /// <summary>
        /// An axis with date starting at year intervals.
        /// </summary>
        Year,
        /// <summary>
        /// An axis with date starting at month intervals.
        /// </summary>
        Month,
        /// <summary>
        /// An axis with date starting at day intervals.
        /// </summary>
        Day,
        /// <summary>
        /// An axis with time starting at hour intervals.
        /// </summary>
        Hour,
        /// <summary>
        /// An axis with time starting at minute intervals.
        /// </summary>
        Minute,
        /// <summary>
        /// An axis with time starting at second intervals.
        /// </summary>
        Second,
        /// <summary>
        /// An axis with time starting at millisecond intervals.
        /// </summary>
        Millisecond
    } ;

    #endregion

    #region FillType Enum

    /// <summary>
    /// An enumeration that determines the type of <see cref="Fill" /> that is represented.  These
    /// correspond to the various overloads of ZedGraph.<see cref="Fill" />.
    /// </summary>
    public enum FillType {
        /// <summary>
        /// No fill will be drawn
        /// </summary>
        None,
        /// <summary>
        /// A solid color fill will be drawn
        /// </summary>
        Solid,
        /// <summary>
        /// A solid fill based on a color in the brush will be drawn
        /// </summary>
        Brush,
        /// <summary>
        /// A linear gradient fill along the x (horizontal) axis
        /// </summary>
        GradientByX,
        /// <summary>
        /// A linear gradient fill along the y (vertical) axis
        /// </summary>
        GradientByY,
        /// <summary>
        /// A linear gradient fill along the z (perspective) axis.  The angle is ignored and
        /// the colors vary based on the perspective view with respect to the plane angle
        /// </summary>
        GradientByZ,
        /// <summary>
        /// A linear gradient fill based on the color value of
        /// </summary>
        GradientByColorValue
    }

    #endregion

    #region LineType Enum
    /// <summary>
    /// An enum used for the <see cref="CurveItem.DrawCurve"/> method which
    /// specifies how to draw this line segment
    /// </summary>
    /// <remarks>This enum is more flexible than it is currently being utilized.
    /// It has been mostly superseded by the new <see cref="CurveItem.Line"/> type</remarks>
    /// <seealso cref="CurveItem.DrawCurve"/>
    public enum LineType
    {
        /// <summary>
        /// Normal line segment
        /// </summary>
        Normal,
        /// <summary>
        /// A line that steps up or down at each x value
        /// </summary>
        Stack
    } ;
    #endregion

    #region PieLabelType Enum
    /// <summary>
    /// An enum that determines the contents of the labels of a <see cref="PieItem"/>.
    /// </summary>
    /// <seealso cref="PieItem"/>
    /// <seealso cref="PieItem.LabelDetail"/>
    public enum PieLabelType
    {
        /// <summary>
        /// Show the Pie Item Label (name) with the value of the pie
        /// </summary>
        Name_Value,
        /// <summary>
        /// Show the Pie Item Label (name) with the percentage of the pie
        /// </summary>
        Name_Percent,
        /// <summary>
        /// Show the Pie Item Label (name), with the value, and the percentage of the pie
        /// </summary>
        Name_Value_Percent,
        /// <summary>
        /// Show only the value of the pie
        /// </summary>
        Value,
        /// <summary>
        /// Show only the percentage of the pie
        /// </summary>
        Percent,
        /// <summary>
        /// Show only the Pie Item Label (name)
        /// </summary>
        Name,
        /// <summary>
        /// Show no label at all
        /// </summary>
        None
    } ;
    #endregion

    #region SortType Enum
    /// <summary>
    /// An enumeration that represents the sorting methods available for sorting
    /// the bars in a graph.
    /// </summary>
    /// <seealso cref="ZedGraph.PointPairList.Sort(SortType,bool)"/>
    public enum SortType
    {
        /// <summary>
        /// Specifies sorting by y values
        /// </summary>
        YValues,
        /// <summary>
        /// Specifies sorting by x values
        /// </summary>
        XValues
    } ;
    #endregion
}

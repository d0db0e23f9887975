/*
 * Draws an XY scatter chart of power and torque against speed or time from an IGraphViewModel, and
 * answers pointer queries against it. In speed mode speed is the x axis, with power on the left
 * axis and torque on the right. In time mode time is the x axis, and speed gets an extra
 * right-hand axis. View-model events and size changes set dirty flags and drop the cached image;
 * GraphImage regenerates it on demand through the Graph accessor. FindReadingByPixel maps a
 * pointer position to an x value, interpolates power, torque and speed between the two samples
 * that bracket it, and moves a vertical cursor mark, which forces a redraw when it changes.
 */
using System;
using ChartDirector;
using CalleVik.ViewModels;
using System.Drawing;

namespace DynaTest.Controls
{
    /// <summary>
    /// Filled in by FindReadingByPixel through a ref parameter. The readings stay null and
    /// OverGraph stays false when the pointer is outside the plot or outside the recorded x range.
    /// </summary>
    public struct GraphFindResults
    {
        public bool OverGraph { get; set; }

        public double? DurationSeconds { get; set; }
        public double? Speed { get; set; }
        public double? Power { get; set; }
        public double? Torque { get; set; }
        public bool IsDerived { get; set; }
    }

    /// <summary>
    /// Pointer-side contract: LocationReset clears stored cursor state, and FindReadingByPixel
    /// returns interpolated readings for a pixel position.
    /// </summary>
    public interface IDynaGraphInput
    {
        void LocationReset();
        GraphFindResults FindReadingByPixel(Point position);
    }

    public class DynaGraphRendererLimitExceededEventArgs : System.EventArgs
    { }

    public class DynaGraphRendererGraphUpdatedEventArgs : System.EventArgs
    { }

    public delegate void DynaGraphRendererLimitExceeded(object sender, DynaGraphRendererLimitExceededEventArgs e);

    public delegate void DynaGraphRendererGraphUpdated(object sender, DynaGraphRendererGraphUpdatedEventArgs e);

    public class DynaGraphRenderer : IDynaGraphInput
    {
        public DynaGraphRenderer(string chartDirectorLicenceCode, IGraphViewModel graphViewModel)
        {
            _chartDirectorLicenceCode = chartDirectorLicenceCode;
            _graphViewModel = graphViewModel;

            // Each event sets its own flag and discards the cached image, so the next GraphImage
            // read rebuilds. Graph clears all three flags together, so which one is set only
            // matters for triggering that rebuild.
            _graphViewModel.ValuesChanged += (o, e) =>
                {
                    _valuesChanged = true;
                    _graphImage = null;
                    OnGraphChanged();
                };
            _graphViewModel.ScaleChanged += (o, e) =>
                {
                    _scalesChanged = true;
                    _graphImage = null;
                    OnGraphChanged();
                };
            _graphViewModel.ConfigurationChanged += (o, e) =>
                {
                    _configurationChanged = true;
                    _graphImage = null;
                    OnGraphChanged();
                }; 
            // The view model is given ChartDirector's NoValue marker, so arrays it supplies can
            // hold gaps that the chart leaves undrawn and the cursor search skips as upper
            // brackets.
            _graphViewModel.NoValue = Chart.NoValue;
        }

        private string _chartDirectorLicenceCode;
        private IGraphViewModel _graphViewModel;

        private Size _graphSize;

        private XYChart _graph;
        private Image _graphImage;

        /// <summary>
        /// Stored cursor state; _crossCursorValue is the x value of the vertical mark added on the
        /// next chart build, or null for none.
        /// </summary>
        private int? _lastTimeLocationX;
        private double? _crossCursorValue;
        private int? _lastDataIndex;

        /// <summary>
        /// All flags start true, so the first Graph read builds a chart.
        /// </summary>
        private bool _valuesChanged = true;
        private bool _scalesChanged = true;
        private bool _configurationChanged = true;

        public event DynaGraphRendererLimitExceeded LimitExceeded;
        public event DynaGraphRendererGraphUpdated GraphUpdated;

        private void OnGraphChanged()
        {
            if (GraphUpdated != null)
            {
                GraphUpdated(this, new DynaGraphRendererGraphUpdatedEventArgs());
            }
        }

        /// <summary>
        /// Two-level cache: _graphImage is dropped on any change, and Graph then decides whether
        /// the XYChart itself must be rebuilt before makeImage.
        /// </summary>
        public Image GraphImage
        {
            get
            {
                if (_graphImage == null)
                {
                    _graphImage = getGraphImage();
                }

                return _graphImage;
            }
        }

        public Size GraphSize
        {
            get
            {
                return _graphSize;
            }
            set
            {
                // Only a real size change invalidates. It counts as a configuration change because
                // the plot area and axes all depend on the size.
                if (value != _graphSize)
                {
                    _graphSize = value;

                    _configurationChanged = true;

                    _graphImage = null;
                    OnGraphChanged();
                }
            }
        }

        private string PowerAxisLabel
        {
            get { return _graphViewModel.PowerAxisLabel; }
        }

        private string PowerDescription
        {
            get { return _graphViewModel.PowerDescription; }
        }

        private string PowerUnitDescription
        {
            get { return _graphViewModel.PowerUnitDescription; }
        }

        private string SpeedAxisLabel
        {
            get { return _graphViewModel.SpeedAxisLabel; }
        }

        private string SpeedDescription
        {
            get { return _graphViewModel.SpeedDescription; }
        }

        private string SpeedUnitDescription
        {
            get { return _graphViewModel.SpeedUnitDescription; }
        }

        private string TorqueAxisLabel
        {
            get { return _graphViewModel.TorqueAxisLabel; }
        }

        private string TorqueDescription
        {
            get { return _graphViewModel.TorqueDescription; }
        }

        private string TorqueUnitDescription
        {
            get { return _graphViewModel.TorqueUnitDescription; }
        }

        private string TimeUnitDescription
        {
            get { return _graphViewModel.TimeUnitDescription; }
        }

        private string FontName
        {
            get { return FontFamily.GenericSansSerif.Name; }
        }

        private int BackgroundColour
        {
            get { return Chart.CColor(_graphViewModel.BackgroundColour); }
        }

        private int FaceColour
        {
            get { return Chart.CColor(_graphViewModel.FaceColour); }
        }

        private int EdgeColour
        {
            get { return Chart.CColor(_graphViewModel.EdgeColour); }
        }

        private int GridColour
        {
            get { return Chart.CColor(_graphViewModel.GridColour); }
        }

        /// <summary>
        /// Speed traces use fixed colours rather than view-model colours: black for the current
        /// run, gray for virtual or comparison data.
        /// </summary>
        private int SpeedColour
        {
            get { return Chart.CColor(Color.Black); }
        }

        private int SpeedVirtualColour
        {
            get { return Chart.CColor(Color.Gray); }
        }

        private int SpeedCompareColour
        {
            get { return Chart.CColor(Color.Gray); }
        }

        private int PowerColour
        {
            get { return Chart.CColor(_graphViewModel.PowerColour); }
        }

        private int PowerVirtualColour
        {
            get { return Chart.CColor(_graphViewModel.PowerVirtualColour); }
        }

        private int PowerCompareColour
        {
            get { return Chart.CColor(_graphViewModel.PowerCompareColour); }
        }

        private int TorqueColour
        {
            get { return Chart.CColor(_graphViewModel.TorqueColour); }
        }

        private int TorqueVirtualColour
        {
            get { return Chart.CColor(_graphViewModel.TorqueVirtualColour); }
        }

        private int TorqueCompareColour
        {
            get { return Chart.CColor(_graphViewModel.TorqueCompareColour); }
        }

        private int MarkColour
        {
            get { return Chart.CColor(Color.Black); }
        }

        private int LabelFontSize
        {
            get { return _graphViewModel.LabelFontSize; }
        }

        private int AxisFontSize
        {
            get { return _graphViewModel.AxisFontSize; }
        }

        private int AxisWidth
        {
            get { return _graphViewModel.AxisWidth; }
        }

        /// <summary>
        /// Pixel offset of the extra right-hand speed axis used in time mode.
        /// </summary>
        private int ThirdAccessOffset
        {
            get { return _graphViewModel.ThirdAxisOffset; }
        }

        private int XChartPadding
        {
            get { return _graphViewModel.XChartPadding; }
        }

        private int YChartPadding
        {
            get { return _graphViewModel.YChartPadding; }
        }

        private int XChartTopCorner
        {
            get { return _graphViewModel.XChartTopCorner; }
        }

        private int YChartTopCorner
        {
            get { return _graphViewModel.YChartTopCorner; }
        }

        /// <summary>
        /// Plot size is the chart size minus the top-left corner offset and the padding on the far
        /// side; for example, width 800, corner 60 and padding 40 give 700. It goes negative if the
        /// chart is smaller than corner plus padding.
        /// </summary>
        private int PlotWidth
        {
            get
            {
                int result;

                result = GraphSize.Width - XChartTopCorner - XChartPadding;

                return result;
            }
        }

        private int PlotHeight
        {
            get
            {
                int result;

                result = GraphSize.Height - YChartTopCorner - YChartPadding;

                return result;
            }
        }

        /// <summary>
        /// The image is rendered through Graph, so a stale chart is rebuilt before makeImage runs.
        /// </summary>
        private Image getGraphImage()
        {
            Image image;
            image = Graph.makeImage();

            return image;
        }

        private XYChart Graph
        {
            get
            {
                // Any one flag triggers a full rebuild, and all three are cleared together before
                // getGraph runs.
                if (_valuesChanged || _scalesChanged || _configurationChanged)
                {
                    _valuesChanged = false;
                    _scalesChanged = false;
                    _configurationChanged = false;

                    _graph = getGraph();
                }

                return _graph;
            }
        }

        private XYChart getGraph()
        {
            XYChart result;

            // The chart object is always created and returned. The plot area, axes and layers are
            // configured only when both dimensions are positive; otherwise a bare chart comes
            // back.
            result = new XYChart(GraphSize.Width, GraphSize.Height, BackgroundColour, EdgeColour, 0);
            if (GraphSize.Width > 0)
            {
                if (GraphSize.Height > 0)
                {
                    result.setBorder(BackgroundColour);
                    result.setPlotArea(XChartTopCorner, YChartTopCorner, PlotWidth, PlotHeight, FaceColour, -1, -1, GridColour, GridColour);

                    result.yAxis().setTitle(PowerAxisLabel, FontName, LabelFontSize, PowerColour);
                    result.yAxis2().setTitle(TorqueAxisLabel, FontName, LabelFontSize, TorqueColour);

                    result.xAxis().setWidth(AxisWidth);
                    result.yAxis().setWidth(AxisWidth);
                    result.yAxis2().setWidth(AxisWidth);

                    result.yAxis().setColors(PowerColour, PowerColour, PowerColour, PowerColour);
                    result.yAxis2().setColors(TorqueColour, TorqueColour, TorqueColour, TorqueColour);

                    result.yAxis().setLinearScale(_graphViewModel.PowerMinValueInDisplayUnits, 
                                                  _graphViewModel.PowerMaxValueInDisplayUnits, 
                                                  _graphViewModel.PowerMajorValueInDisplayUnits, 
                                                  _graphViewModel.PowerMinorValueInDisplayUnits);
                    result.yAxis2().setLinearScale(_graphViewModel.TorqueMinValueInDisplayUnits, 
                                                   _graphViewModel.TorqueMaxValueInDisplayUnits,
                                                   _graphViewModel.TorqueMajorValueInDisplayUnits,
                                                   _graphViewModel.TorqueMinorValueInDisplayUnits);
                    // syncYAxis ties the torque axis to the power axis with slope TorqueMax /
                    // PowerMax and offset 0. Power max 200 and torque max 400 give 2, so a
                    // gridline at power 100 lines up with torque 200 and both axes end together.
                    result.syncYAxis(_graphViewModel.TorqueMaxValueInDisplayUnits / _graphViewModel.PowerMaxValueInDisplayUnits, 0);

                    result.xAxis().setTickWidth(AxisWidth);
                    result.yAxis().setTickWidth(AxisWidth);
                    result.yAxis2().setTickWidth(AxisWidth);

                    result.yAxis().setLabelStyle(FontName, AxisFontSize, PowerColour);
                    result.yAxis2().setLabelStyle(FontName, AxisFontSize, TorqueColour);

                    // The mode decides the x axis, the layer shapes, and whether speed is plotted
                    // as its own series.
                    if (_graphViewModel.IsTimeMode)
                    {
                        graphTimeMode(result);
                    }
                    else
                    {
                        graphSpeedMode(result);
                    }

                    // The cursor mark is only added during a rebuild, which is why
                    // FindReadingByPixel sets _valuesChanged when the mark moves.
                    if (_crossCursorValue != null)
                    {
                        result.xAxis().addMark((double)_crossCursorValue, MarkColour);
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Speed mode draws comparison data as size-3 squares and the current run as size-4
        /// circles; power uses the primary y axis and torque the secondary.
        /// </summary>
        private void graphSpeedMode(XYChart graph)
        {
            if (_graphViewModel.CompareDataSeries)
            {
                graph.addScatterLayer(_graphViewModel.SpeedCompareInDisplayUnits, _graphViewModel.PowerCompareInDisplayUnits, PowerDescription, Chart.SquareShape, ComparePixel, PowerCompareColour, PowerCompareColour);

                graph.addScatterLayer(_graphViewModel.SpeedCompareInDisplayUnits, _graphViewModel.TorqueCompareInDisplayUnits, TorqueDescription, Chart.SquareShape, ComparePixel, TorqueCompareColour, TorqueCompareColour).setUseYAxis2();
            }

            // Virtual data swaps both the fill and the edge colour of a series to its virtual
            // variant.
            graph.addScatterLayer(_graphViewModel.SpeedInDisplayUnits, _graphViewModel.PowerInDisplayUnits, PowerDescription, Chart.CircleShape, NormalPixel, _graphViewModel.IsVirtualData ? PowerVirtualColour : PowerColour, _graphViewModel.IsVirtualData ? PowerVirtualColour : PowerColour);
            ScatterLayer sl = graph.addScatterLayer(_graphViewModel.SpeedInDisplayUnits, _graphViewModel.TorqueInDisplayUnits, TorqueDescription, Chart.CircleShape, NormalPixel, _graphViewModel.IsVirtualData ? TorqueVirtualColour : TorqueColour, _graphViewModel.IsVirtualData ? TorqueVirtualColour : TorqueColour);

            graph.xAxis().setLabelStyle(FontName, AxisFontSize);
            graph.xAxis().setLinearScale(_graphViewModel.SpeedMinValueInDisplayUnits, 
                                         _graphViewModel.SpeedMaxValueInDisplayUnits, 
                                         _graphViewModel.SpeedMajorValueInDisplayUnits,
                                         _graphViewModel.SpeedMinorValueInDisplayUnits);

            graph.xAxis().setTitle(SpeedAxisLabel, FontName, LabelFontSize);

            // The current torque layer is bound to the secondary axis here; the power layer stays
            // on the primary axis.
            sl.setUseYAxis2();
        }

        /// <summary>
        /// Time mode draws every series as squares. Torque layers use the secondary axis, power
        /// layers the primary, and speed layers the extra axis created first so they can be bound
        /// to it.
        /// </summary>
        private void graphTimeMode(XYChart graph)
        {
            // The extra speed axis is added on the right, offset by ThirdAxisOffset pixels so it
            // clears the torque axis labels.
            Axis axTimeMode = graph.addAxis(Chart.Right, ThirdAccessOffset);

            axTimeMode.setTitle(SpeedAxisLabel, FontName, LabelFontSize).setMargin(0);
            axTimeMode.setWidth(AxisWidth);

            axTimeMode.setLinearScale(_graphViewModel.SpeedMinValueInDisplayUnits, 
                                      _graphViewModel.SpeedMaxValueInDisplayUnits, 
                                      _graphViewModel.SpeedMajorValueInDisplayUnits,
                                      _graphViewModel.SpeedMinorValueInDisplayUnits);

            axTimeMode.setTickWidth(AxisWidth);
            axTimeMode.setLabelStyle(FontName, AxisFontSize);

            if (_graphViewModel.CompareDataSeries)
            {
                graph.addScatterLayer(_graphViewModel.TimeCompareInDisplayUnits, _graphViewModel.PowerCompareInDisplayUnits, PowerDescription, Chart.SquareShape, ComparePixel, PowerCompareColour, PowerCompareColour);

                ScatterLayer sl1 = graph.addScatterLayer(_graphViewModel.TimeCompareInDisplayUnits, _graphViewModel.TorqueCompareInDisplayUnits, TorqueDescription, Chart.SquareShape, ComparePixel, TorqueCompareColour, TorqueCompareColour);

                graph.addScatterLayer(_graphViewModel.TimeCompareInDisplayUnits, _graphViewModel.SpeedCompareInDisplayUnits, SpeedDescription, Chart.SquareShape, ComparePixel, SpeedCompareColour, SpeedCompareColour).setUseYAxis(axTimeMode);

                // The comparison torque layer is moved to the secondary axis, matching the
                // current-run torque layer.
                sl1.setUseYAxis2();
            }

            graph.addScatterLayer(_graphViewModel.TimeInDisplayUnits, _graphViewModel.PowerInDisplayUnits, PowerDescription, Chart.SquareShape, NormalPixel, _graphViewModel.IsVirtualData ? PowerVirtualColour : PowerColour, _graphViewModel.IsVirtualData ? PowerVirtualColour : PowerColour);


            graph.addScatterLayer(_graphViewModel.TimeInDisplayUnits, _graphViewModel.TorqueInDisplayUnits, TorqueDescription, Chart.SquareShape, NormalPixel, _graphViewModel.IsVirtualData ? TorqueVirtualColour : TorqueColour, _graphViewModel.IsVirtualData ? TorqueVirtualColour : TorqueColour).setUseYAxis2();

            graph.addScatterLayer(_graphViewModel.TimeInDisplayUnits, _graphViewModel.SpeedInDisplayUnits, SpeedDescription, Chart.SquareShape, NormalPixel, _graphViewModel.IsVirtualData ? SpeedVirtualColour : SpeedColour, _graphViewModel.IsVirtualData ? SpeedVirtualColour : SpeedColour).setUseYAxis(axTimeMode);
            // The x axis scale and title come from the time values rather than speed.
            graph.xAxis().setLinearScale(_graphViewModel.TimeMinValueInDisplayUnits,
                                         _graphViewModel.TimeMaxValueInDisplayUnits,
                                         _graphViewModel.TimeMajorValueInDisplayUnits,
                                         _graphViewModel.TimeMinorValueInDisplayUnits);

            graph.xAxis().setTitle(TimeUnitDescription, FontName, LabelFontSize);
        }

        /// <summary>
        /// Marker sizes in pixels: 4 for the current run and 3 for comparison data.
        /// </summary>
        public int NormalPixel
        {
            get { return 4; }
        }

        public int ComparePixel
        {
            get { return 3; }
        }

        /// <summary>
        /// Clears the stored cursor state only; it does not mark the chart or drop the image.
        /// </summary>
        public void LocationReset()
        {
            _lastTimeLocationX = null;
            _crossCursorValue = null;
            _lastDataIndex = null;
        }

        /// <summary>
        /// Pointer coordinates are relative to the whole chart. They are shifted by the plot's
        /// top-left corner and must fall strictly inside the plot area to be looked up.
        /// </summary>
        public GraphFindResults FindReadingByPixel(Point position)
        {
            GraphFindResults result = new GraphFindResults();
            result.OverGraph = false;
            // IsDerived is copied from the view model whether or not the pointer is over the plot.
            result.IsDerived = _graphViewModel.IsDerivedUnitMain;

            double? cursorMark = null;

            // Reading Graph may rebuild the chart first, so the axis range used here matches the
            // current scales.
            double valueAtStart = Graph.xAxis().getMinValue();
            double valueAtEnd = Graph.xAxis().getMaxValue();

            int x = position.X - XChartTopCorner;
            int y = position.Y - YChartTopCorner;

            if (x > 0 && x < PlotWidth && y > 0 && y < PlotHeight)
            {
                // Pixels map linearly to axis values. With a 0 to 100 axis, plot width 500, corner
                // 50 and a pointer at X 300, x is 250 and the cursor is 0 + 100 * 250 / 500 = 50.
                double cursor = valueAtStart + ((valueAtEnd - valueAtStart) * x) / PlotWidth;
                // In either mode, the cursor mark is kept only if samples bracket the cursor;
                // otherwise it becomes null.
                if (_graphViewModel.IsTimeMode)
                {
                    updateReadingToClosestByTime(ref result, cursor);
                    if (result.OverGraph)
                    {
                        cursorMark = cursor;
                    }
                }
                else
                {
                    updateReadingToClosestBySpeed(ref result, cursor);
                    if (result.OverGraph)
                    {
                        cursorMark = cursor;
                    }
                }
            }

            // The mark changes when the pointer moves to another x or leaves the plot or data
            // range (null). Only then is the image dropped and the chart marked for rebuild, so
            // the mark is drawn at its new place. An unchanged cursor, including null to null,
            // causes no redraw or event.
            if (cursorMark != _crossCursorValue)
            {
                _crossCursorValue = cursorMark;
                _graphImage = null;
                _valuesChanged = true;
                OnGraphChanged();
            }

            return result;
        }

        /// <summary>
        /// Finds the objects for power, speed and torque based on the X value in the chart.
        /// </summary>
        private void updateReadingToClosestBySpeed(ref GraphFindResults result, double xvalue)
        {
            updateReadingToClosest(ref result, xvalue, _graphViewModel.SpeedInDisplayUnits);
        }

        /// <summary>
        /// Finds the objects for power, speed and torque based on the X value in the chart in time mode.
        /// </summary>
        private void updateReadingToClosestByTime(ref GraphFindResults result, double xvalue)
        {
            updateReadingToClosest(ref result, xvalue, _graphViewModel.TimeInDisplayUnits);
        }

        /// <summary>
        /// Finds the readings at the X value in the chart from the readings' X values, speeds or times.
        /// </summary>
        private void updateReadingToClosest(ref GraphFindResults result, double xvalue, double[] xValues)
        {
            // The speed, power and torque arrays are indexed with positions found in xValues, so
            // each must line up with xValues and have at least as many entries.
            double[] speedValues = _graphViewModel.SpeedInDisplayUnits;
            double[] powerValues = _graphViewModel.PowerInDisplayUnits;
            double[] torqueValues = _graphViewModel.TorqueInDisplayUnits;

            int? p1 = null;
            int? p2 = null;
            // Every sample is scanned, so the arrays need not be sorted by x.
            int count = xValues.Length;
            for (int i = 0; i < count; i++)
            {
                // p1 becomes the largest X at or below the cursor and p2 the smallest at or
                // above it. On ties, p1 takes the last such index and p2 the first. An entry left
                // off the plot holds NoValue, above any cursor, and is no bracket.
                if (xValues[i] <= xvalue)
                {
                    if (p1 == null || xValues[i] >= xValues[p1.Value])
                    {
                        p1 = i;
                    }
                }
                if (xValues[i] >= xvalue && xValues[i] != _graphViewModel.NoValue)
                {
                    if (p2 == null || xValues[i] < xValues[p2.Value])
                    {
                        p2 = i;
                    }
                }
            }

            // If the cursor lies outside the recorded range, one bracket is missing and
            // nothing is returned, so OverGraph stays false.
            if (p1 != null && p2 != null)
            {
                // Linear interpolation between the two brackets: x values 10 and 20 with a cursor
                // at 15 give a multiplier of 0.5 and the midpoint of each series. When both
                // brackets share the same x, the span is 0 and p1's values are used as they are.
                double span = xValues[p2.Value] - xValues[p1.Value];
                double multiplier = (span != 0) ? (xvalue - xValues[p1.Value]) / span : 0;

                // In speed mode xValues is the speed array, so the interpolated speed comes out
                // equal to the cursor value.
                result.Speed = speedValues[p1.Value] + (multiplier * (speedValues[p2.Value] - speedValues[p1.Value]));
                result.Power = powerValues[p1.Value] + (multiplier * (powerValues[p2.Value] - powerValues[p1.Value]));
                result.Torque = torqueValues[p1.Value] + (multiplier * (torqueValues[p2.Value] - torqueValues[p1.Value]));
                result.OverGraph = true;
            }
        }
    }
}

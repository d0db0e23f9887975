// Stand-in for ChartDirector, the charting and meter library that EvreDorControls's renderers and DynaTest's
// DynaGraph/DynaDial call and that can't be had here. Only the members they call; makeImage draws
// plainly with System.Drawing: backgrounds, rings, zones, ticks, text, the meter pointer and the
// data series as lines with each point drawn as its layer's symbol. Colours are ints 0xTTRRGGBB,
// TT being transparency (0 opaque, FF clear).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace ChartDirector
{
    public static class Chart
    {
        public const double NoValue = 1.7E+308;
        public const int Transparent = unchecked((int)0xFF000000);
        public const int TextColor = 0x000000;
        public const int White = 0xFFFFFF;
        public const int Center = 5, Right = 6, TopCenter = 8;
        public const int SquareShape = 1, CircleShape = 7, SquareSymbol = SquareShape, CircleSymbol = CircleShape;

        /// <summary>
        /// The code is ignored here, whereas ChartDirector registers it as the license.
        /// </summary>
        public static void setLicenseCode(string code) { }

        public static int CColor(Color c) { return ((255 - c.A) << 24) | (c.R << 16) | (c.G << 8) | c.B; }
        /// <summary>
        /// ChartDirector's metalColor gives a metallic gradient colour; this stub returns the
        /// colour unchanged, so the fill is flat.
        /// </summary>
        public static int metalColor(int c) { return c; }
        public static int metalColor(Color c) { return CColor(c); }

        internal static Color ToColor(int c)
        {
            return Color.FromArgb(255 - ((c >> 24) & 0xFF), (c >> 16) & 0xFF, (c >> 8) & 0xFF, c & 0xFF);
        }
    }

    public abstract class BaseChart
    {
        private readonly int _width, _height, _background;
        private int? _border;
        private readonly List<Action<Graphics>> _texts = new List<Action<Graphics>>();

        protected BaseChart(int width, int height, int background)
        {
            _width = width; _height = height; _background = background;
        }

        public void setBorder(int color) { _border = color; }

        /// <summary>
        /// Returns nothing, unlike ChartDirector, which returns the TextBox. Only Center and
        /// TopCenter change the layout: any other alignment, Right included, draws from (x, y)
        /// left-aligned.
        /// </summary>
        public void addText(int x, int y, string text, string font, double size, int color, int alignment)
        {
            _texts.Add(g =>
            {
                var format = new StringFormat();
                format.Alignment = (alignment == Chart.Center || alignment == Chart.TopCenter) ? StringAlignment.Center : StringAlignment.Near;
                format.LineAlignment = alignment == Chart.Center ? StringAlignment.Center : StringAlignment.Near;
                using (var f = new Font(font, (float)size))
                using (var b = new SolidBrush(Chart.ToColor(color)))
                    g.DrawString(text, f, b, x, y, format);
            });
        }

        public Image makeImage()
        {
            var bitmap = new Bitmap(Math.Max(_width, 1), Math.Max(_height, 1));
            using (var g = Graphics.FromImage(bitmap))
                Paint(g);
            return bitmap;
        }

        internal void Paint(Graphics g)
        {
            using (var b = new SolidBrush(Chart.ToColor(_background)))
                g.FillRectangle(b, 0, 0, _width, _height);
            PaintContent(g);
            if (_border != null)
                using (var p = new Pen(Chart.ToColor(_border.Value)))
                    g.DrawRectangle(p, 0, 0, _width - 1, _height - 1);
            foreach (var text in _texts)
                text(g);
        }

        protected abstract void PaintContent(Graphics g);
    }

    public class MultiChart : BaseChart
    {
        private readonly List<KeyValuePair<Point, BaseChart>> _charts = new List<KeyValuePair<Point, BaseChart>>();

        public MultiChart(int width, int height) : base(width, height, Chart.Transparent) { }

        public void addChart(int x, int y, BaseChart chart) { _charts.Add(new KeyValuePair<Point, BaseChart>(new Point(x, y), chart)); }

        protected override void PaintContent(Graphics g)
        {
            foreach (var c in _charts)
            {
                g.TranslateTransform(c.Key.X, c.Key.Y);
                c.Value.Paint(g);
                g.TranslateTransform(-c.Key.X, -c.Key.Y);
            }
        }
    }

    public class AngularMeter : BaseChart
    {
        private int _cx, _cy, _radius;
        private double _startAngle, _endAngle, _min, _max = 1, _major;
        private int _majorWidth = 1, _axisColor = Chart.TextColor;
        private string _labelFont = "Arial";
        private double _labelSize = 8;
        private readonly List<Action<Graphics>> _parts = new List<Action<Graphics>>();

        public AngularMeter(int width, int height, int background) : base(width, height, background) { }

        public void setMeter(int cx, int cy, int radius, double startAngle, double endAngle)
        {
            _cx = cx; _cy = cy; _radius = radius; _startAngle = startAngle; _endAngle = endAngle;
        }

        /// <summary>
        /// Minor and micro steps are ignored, so only the major ticks, each labelled, are drawn.
        /// </summary>
        public void setScale(double min, double max, double major, double minor, double micro)
        {
            _min = min; _max = max; _major = major;
        }

        /// <summary>
        /// Ignored, so labels always sit 16 pixels inside the scale radius.
        /// </summary>
        public void setLabelPos(bool inside, int offset) { }
        /// <summary>
        /// Only the major tick width is kept.
        /// </summary>
        public void setLineWidth(int axisWidth, int majorTickWidth, int minorTickWidth) { _majorWidth = majorTickWidth; }
        /// <summary>
        /// Label and tick colours are ignored, so ticks and labels both take the axis colour.
        /// </summary>
        public void setMeterColors(int axisColor, int labelColor, int tickColor) { _axisColor = axisColor; }
        public void setLabelStyle(string font, double size) { _labelFont = font; _labelSize = size; }

        public string formatValue(double value, string decimals) { return value.ToString("F" + decimals); }

        public void addRing(int startRadius, int endRadius, int color)
        {
            _parts.Add(g =>
            {
                using (var b = new SolidBrush(Chart.ToColor(color)))
                using (var path = new System.Drawing.Drawing2D.GraphicsPath())
                {
                    path.AddEllipse(_cx - endRadius, _cy - endRadius, 2 * endRadius, 2 * endRadius);
                    if (startRadius > 0)
                        path.AddEllipse(_cx - startRadius, _cy - startRadius, 2 * startRadius, 2 * startRadius);
                    g.FillPath(b, path);
                }
            });
        }

        public void addZone(double startValue, double endValue, int color)
        {
            _parts.Add(g =>
            {
                double a = Angle(startValue), e = Angle(endValue);
                int r = _radius - 4;
                // A meter laid out smaller than its zone band (a form not yet sized) shows none.
                if (r <= 0)
                    return;
                using (var p = new Pen(Chart.ToColor(color), 8))
                    g.DrawArc(p, _cx - r, _cy - r, 2 * r, 2 * r, (float)(a - 90), (float)(e - a));
            });
        }

        /// <summary>
        /// ChartDirector returns a MeterPointer and draws a shaped pointer. This stub returns
        /// nothing and draws a 3-pixel line from the centre to 90% of the radius.
        /// </summary>
        public void addPointer(double value, int color)
        {
            _parts.Add(g =>
            {
                using (var p = new Pen(Chart.ToColor(color), 3))
                    g.DrawLine(p, new PointF(_cx, _cy), At(value, _radius * 0.9));
            });
        }

        protected override void PaintContent(Graphics g)
        {
            foreach (var part in _parts)
                part(g);
            if (_major <= 0 || _majorWidth <= 0 || _radius <= 0)
                return;
            using (var p = new Pen(Chart.ToColor(_axisColor), _majorWidth))
            using (var f = new Font(_labelFont, (float)_labelSize))
            using (var b = new SolidBrush(Chart.ToColor(_axisColor)))
            {
                var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
                for (double v = _min; v <= _max + _major / 1000; v += _major)
                {
                    g.DrawLine(p, At(v, _radius), At(v, _radius - 6));
                    g.DrawString(v.ToString(), f, b, At(v, _radius - 16), format);
                }
            }
        }

        private double Angle(double value)
        {
            return _startAngle + (value - _min) / (_max - _min) * (_endAngle - _startAngle);
        }

        private PointF At(double value, double r)
        {
            double a = Angle(value) * Math.PI / 180;
            return new PointF((float)(_cx + r * Math.Sin(a)), (float)(_cy - r * Math.Cos(a)));
        }
    }

    public class TextBox
    {
        public void setMargin(int margin) { }
    }

    public class Axis
    {
        internal double Min, Max;
        internal int Width = 1, Color = Chart.TextColor;
        internal readonly List<KeyValuePair<double, int>> Marks = new List<KeyValuePair<double, int>>();

        /// <summary>
        /// The title is never drawn, and the TextBox returned is not tied to the axis.
        /// </summary>
        public TextBox setTitle(string text, string font, double size, int color = Chart.TextColor) { return new TextBox(); }
        public void setWidth(int width) { Width = width; }
        public void setColors(int axisColor, int labelColor, int titleColor, int tickColor) { Color = axisColor; }
        /// <summary>
        /// The tick steps are ignored. ChartDirector scales an axis that gets no scale from its
        /// data; this stub does not, so such an axis stays at 0 to 0 and Map plots none of its
        /// points.
        /// </summary>
        public void setLinearScale(double lowerLimit, double upperLimit, double majorTickInc, double minorTickInc) { Min = lowerLimit; Max = upperLimit; }
        public void setTickWidth(int width) { }
        public void setLabelStyle(string font, double size, int color = Chart.TextColor) { }
        /// <summary>
        /// Only x-axis marks are drawn, as thin vertical lines; marks on y axes are never drawn.
        /// </summary>
        public void addMark(double value, int color) { Marks.Add(new KeyValuePair<double, int>(value, color)); }
        public double getMinValue() { return Min; }
        public double getMaxValue() { return Max; }
    }

    public class ScatterLayer
    {
        internal double[] X, Y;
        internal int Color, Symbol, SymbolSize;
        internal Axis YAxis;
        private readonly XYChart _chart;

        internal ScatterLayer(XYChart chart, double[] x, double[] y, int symbol, int symbolSize, int color)
        {
            _chart = chart; X = x; Y = y; Symbol = symbol; SymbolSize = symbolSize; Color = color; YAxis = chart.yAxis();
        }

        public void setUseYAxis2() { YAxis = _chart.yAxis2(); }
        public void setUseYAxis(Axis axis) { YAxis = axis; }
    }

    public class XYChart : BaseChart
    {
        private readonly Axis _x = new Axis(), _y = new Axis(), _y2 = new Axis();
        private readonly List<Axis> _extraAxes = new List<Axis>();
        private readonly List<ScatterLayer> _layers = new List<ScatterLayer>();
        private Rectangle _plot;
        private int _plotBackground = Chart.Transparent, _plotEdge = Chart.Transparent;
        private double? _syncSlope, _syncIntercept;

        public XYChart(int width, int height, int background, int edgeColor, int raisedEffect) : base(width, height, background) { }

        /// <summary>
        /// The alternate background and the grid colours are ignored, so no grid is drawn.
        /// </summary>
        public void setPlotArea(int x, int y, int width, int height, int bgColor, int altBgColor, int edgeColor, int hGridColor, int vGridColor)
        {
            _plot = new Rectangle(x, y, width, height); _plotBackground = bgColor; _plotEdge = edgeColor;
        }

        public Axis xAxis() { return _x; }
        public Axis yAxis() { return _y; }
        public Axis yAxis2() { return _y2; }
        /// <summary>
        /// Alignment and offset are ignored, and the added axis is never drawn.
        /// </summary>
        public Axis addAxis(int alignment, int offset) { var a = new Axis(); _extraAxes.Add(a); return a; }
        public void syncYAxis(double slope, double intercept) { _syncSlope = slope; _syncIntercept = intercept; }

        /// <summary>
        /// The name and edge colour are ignored. Unlike ChartDirector's scatter layer, which draws
        /// symbols only, this stub joins consecutive points with a 2-pixel line. Any symbol but
        /// CircleShape is drawn as a square.
        /// </summary>
        public ScatterLayer addScatterLayer(double[] xData, double[] yData, string name, int symbol, int symbolSize, int fillColor, int edgeColor)
        {
            var layer = new ScatterLayer(this, xData, yData, symbol, symbolSize, fillColor);
            _layers.Add(layer);
            return layer;
        }

        protected override void PaintContent(Graphics g)
        {
            if (_syncSlope != null)
            {
                _y2.Min = _y.Min * _syncSlope.Value + _syncIntercept.Value;
                _y2.Max = _y.Max * _syncSlope.Value + _syncIntercept.Value;
            }
            using (var b = new SolidBrush(Chart.ToColor(_plotBackground)))
                g.FillRectangle(b, _plot);
            using (var p = new Pen(Chart.ToColor(_plotEdge)))
                g.DrawRectangle(p, _plot);
            DrawAxisLine(g, _x, _plot.Left, _plot.Bottom, _plot.Right, _plot.Bottom);
            DrawAxisLine(g, _y, _plot.Left, _plot.Top, _plot.Left, _plot.Bottom);
            DrawAxisLine(g, _y2, _plot.Right, _plot.Top, _plot.Right, _plot.Bottom);
            foreach (var layer in _layers)
            {
                PointF? last = null;
                float size = layer.SymbolSize;
                using (var p = new Pen(Chart.ToColor(layer.Color), 2))
                using (var b = new SolidBrush(Chart.ToColor(layer.Color)))
                    for (int i = 0; i < Math.Min(layer.X.Length, layer.Y.Length); i++)
                    {
                        PointF? point = Map(layer.X[i], layer.Y[i], layer.YAxis);
                        if (point != null && last != null)
                            g.DrawLine(p, last.Value, point.Value);
                        if (point != null && layer.Symbol == Chart.CircleShape)
                            g.FillEllipse(b, point.Value.X - size / 2, point.Value.Y - size / 2, size, size);
                        else if (point != null)
                            g.FillRectangle(b, point.Value.X - size / 2, point.Value.Y - size / 2, size, size);
                        last = point;
                    }
            }
            foreach (var mark in _x.Marks)
            {
                PointF? point = Map(mark.Key, _y.Min, _y);
                if (point != null)
                    using (var p = new Pen(Chart.ToColor(mark.Value)))
                        g.DrawLine(p, point.Value.X, _plot.Top, point.Value.X, _plot.Bottom);
            }
        }

        private static void DrawAxisLine(Graphics g, Axis axis, int x1, int y1, int x2, int y2)
        {
            using (var p = new Pen(Chart.ToColor(axis.Color), axis.Width))
                g.DrawLine(p, x1, y1, x2, y2);
        }

        /// <summary>
        /// Plot-area pixel of a data point, or null for NoValue and for an axis without a range.
        /// </summary>
        private PointF? Map(double x, double y, Axis yAxis)
        {
            if (x == Chart.NoValue || y == Chart.NoValue || double.IsNaN(x) || double.IsNaN(y) || _x.Max == _x.Min || yAxis.Max == yAxis.Min)
                return null;
            return new PointF((float)(_plot.Left + (x - _x.Min) / (_x.Max - _x.Min) * _plot.Width),
                              (float)(_plot.Bottom - (y - yAxis.Min) / (yAxis.Max - yAxis.Min) * _plot.Height));
        }
    }

    /// <summary>
    /// The chart viewer control: a picture box showing the image made by makeImage.
    /// </summary>
    public class WinChartViewer : PictureBox
    {
    }
}

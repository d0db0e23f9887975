using System.Drawing;
using DynaTest.Controls;
using Xunit;

/// <summary>
/// The dial and graph renderers drawing the view models' values through the ChartDirector stand-in.
/// </summary>
[Collection("CalleVik commands")]
public class EvreDorControlsTests
{
    private readonly CalleVikTests views = new CalleVikTests();

    [Fact]
    public void DialDrawsTheLiveValueAndRaisesLimitExceededPastFullScale()
    {
        var dial = new DynaDialRenderer("", views.Power);
        int exceeded = 0;
        dial.DialLimitExceeded += (o, e) => exceeded++;
        dial.DialSize = new Size(200, 224);
        views.Current.SetLiveTestData(CalleVikTests.Reading(1, 1000, 10));
        var low = (Bitmap)dial.DialImage;
        views.Current.SetLiveTestData(CalleVikTests.Reading(1, 1000, 30));
        var high = (Bitmap)dial.DialImage;

        Assert.Equal(new Size(200, 224), high.Size);
        Assert.NotEqual(Pixels(low), Pixels(high));
        Assert.Equal(0, exceeded);

        views.Current.SetLiveTestData(CalleVikTests.Reading(1, 1000, 5000));
        Assert.NotNull(dial.DialImage);
        Assert.Equal(1, exceeded);
    }

    [Fact]
    public void GraphDrawsTheSeriesAndFindsTheReadingUnderThePointer()
    {
        views.Current.Add(CalleVikTests.Reading(10, 800, 30));
        views.Current.Add(CalleVikTests.Reading(20, 900, 36));
        views.Graph.PowerColour = Color.Red;
        var graph = new DynaGraphRenderer("", views.Graph);
        graph.GraphSize = new Size(600, 400);
        var empty = new DynaGraphRenderer("", new CalleVikTests().Graph) { GraphSize = graph.GraphSize };

        Assert.Equal(graph.GraphSize, graph.GraphImage.Size);
        Assert.NotEqual(Pixels((Bitmap)empty.GraphImage), Pixels((Bitmap)graph.GraphImage));

        // Speed 850 lies half way between the readings: the axis runs 300 to 1300 rpm.
        int plotWidth = 600 - views.Graph.XChartTopCorner - views.Graph.XChartPadding;
        int x = views.Graph.XChartTopCorner + plotWidth * 550 / 1000;
        var found = graph.FindReadingByPixel(new Point(x, 200));
        Assert.True(found.OverGraph);
        Assert.Equal(33, found.Power.Value, 0);
        Assert.False(graph.FindReadingByPixel(new Point(x - plotWidth / 2, 200)).OverGraph);
    }

    [Fact]
    public void GraphFindsNothingRightOfTheCurvesLastPoint()
    {
        views.Current.Add(CalleVikTests.Reading(10, 800, 30));
        views.Current.Add(CalleVikTests.Reading(20, 900, 36));
        // The load taken off: a reading of no power is left off the plot as NoValue.
        views.Current.Add(CalleVikTests.Reading(30, 1000, 0));
        var graph = new DynaGraphRenderer("", views.Graph) { GraphSize = new Size(600, 400) };

        // 1100 rpm, on an axis of 300 to 1300 rpm.
        int plotWidth = 600 - views.Graph.XChartTopCorner - views.Graph.XChartPadding;
        Assert.False(graph.FindReadingByPixel(new Point(views.Graph.XChartTopCorner + plotWidth * 800 / 1000, 200)).OverGraph);
    }

    [Fact]
    public void GraphInTimeModeFindsTheReadingAtTheHoveredTime()
    {
        views.Current.Add(CalleVikTests.Reading(10, 800, 30));
        views.Current.Add(CalleVikTests.Reading(20, 900, 34));
        views.Current.Add(CalleVikTests.Reading(30, 1000, 38));
        views.Graph.IsTimeMode = true;
        var graph = new DynaGraphRenderer("", views.Graph) { GraphSize = new Size(600, 400) };

        // 15 s after the first reading, half way between the other two (the first lies on the
        // axis's edge, left off as NoValue), on an axis of 0 to 1 minute; then 30 s, past the last.
        int plotWidth = 600 - views.Graph.XChartTopCorner - views.Graph.XChartPadding;
        var found = graph.FindReadingByPixel(new Point(views.Graph.XChartTopCorner + plotWidth / 4, 200));
        Assert.True(found.OverGraph);
        Assert.InRange(found.Speed.Value, 945, 955);
        Assert.Equal(36, found.Power.Value, 0);
        Assert.False(graph.FindReadingByPixel(new Point(views.Graph.XChartTopCorner + plotWidth / 2, 200)).OverGraph);
    }

    private static string Pixels(Bitmap image)
    {
        var text = new System.Text.StringBuilder();
        for (int x = 0; x < image.Width; x += 2)
            for (int y = 0; y < image.Height; y += 2)
                text.Append(image.GetPixel(x, y).ToArgb());
        return text.ToString();
    }
}

/*
 * Checks how ColorBar and ColorScale map values to colours between Minimum and Maximum, with red
 * at the top, blue at the bottom and clamping outside the range. Also checks how Chart2D.Create
 * paints a grid of nullable values as blocks or an interpolated contour, with null cells left
 * transparent, and which sizes and inputs it refuses.
 */
using System;
using System.Drawing;
using Chart;
using Xunit;

public class ColorBarTests
{
    static readonly Color Red = Color.FromArgb(255, 255, 0, 0), Blue = Color.FromArgb(255, 0, 0, 255);

    [Fact]
    public void GetColorRunsFromMaximumToMinimumAndClamps()
    {
        var bar = new ColorBar { Minimum = 0, Maximum = 100 };
        Assert.Equal(Red, bar.GetColor(100));
        Assert.Equal(Blue, bar.GetColor(0));
        Assert.Equal(Red, bar.GetColor(150));
        Assert.Equal(Blue, bar.GetColor(-50));
    }

    [Fact]
    public void GetColorSnapsToColorCountSteps()
    {
        var bar = new ColorBar { Minimum = 0, Maximum = 100, ColorCount = 7 };
        // With seven colours over 0 to 100, 55 and 65 fall in one step while 49 and 55 fall in
        // different steps.
        Assert.Equal(bar.GetColor(55), bar.GetColor(65));
        Assert.NotEqual(bar.GetColor(49), bar.GetColor(55));
        // A count of 1 cannot span from red to blue, so it is refused.
        Assert.Throws<ArgumentOutOfRangeException>(() => bar.ColorCount = 1);
    }

    [Fact]
    public void ColorScaleFollowsItsBoundsAndRaisesValueChanged()
    {
        var scale = new ColorScale();
        int changed = 0;
        scale.ValueChanged += (s, e) => changed++;
        scale.Maximum = 10;
        scale.Minimum = -10;
        // Each bound change raises ValueChanged once: two sets give two events.
        Assert.Equal(2, changed);
        Assert.Equal(Red, scale.GetColor(10));
        Assert.Equal(Blue, scale.GetColor(-10));
    }
}

public class Chart2DTests
{
    /// <summary>
    /// Two colours make every cell either fully red or fully blue.
    /// </summary>
    static ColorBar Scale() => new ColorBar { Minimum = 0, Maximum = 100, ColorCount = 2 };

    [Fact]
    public void BlockColoursEachCellAndLeavesNullCellsTransparent()
    {
        // The grid is [column, row], and each cell covers 10x10 pixels: [0, 0] is the top-left,
        // [0, 1] is below it and is null, and [1, 0] is to its right.
        var values = new int?[,] { { 100, null }, { 0, 100 } };
        using (var img = (Bitmap)Chart2D.Create(Scale(), ChartType.Block, 20, 20, values))
        {
            Assert.Equal(Color.FromArgb(255, 255, 0, 0), img.GetPixel(0, 0));
            Assert.Equal(0, img.GetPixel(0, 19).A);
            Assert.Equal(Color.FromArgb(255, 0, 0, 255), img.GetPixel(19, 0));
        }
    }

    [Fact]
    public void ContourInterpolatesBetweenCells()
    {
        // Column 0 is 100 and column 1 is 0, so the left edge is red and the right edge blue.
        // Alpha is forced to 255 so only the colour is compared.
        var values = new double?[,] { { 100, 100 }, { 0, 0 } };
        using (var img = (Bitmap)Chart2D.Create(Scale(), ChartType.Contour, 30, 30, values))
        {
            Assert.Equal(Color.FromArgb(255, 0, 0), Color.FromArgb(img.GetPixel(0, 15).ToArgb() | unchecked((int)0xFF000000)));
            Assert.Equal(Color.FromArgb(0, 0, 255), Color.FromArgb(img.GetPixel(29, 15).ToArgb() | unchecked((int)0xFF000000)));
        }
    }

    [Fact]
    public void ContourLeavesNullCellsTransparent()
    {
        // Column 1 is null, so pixel (15, 29) in the lower middle stays transparent while the
        // corner over column 0 is opaque.
        var values = new double?[,] { { 100, null }, { 0, null } };
        using (var img = (Bitmap)Chart2D.Create(Scale(), ChartType.Contour, 30, 30, values))
        {
            Assert.Equal(255, img.GetPixel(0, 0).A);
            Assert.Equal(0, img.GetPixel(15, 29).A);
        }
    }

    [Fact]
    public void CreateRefusesAnOutOfRangeSizeOrMissingInput()
    {
        var values = new int?[1, 1];
        Assert.Throws<ArgumentOutOfRangeException>(() => Chart2D.Create(Scale(), ChartType.Block, 0, 10, values));
        // A height of 1081 is outside the accepted range, as is a width of 0.
        Assert.Throws<ArgumentOutOfRangeException>(() => Chart2D.Create(Scale(), ChartType.Block, 10, 1081, values));
        Assert.Throws<ArgumentNullException>(() => Chart2D.Create<int>(null, ChartType.Block, 10, 10, values));
    }
}

/*
 * Turns a 2-D grid of nullable numbers, indexed as values[x, y], into a bitmap coloured through an
 * IChartScale. Create checks the arguments and hands off to one of two renderers. CreateBlock
 * gives each pixel the colour of its nearest grid cell. CreateContour smooths the grid with
 * separable cubic interpolation and fades missing cells out through an alpha channel. Both fill a
 * byte copy of the locked bitmap in blue, green, red, alpha order and copy it back before
 * unlocking, and the caller owns the returned image.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Threading.Tasks;
using System.Runtime.InteropServices;
namespace Chart
{
    public static class Chart2D
    {
        public static Image Create<T>(IChartScale scale, ChartType type, int width, int height, T?[,] values)
            where T : struct, IConvertible
        {
            if (scale == null)
                throw new ArgumentNullException("scale");
            // Output size is limited to 1..1920 by 1..1080 pixels.
            if (width <= 0 ||
                1920 < width)
                throw new ArgumentOutOfRangeException("width");
            if (height <= 0 ||
                1080 < height)
                throw new ArgumentOutOfRangeException("height");
            if (values == null)
                throw new ArgumentNullException("values");

            // Any ChartType other than Contour, including values outside the enum, falls through
            // to block rendering.
            switch (type)
            {
                case ChartType.Contour:
                    return CreateContour(scale, width, height, values);
                case ChartType.Block:
                default:
                    return CreateBlock(scale, width, height, values);
            }
        }
        public static Image CreateBlock<T>(IChartScale scale, int width, int height, T?[,] values)
            where T : struct, IConvertible
        {
            int sw = values?.GetLength(0) ?? 0;
            int sh = values?.GetLength(1) ?? 0;
            // Scale from output pixel to source index. For example, 10 source columns over 100
            // pixels gives 9/99 per pixel, so pixel 99 maps to column 9.
            // A single pixel column or row maps to source index 0.
            double wf = width > 1 ? ((double)sw - 1) / (width - 1) : 0;
            double hf = height > 1 ? ((double)sh - 1) / (height - 1) : 0;

            Color transparentColor = Color.FromArgb(0, 255, 255, 255);

            Bitmap img = new Bitmap(width, height);
            try
            {
                BitmapData canvas = img.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                try
                {
                    // The pixel data is copied out of Scan0 into a managed array, filled, then
                    // copied back in one call. Each row starts at a multiple of Stride.
                    byte[] buffer = new byte[canvas.Stride * height];
                    Marshal.Copy(canvas.Scan0, buffer, 0, buffer.Length);
                    Color[] colorBuffer = new Color[width];
                    // dyBack holds the source row used by the previous output row. When
                    // consecutive output rows round to the same source row, colorBuffer still
                    // holds that row's colours and is written again without calling GetColor. With
                    // 3 source rows over 6 pixels, hf is 0.4, so rows 0..5 map to 0, 0, 1, 1, 2,
                    // 2, and rows 1, 3 and 5 reuse the buffer.
                    for (int py = 0, dy = 0, dyBack = -1; py < height; py++, dyBack = dy)
                    {
                        dy = (int)Math.Round(py * hf);
                        if (dyBack != dy)
                        {
                            for (int px = 0, dx = 0, dxBack = -1; px < width; px++, dxBack = dx)
                            {
                                dx = (int)Math.Round(px * wf);
                                // A pixel that maps to the same source column as its left
                                // neighbour copies that neighbour's colour. px - 1 is always valid
                                // here because dxBack starts at -1, so pixel 0 takes the first
                                // branch.
                                if (dxBack != dx)
                                {
                                    T? z = values[dx, dy];
                                    if (z.HasValue)
                                        colorBuffer[px] = scale.GetColor(z.Value.ToDouble(null));
                                    else
                                        colorBuffer[px] = transparentColor;
                                }
                                else
                                {
                                    colorBuffer[px] = colorBuffer[px - 1];
                                }
                            }
                        }
                        for (int px = 0; px < width; px++)
                        {
                            // Format32bppArgb lays each pixel out in memory as blue, green, red,
                            // alpha, which is why the channels are written in that order.
                            int i = py * canvas.Stride + px * 4;
                            Color c = colorBuffer[px];
                            buffer[i + 0] = c.B;
                            buffer[i + 1] = c.G;
                            buffer[i + 2] = c.R;
                            buffer[i + 3] = c.A;
                        }
                    }
                    Marshal.Copy(buffer, 0, canvas.Scan0, buffer.Length);
                }
                finally
                {
                    img.UnlockBits(canvas);
                }
            }
            catch (Exception)
            {
                // If locking or filling fails, the bitmap is disposed before the exception is
                // rethrown, so the caller gets either a finished image or the exception.
                img.Dispose();
                throw;
            }
            return img;
        }
        /// <summary>
        /// Works in two passes with the same cubic kernel: along x for every source row, then along
        /// y for every output row. An alpha grid is interpolated alongside the values, 255 for a
        /// cell with a value and 0 for a null cell, so the edges of missing data fade out.
        /// </summary>
        public static Image CreateContour<T>(IChartScale scale, int width, int height, T?[,] values)
            where T : struct, IConvertible
        {
            // (1) Convert Any type array to double array.
            double?[,] dblmap = new double?[values.GetLength(0), values.GetLength(1)];
            for (int x = 0; x < values.GetLength(0); ++x)
                for (int y = 0; y < values.GetLength(1); ++y)
                    dblmap[x, y] = values[x, y]?.ToDouble(null);

            // (2) Resample values to width x height.
            int sw = dblmap.GetLength(0);
            int sh = dblmap.GetLength(1);
            double wf = width > 1 ? (double)(sw - 1) / (width - 1) : 0;
            double hf = height > 1 ? (double)(sh - 1) / (height - 1) : 0;

            // Rounds and clamps an interpolated alpha into 0..255, since the kernel's negative
            // lobes can push sums past 255.
            Func<double, byte> trimByte = (x) => (byte)Math.Min(Math.Max(0, Math.Round(x)), 0xFF);
            // Cubic convolution kernel over distance d. It is 1 at d = 0 and exactly 0 at d = 1
            // and 2, so a point lying on a source cell takes that cell alone. For x1 = 2.5, the
            // taps at distances 1.5, 0.5, 0.5 and 1.5 weigh -0.0625, 0.5625, 0.5625 and -0.0625,
            // which sum to 1.
            Func<double, double> weightFunc = (d) =>
            {
                if (d <= 1)
                {
                    return (1.5 * d * d * d -
                            2.5 * d * d +
                            1.0);
                }
                else if (d <= 2)
                {
                    return (-0.5 * d * d * d +
                            2.5 * d * d -
                            4.0 * d +
                            2.0);
                }
                else
                {
                    return 0;
                }
            };
            // First-pass results, with one row per source row and one column per output pixel,
            // stored at iy * width + x.
            double[] xBufZ = new double[sh * width];
            double[] xBufA = new double[sh * width];

            Color transparentColor = Color.FromArgb(0, 255, 255, 255);
            // Null cells enter the value sum as the scale's Minimum, with alpha 0.
            double min = scale.Minimum;
            // Each iteration writes only its own row of xBufZ and xBufA, so rows run in parallel
            // without locking.
            Parallel.For(0, sh, (iy) =>
            {
                for (int x = 0; x < width; ++x)
                {
                    double x1 = x * wf;
                    int x2 = (int)x1;
                    double zSum = 0, aSum = 0;
                    for (int ix = x2 - 1; ix <= x2 + 2; ++ix)
                    {
                        double weight = weightFunc(Math.Abs(x1 - ix));
                        if (weight != 0)
                        {
                            // A tap outside the grid reads the base cell x2 instead, so edges
                            // repeat an inside value. The same rule applies to rows in the second
                            // pass.
                            int resampleX = (ix < 0 || ix >= sw) ? x2 : ix;
                            zSum += weight * (dblmap[resampleX, iy] ?? min);
                            aSum += weight * (dblmap[resampleX, iy].HasValue ? 0xFF : 0);
                        }
                    }
                    xBufZ[iy * width + x] = zSum;
                    xBufA[iy * width + x] = aSum;
                }
            });
            Bitmap img = new Bitmap(width, height, PixelFormat.Format32bppArgb);
            BitmapData dstData = img.LockBits(new Rectangle(Point.Empty, img.Size), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            var buffer = new byte[dstData.Stride * img.Height];
            Marshal.Copy(dstData.Scan0, buffer, 0, buffer.Length);
            // Each iteration reads the finished first-pass rows and writes only its own row of
            // buffer, so scale.GetColor may be called from several threads at once.
            Parallel.For(0, height, (iy) =>
            {
                for (int x = 0; x < width; ++x)
                {
                    double y1 = iy * hf;
                    int y2 = (int)y1;
                    double zSum = 0, aSum = 0;
                    for (int iy2 = y2 - 1; iy2 <= y2 + 2; ++iy2)
                    {
                        double weight = weightFunc(Math.Abs(y1 - iy2));
                        if (weight != 0)
                        {
                            int resampleY = (iy2 < 0 || iy2 >= sh) ? y2 : iy2;
                            zSum += weight * xBufZ[resampleY * width + x];
                            aSum += weight * xBufA[resampleY * width + x];
                        }
                    }
                    // Pixels whose interpolated alpha is below 128 are left transparent, as they
                    // were copied from the new bitmap.
                    if (aSum >= 0x80)
                    {
                        Color c = scale.GetColor(zSum);
                        int index = 4 * x + dstData.Stride * iy;
                        buffer[index + 0] = c.B;
                        buffer[index + 1] = c.G;
                        buffer[index + 2] = c.R;
                        // The colour's own alpha is replaced by the interpolated coverage.
                        buffer[index + 3] = trimByte(aSum);
                    }
                }
            });
            Marshal.Copy(buffer, 0, dstData.Scan0, buffer.Length);
            img.UnlockBits(dstData);
            return img;
        }
        /// <summary>
        /// Draws xn vertical and yn horizontal dotted lines spaced by integer division from edge to
        /// edge. For a height of 100 and yn = 5, the horizontal lines fall at y = 0, 25, 50, 75 and
        /// 100. Both counts need to be at least 2, because the spacing divides by count - 1.
        /// </summary>
        private static void DrawGrid(Image img, Color clr, int xn, int yn)
        {
            Graphics g = Graphics.FromImage(img);
            Pen p = new Pen(clr, 1f);
            p.DashStyle = DashStyle.Dot;

            for (int i = 0; i < yn; ++i)
                g.DrawLine(p, new Point(0, i * img.Height / (yn - 1)), new Point(img.Width, i * img.Height / (yn - 1)));
            for (int i = 0; i < xn; ++i)
                g.DrawLine(p, new Point(i * img.Width / (xn - 1), 0), new Point(i * img.Width / (xn - 1), img.Height));
            g.Dispose();
        }
    }
}

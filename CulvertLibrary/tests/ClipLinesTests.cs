/*
 * Checks EdgeListClass.ClipLines against the X-Z window from (-15, 40) to (10, 60). A line wholly
 * inside is left unchanged, a line crossing the right edge is cut there but keeps its direction,
 * and a line wholly outside is removed. The remaining lines stay in Lines in their original order,
 * as the same objects.
 */
using CulvertLibrary;
using Xunit;

namespace CulvertLibrary.Tests
{
    public class ClipLinesTests
    {
        [Fact]
        public void KeepsEachLinesDirectionAndDropsLinesOutside()
        {
            EdgeListClass edges = new EdgeListClass();
            LineClass inside = new LineClass(new PointClass(-14, 0, 50.6), new PointClass(0, 0, 50.2));
            LineClass crossing = new LineClass(new PointClass(12, 0, 50.0), new PointClass(8, 0, 51.0));
            LineClass outside = new LineClass(new PointClass(20, 0, 50.0), new PointClass(30, 0, 49.0));
            edges.Lines.Add(inside);
            edges.Lines.Add(crossing);
            edges.Lines.Add(outside);
            edges.ClipLines(new PointClass(-15, 0, 40), new PointClass(10, 0, 60));
            Assert.Equal(new[] { inside, crossing }, edges.Lines);
            AssertLine(inside, -14, 50.6, 0, 50.2);
            // Cut at X 10, still running from right to left and upwards.
            AssertLine(crossing, 10, 50.0, 8, 51.0);
        }

        /// <summary>
        /// Compares only X and Z, each to three decimal places. Y is not checked.
        /// </summary>
        private static void AssertLine(LineClass line, double x1, double z1, double x2, double z2)
        {
            Assert.Equal(x1, line.StartPoint.X, 3);
            Assert.Equal(z1, line.StartPoint.Z, 3);
            Assert.Equal(x2, line.EndPoint.X, 3);
            Assert.Equal(z2, line.EndPoint.Z, 3);
        }
    }
}

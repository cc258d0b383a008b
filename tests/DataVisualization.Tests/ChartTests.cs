/*
 * Tests that the chart wrappers pass values through to the engine objects they hold, that the
 * series collections keep the engine's series list identical in order and content after each
 * change, and that the chart and its licence provider refuse to work without a licence key. Each
 * test builds engine objects directly from the Engine namespace and compares them with what the
 * wrapper exposes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using Infragistics.Win.DataVisualization;
using Xunit;
using Engine = Infragistics.Controls.Charts;

namespace DataVisualization.Tests
{
    public class ScalerParamsTests
    {
        [Fact]
        public void RectanglesRoundTripThroughTheInnerParams()
        {
            // Every field gets a distinct value, so a swapped or dropped field makes the equality
            // checks below fail.
            var window = new RectangleF(0.25f, 0.5f, 0.5f, 0.25f);
            var viewport = new RectangleF(10, 20, 300, 200);
            var p = new ScalerParams(window, viewport, true);

            Assert.Equal(window, p.WindowRect);
            Assert.Equal(viewport, p.ViewportRect);
            Assert.True(p.Inner.IsInverted);
            // Reading Top from the inner rect shows the viewport's Y of 20 lands as its top edge.
            Assert.Equal(20.0, p.Inner.ViewportRect.Top);

            // Setting through the wrapper and then reading from Inner checks that the setters
            // write through to the inner params, not only that the getters read from them.
            p.EffectiveViewportRect = new RectangleF(15, 25, 290, 190);
            p.IsInverted = false;
            Assert.Equal(290.0, p.Inner.EffectiveViewportRect.Width);
            Assert.Equal(new RectangleF(15, 25, 290, 190), p.EffectiveViewportRect);
            Assert.False(p.IsInverted);
        }
    }

    public class PieChartTests
    {
        [Fact]
        public void PieChartAndItsBaseShareOneEngineChart()
        {
            using (var pie = new PieChart())
            {
                Assert.NotNull(pie.Implementation);
                // Assert.Same needs the very same instance, so the pie chart and its base view
                // must hold one shared engine chart, not two equal ones.
                Assert.Same(pie.Implementation, ((PieChartBase)pie).Inner);
            }
        }
    }

    public class SeriesCollectionTests
    {
        /// <summary>
        /// Each wrapper gets its own fresh engine series, so the identity comparisons can tell the
        /// wrappers apart.
        /// </summary>
        private static Series NewSeries() { return new Series(new Engine.Series()); }

        private static void AssertMirrors(SeriesCollection wrapper, Engine.XamDataChart engine)
        {
            // A null wrapper entry maps to null, so a null slot must also be null in the engine
            // list; the sequences are compared element by element.
            Assert.Equal(wrapper.Select(s => s == null ? null : s.Implementation), engine.Series);
        }

        [Fact]
        public void InsertReplaceMoveAndRemoveMirrorTheEngineList()
        {
            var engine = new Engine.XamDataChart();
            var series = new SeriesCollection(engine);
            Series a = NewSeries(), b = NewSeries(), c = NewSeries();
            series.Add(a);
            series.Add(c);
            // Adding a and c and then inserting b at index 1 gives a, b, c.
            series.Insert(1, b);
            AssertMirrors(series, engine);

            // Moving index 0 to index 2 takes a from the front to the end: a, b, c becomes b, c,
            // a.
            series.Move(0, 2);
            Assert.Equal(new[] { b, c, a }, series);
            AssertMirrors(series, engine);

            // Storing null keeps the count at 3 and empties only slot 1, giving b, null, a.
            series[1] = null;
            AssertMirrors(series, engine);
            Assert.Null(engine.Series[1]);

            // Removing index 0 from b, null, a leaves null, a, so the engine count is 2.
            series.RemoveAt(0);
            AssertMirrors(series, engine);
            Assert.Equal(2, engine.Series.Count);
        }

        [Fact]
        public void BadIndexLeavesTheEngineListUnchanged()
        {
            var engine = new Engine.XamDataChart();
            var series = new SeriesCollection(engine);
            series.Add(NewSeries());

            // A one-item list accepts insert positions 0 to 1 only, and neither call may change
            // the engine list before it throws.
            Assert.Throws<ArgumentOutOfRangeException>(() => series.Insert(5, NewSeries()));
            Assert.Throws<ArgumentOutOfRangeException>(() => series.RemoveAt(3));
            Assert.Single(engine.Series);
        }

        [Fact]
        public void ClearRaisesResettingOncePerHandlerWithTheWrapperAsSender()
        {
            var engine = new Engine.XamDataChart();
            var series = new SeriesCollection(engine);
            series.Add(NewSeries());
            int first = 0, second = 0;
            object sender = null;
            // The value -1 means the handler never ran.
            int engineCountSeen = -1;
            EventHandler h1 = (s, e) => { first++; sender = s; engineCountSeen = engine.Series.Count; };
            EventHandler h2 = (s, e) => second++;
            series.CollectionResetting += h1;
            series.CollectionResetting += h2;

            series.Clear();

            Assert.Equal(1, first);
            Assert.Equal(1, second);
            Assert.Same(series, sender);
            // A count of 1 shows the event fires before the engine list is emptied.
            Assert.Equal(1, engineCountSeen);
            Assert.Empty(engine.Series);

            // After both handlers are removed, a second Clear must leave both counters at 1.
            series.CollectionResetting -= h1;
            series.CollectionResetting -= h2;
            series.Add(NewSeries());
            series.Clear();
            Assert.Equal(1, first);
            Assert.Equal(1, second);
        }
    }

    public class StackedSeriesCollectionTests
    {
        [Fact]
        public void FragmentsMirrorTheEngineStack()
        {
            var engine = new Engine.StackedSeriesBase();
            var stack = new StackedSeriesCollection(engine);
            var f = Enumerable.Range(0, 3).Select(i => new StackedFragmentSeries(new Engine.StackedFragmentSeries())).ToArray();
            foreach (var x in f) stack.Add(x);
            int resets = 0;
            stack.CollectionResetting += (s, e) => { Assert.Same(stack, s); resets++; };

            // Moving index 2 to 0 turns f0, f1, f2 into f2, f0, f1, and setting slot 1 to null
            // then gives f2, null, f1.
            stack.Move(2, 0);
            stack[1] = null;
            Assert.Equal(new[] { f[2].Implementation, null, f[1].Implementation }, engine.Series);

            stack.Clear();
            Assert.Empty(engine.Series);
            // The handler was added before Move and the indexer set, so one reset means only Clear
            // raised it.
            Assert.Equal(1, resets);
        }
    }

    public class UltraDataChartLicenceTests
    {
        [Fact]
        public void ChartIsRefusedWithoutALicenceKey()
        {
            Assert.Throws<LicenseException>(() => new UltraDataChart());
        }

        [Fact]
        public void ProviderRefusesWhenTheContextHoldsNoKey()
        {
            var provider = new UltraLicenseProvider();
            // Both an empty context and a null context give no licence, and the provider returns
            // null rather than throwing even with allowExceptions set to true.
            Assert.Null(provider.GetLicense(new LicenseContext(), typeof(UltraDataChart), null, true));
            Assert.Null(provider.GetLicense(null, typeof(UltraDataChart), null, true));
        }
    }
}

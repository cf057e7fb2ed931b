/*
 * Tests that drive Graph_Display the way the program uses it. Each test shows a form, pumps its
 * message loop until the worker has acted, passes readings in through AddChartAFRData, and checks
 * the labels, title, series points and Y axis the form sets. Parallel runs are turned off because
 * one test changes the shared Lambda setting and every test runs forms on the calling thread.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using _selrimex_Wideband_O2;
using _selrimex_Wideband_O2.My;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Wideband_O2.Tests
{
	public class GraphDisplayTests
	{
		/// <summary>
		/// One value per controller. A zero at index 2 or 4 to 8 is expected to hide that
		/// controller's label and leave its series with no points.
		/// </summary>
		static readonly double[] Afr = { 14.7, 13.2, 0, 15.1, 0, 0, 0, 0, 0, 12.0 };
		static readonly double[] Egt = { 800, 810, 0, 790, 0, 0, 0, 0, 0, 700 };

		/// <summary>
		/// Runs Application.DoEvents until the condition holds or 20 seconds pass. The final assert
		/// makes a timeout fail the test instead of letting it go on with stale state.
		/// </summary>
		static void Pump(Func<bool> done)
		{
			var clock = Stopwatch.StartNew();
			while (!done() && clock.Elapsed < TimeSpan.FromSeconds(20))
			{
				Application.DoEvents();
				Thread.Sleep(1);
			}
			Assert.True(done(), "the graph was not updated in time");
		}

		/// <summary>
		/// Uses Pump with a condition that only elapsed time can meet, so the wait still processes
		/// messages.
		/// </summary>
		static void Settle(int milliseconds)
		{
			var clock = Stopwatch.StartNew();
			Pump(() => clock.ElapsedMilliseconds >= milliseconds);
		}

		// Shows the graph as the start does and waits for the worker's first update.
		static void Shown(Action<Graph_Display> test)
		{
			using (var graph = new Graph_Display())
			{
				graph.Show();
				Pump(() => graph.label_AFRValue.All(label => !label.Visible));
				test(graph);
				graph.Close();
			}
		}

		static int Plotted(Graph_Display graph, int controller) => graph.ChartAFR.Series[controller].Points.Count;

		// Hands the graph one reading and waits until the worker has plotted it.
		static void Feed(Graph_Display graph, double[] afr, double[] egt)
		{
			var points = graph.ChartAFR.Series[0].Points;
			// Compares the last point by reference, not by count, so it still notices a new point
			// once the series is capped at 100. It relies on controller 0 having a non-zero value
			// in every reading it is given.
			DataPoint last = points.LastOrDefault();
			graph.AddChartAFRData(afr, egt);
			Pump(() => points.LastOrDefault() != last);
		}

		static void ClickChart(Graph_Display graph)
		{
			// OnClick is protected, so it is called through reflection to raise the chart's Click
			// as a user click would.
			typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(graph.ChartAFR, new object[] { EventArgs.Empty });
		}

		[Fact]
		public void PlotsTheFedControllersAfrOnAnAxisScaledByLambda()
		{
			double lambda = MySettingsProperty.Settings.Lambda;
			// With Lambda at 12, the title is expected to read 12:1 and the axis to span 6 to 18.
			MySettingsProperty.Settings.Lambda = 12;
			try
			{
				Shown(graph =>
				{
					// Feeding twice gives controller 3 two points, which the Plotted check below
					// expects.
					Feed(graph, Afr, Egt);
					Feed(graph, Afr, Egt);
					Assert.Equal("0[ 14.7:1 ]", graph.label_AFRValue[0].Text);
					Assert.Equal("1[ 13.2:1 ]", graph.label_AFRValue[1].Text);
					Assert.Equal("3[ 15.1:1 ]", graph.label_AFRValue[3].Text);
					Assert.Equal("9[ 12.0:1 ]", graph.label_AFRValue[9].Text);
					Assert.Equal(graph.ChartAFR.Series[1].Color, graph.label_AFRValue[1].ForeColor);
					Assert.True(graph.label_AFRValue[9].Visible);
					Assert.False(graph.label_AFRValue[2].Visible);
					Assert.Equal(0, Plotted(graph, 2));
					Assert.Equal(2, Plotted(graph, 3));
					Assert.Equal(15.1, graph.ChartAFR.Series[3].Points[1].YValues[0]);
					Assert.Equal("Graph Display: AFR (12:1)", graph.Text);
					Assert.Equal(6, graph.ChartAFR.ChartAreas[0].AxisY.Minimum);
					Assert.Equal(18, graph.ChartAFR.ChartAreas[0].AxisY.Maximum);
				});
			}
			finally
			{
				// Restores the setting so that later settings saves are not left holding 12.
				MySettingsProperty.Settings.Lambda = lambda;
			}
		}

		[Fact]
		public void AClickOnTheChartSwitchesToEgtAndAnotherBackToAfr()
		{
			Shown(graph =>
			{
				// The click comes before any feed, so the first reading is shown as EGT: 800 with
				// a "c" suffix, on an axis from 0 to 1024.
				ClickChart(graph);
				Feed(graph, Afr, Egt);
				Assert.Equal("0[ 800c ]", graph.label_AFRValue[0].Text);
				Assert.Equal(800, graph.ChartAFR.Series[0].Points[0].YValues[0]);
				Assert.Equal("Graph Display: EGT", graph.Text);
				Assert.Equal(0, graph.ChartAFR.ChartAreas[0].AxisY.Minimum);
				Assert.Equal(1024, graph.ChartAFR.ChartAreas[0].AxisY.Maximum);

				ClickChart(graph);
				Feed(graph, Afr, Egt);
				Assert.Equal("0[ 14.7:1 ]", graph.label_AFRValue[0].Text);
				Assert.StartsWith("Graph Display: AFR", graph.Text);
			});
		}

		[Fact]
		public void FewerThanTenValuesChangeNothing()
		{
			Shown(graph =>
			{
				// Nine AFR values and then nine EGT values are each expected to be rejected.
				// Because no plot happens, Feed cannot be used here, so a fixed 300 ms settle
				// stands in for it.
				graph.AddChartAFRData(new double[9] { 14.7, 13.2, 0, 15.1, 0, 0, 0, 0, 0 }, Egt);
				graph.AddChartAFRData(Afr, new double[9]);
				Settle(300);
				Assert.Equal(0, Plotted(graph, 0));
				Assert.False(graph.label_AFRValue[0].Visible);
				Assert.Equal("Graph Display", graph.Text);
			});
		}

		[Fact]
		public void TheChartKeepsTheLastHundredPoints()
		{
			Shown(graph =>
			{
				// Controller 0 gets the values 1 to 105. Once the oldest five are dropped, the
				// first kept point is 6 and the last is 105.
				for (int call = 1; call <= 105; call++)
					Feed(graph, new double[] { call, 0, 0, 0, 0, 0, 0, 0, 0, 0 }, Egt);
				Assert.Equal(100, Plotted(graph, 0));
				Assert.Equal(6, graph.ChartAFR.Series[0].Points[0].YValues[0]);
				Assert.Equal(105, graph.ChartAFR.Series[0].Points[99].YValues[0]);
			});
		}
	}
}

/*
 * Runs the real application start through MyProject.Application.Run on the test thread. A 20 ms
 * WinForms timer ticks inside that loop: it finds the graph, feeds one reading until a point is
 * plotted or 20 seconds pass, and then closes the graph. Closing the main form ends Run, and the
 * settings are saved on exit; the test then checks for that saved file.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using _selrimex_Wideband_O2;
using _selrimex_Wideband_O2.My;
using Xunit;

namespace Wideband_O2.Tests
{
	public class StartTests
	{
		[Fact]
		public void RunOpensBothWindowsAndSavesTheSettingsWhenTheGraphCloses()
		{
			DateTime started = DateTime.UtcNow;
			Graph_Display graph = null;
			bool logsShown = false;
			var clock = Stopwatch.StartNew();
			var timer = new Timer { Interval = 20 };
			timer.Tick += (sender, e) =>
			{
				graph = Application.OpenForms.OfType<Graph_Display>().First();
				logsShown = Application.OpenForms.OfType<Debug_Logs>().Any(logs => logs.Visible);
				if (graph.ChartAFR.Series[0].Points.Count == 0 && clock.Elapsed < TimeSpan.FromSeconds(20))
					graph.AddChartAFRData(new double[] { 14.7, 0, 0, 0, 0, 0, 0, 0, 0, 0 }, new double[10]);
				else
				{
					timer.Stop();
					graph.Close();
				}
			};
			timer.Start();
			MyProject.Application.Run(new string[0]);
			// The logs window stays open after Run returns, so it is closed here.
			foreach (Debug_Logs logs in Application.OpenForms.OfType<Debug_Logs>().ToList())
				logs.Close();
			Assert.True(graph.IsDisposed);
			Assert.True(logsShown);
			string userData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
			// Single, together with the write-time filter, picks the one user.config written since
			// the test started.
			string saved = Directory.GetFiles(userData, "user.config", SearchOption.AllDirectories).Single(file => File.GetLastWriteTimeUtc(file) >= started);
			Assert.Contains("<setting name=\"Lambda\"", File.ReadAllText(saved));
		}
	}
}

// Stand-in for the framework's chart control (System.Windows.Forms.DataVisualization).
// Mono ships only a skeleton of that assembly (BeginInit, EndInit and AddY throw
// NotImplementedException) and no served package brings a net48 chart, so this one holds
// just what Graph_Display calls: it keeps the values the form sets and draws each series'
// points as a plain line, scaled between AxisY.Minimum and AxisY.Maximum.
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
	public enum ChartDashStyle { NotSet, Dash }

	public enum SeriesChartType { Spline }

	/// <summary>
	/// ChartAreas and Series here are plain collections that can only be indexed by position. The
	/// library's collections can also look up an item by name.
	/// </summary>
	public class Chart : Control, ISupportInitialize
	{
		public Chart()
		{
			ResizeRedraw = true;
			Series = new SeriesCollection(this);
		}

		public Collection<ChartArea> ChartAreas { get; } = new Collection<ChartArea>();
		public SeriesCollection Series { get; }
		public Color BorderlineColor { get; set; }

		public void BeginInit() { }
		public void EndInit() { }

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Axis axisY = ChartAreas[0].AxisY;
			double range = axisY.Maximum - axisY.Minimum;
			int most = Series.Max(s => s.Points.Count);
			if (range <= 0 || most < 2)
				return;
			foreach (Series series in Series.Where(s => s.Points.Count > 1))
			{
				PointF[] line = series.Points.Select((p, i) => new PointF(
					i * (Width - 1f) / (most - 1),
					(float)((Height - 1) * (axisY.Maximum - p.YValues[0]) / range))).ToArray();
				using (var pen = new Pen(series.Color, 2))
					e.Graphics.DrawLines(pen, line);
			}
		}
	}

	public class ChartArea
	{
		public Color BackColor { get; set; }
		public Color BorderColor { get; set; }
		public bool IsSameFontSizeForAllAxes { get; set; }
		public string Name { get; set; }
		public Axis AxisX { get; } = new Axis();
		public Axis AxisY { get; } = new Axis();
		public Axis AxisY2 { get; } = new Axis();
	}

	public class Axis
	{
		public Color LineColor { get; set; }
		public ChartDashStyle LineDashStyle { get; set; }
		public Grid MajorGrid { get; } = new Grid();
		public LabelStyle LabelStyle { get; } = new LabelStyle();
		/// <summary>
		/// Minimum and Maximum start at 0 here. The library's axis starts them as NaN and scales
		/// automatically, whereas OnPaint draws nothing until the form sets a range above zero.
		/// </summary>
		public double Minimum { get; set; }
		public double Maximum { get; set; }
	}

	public class Grid
	{
		public Color LineColor { get; set; }
	}

	public class LabelStyle
	{
		public Color ForeColor { get; set; }
	}

	public class SeriesCollection : Collection<Series>
	{
		private readonly Chart chart;

		internal SeriesCollection(Chart chart)
		{
			this.chart = chart;
		}

		protected override void InsertItem(int index, Series item)
		{
			item.Points.Chart = chart;
			base.InsertItem(index, item);
		}
	}

	public class Series
	{
		public string ChartArea { get; set; }
		public string Name { get; set; }
		public Color Color { get; set; }
		public Color LabelForeColor { get; set; }
		public Color LabelBackColor { get; set; }
		public Color BackSecondaryColor { get; set; }
		public Color MarkerColor { get; set; }
		public Color BorderColor { get; set; }
		public Color LabelBorderColor { get; set; }
		public Color MarkerBorderColor { get; set; }
		public Font Font { get; set; }
		public string CustomProperties { get; set; }
		public SeriesChartType ChartType { get; set; }
		public string ToolTip { get; set; }
		public DataPointCollection Points { get; } = new DataPointCollection();
	}

	public class DataPoint
	{
		public double[] YValues { get; set; }
	}

	public class DataPointCollection : Collection<DataPoint>
	{
		internal Chart Chart;

		public int AddY(double yValue)
		{
			Add(new DataPoint { YValues = new[] { yValue } });
			return Count - 1;
		}

		protected override void InsertItem(int index, DataPoint item)
		{
			base.InsertItem(index, item);
			Chart?.Invalidate();
		}

		protected override void RemoveItem(int index)
		{
			base.RemoveItem(index);
			Chart?.Invalidate();
		}
	}
}

/*
 * A form plots readings from ten controllers as spline series and shows their current value in
 * coloured labels along the bottom. Other code passes ten-element arrays to AddChartAFRData, which
 * copies them into the form's buffers, marks channels with a positive AFR as enabled and sets
 * Dirty_Graph. A BackgroundWorker, started once Load has finished, polls that flag while the form
 * is visible and raises UpdateGraphGui. UpdateChart handles that event on the UI thread: it
 * appends points, rescales the Y axis and rewrites the labels. Clicking the chart switches between
 * AFR and EGT plotting.
 */
using System;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using _selrimex_Wideband_O2.My;

namespace _selrimex_Wideband_O2
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public class Graph_Display : Form
	{
		
		public Graph_Display() : base()
		{
			this.Load += new System.EventHandler(this.Graph_Display_Load);
			this.UpdateGraphGui += new UpdateGraphGuiEventHandler(UpdateChart);
			// One slot per chart series; the labels themselves are created in Graph_Display_Load.
			this.label_AFRValue = new Label[10];
			this.AFR_Data = new System.Data.DataTable("AFR_Data");
			CurAfr = new double[10];
			UnitEnabled = new bool[10];
			HoldGraph = false;
			EGTGraph = false;
			// Starts true so the worker's first pass runs UpdateChart once, which hides the labels
			// of channels that have not reported yet.
			Dirty_Graph = true;
			// Each series keeps at most this many points; UpdateChart drops the oldest before
			// appending.
			sampleSize = 100;
			AFR_Array = new double[10];
			EGT_Array = new double[10];
			labelFont = new System.Drawing.Font("Microsoft Sans Serif", 18, System.Drawing.FontStyle.Bold);
			// This call is required by the designer.
			this.InitializeComponent();
			
		}
		
		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
		
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.Windows.Forms.DataVisualization.Charting.ChartArea ChartArea1 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(Graph_Display));
			var Series1 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series2 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series3 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series4 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series5 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series6 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series7 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series8 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series9 = new System.Windows.Forms.DataVisualization.Charting.Series();
			var Series10 = new System.Windows.Forms.DataVisualization.Charting.Series();
			this.ChartAFR = new System.Windows.Forms.DataVisualization.Charting.Chart();
			this.GuiUpdateWorker1 = new System.ComponentModel.BackgroundWorker();
			this.FlowPanelBottom = new System.Windows.Forms.FlowLayoutPanel();
			this.FlowLayoutPanel2 = new System.Windows.Forms.FlowLayoutPanel();
			((System.ComponentModel.ISupportInitialize)(this.ChartAFR)).BeginInit();
			this.SuspendLayout();
			//
			//ChartAFR
			//
			this.ChartAFR.BackColor = System.Drawing.Color.Black;
			ChartArea1.BackColor = System.Drawing.Color.Black;
			ChartArea1.BorderColor = System.Drawing.Color.White;
			ChartArea1.IsSameFontSizeForAllAxes = true;
			ChartArea1.Name = "ChartArea1";
			this.ChartAFR.ChartAreas.Add(ChartArea1);
			this.ChartAFR.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ChartAFR.Location = new System.Drawing.Point(0, 0);
			this.ChartAFR.Name = "ChartAFR";
			Series1.ChartArea = "ChartArea1";
			Series1.Name = "Series1";
			Series2.ChartArea = "ChartArea1";
			Series2.Name = "Series2";
			Series3.ChartArea = "ChartArea1";
			Series3.Name = "Series3";
			Series4.ChartArea = "ChartArea1";
			Series4.Name = "Series4";
			Series5.ChartArea = "ChartArea1";
			Series5.Name = "Series5";
			Series6.ChartArea = "ChartArea1";
			Series6.Name = "Series6";
			Series7.ChartArea = "ChartArea1";
			Series7.Name = "Series7";
			Series8.ChartArea = "ChartArea1";
			Series8.Name = "Series8";
			Series9.ChartArea = "ChartArea1";
			Series9.Name = "Series9";
			Series10.ChartArea = "ChartArea1";
			Series10.Name = "Series10";
			this.ChartAFR.Series.Add(Series1);
			this.ChartAFR.Series.Add(Series2);
			this.ChartAFR.Series.Add(Series3);
			this.ChartAFR.Series.Add(Series4);
			this.ChartAFR.Series.Add(Series5);
			this.ChartAFR.Series.Add(Series6);
			this.ChartAFR.Series.Add(Series7);
			this.ChartAFR.Series.Add(Series8);
			this.ChartAFR.Series.Add(Series9);
			this.ChartAFR.Series.Add(Series10);
			this.ChartAFR.Size = new System.Drawing.Size(854, 421);
			this.ChartAFR.TabIndex = 1;
			this.ChartAFR.Text = "Chart1";
			//
			//FlowPanelBottom
			//
			this.FlowPanelBottom.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.FlowPanelBottom.BackColor = System.Drawing.Color.Transparent;
			this.FlowPanelBottom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
			this.FlowPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.FlowPanelBottom.Font = new System.Drawing.Font("Microsoft Sans Serif", 24, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.FlowPanelBottom.Location = new System.Drawing.Point(0, 421);
			this.FlowPanelBottom.Margin = new System.Windows.Forms.Padding(0);
			this.FlowPanelBottom.MinimumSize = new System.Drawing.Size(0, 50);
			this.FlowPanelBottom.Name = "FlowPanelBottom";
			this.FlowPanelBottom.Padding = new System.Windows.Forms.Padding(4);
			this.FlowPanelBottom.Size = new System.Drawing.Size(854, 80);
			this.FlowPanelBottom.TabIndex = 4;
			//
			//FlowLayoutPanel2
			//
			this.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.FlowLayoutPanel2.Location = new System.Drawing.Point(0, 0);
			this.FlowLayoutPanel2.Name = "FlowLayoutPanel2";
			this.FlowLayoutPanel2.Size = new System.Drawing.Size(854, 421);
			this.FlowLayoutPanel2.TabIndex = 5;
			//
			//Graph_Display
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.Black;
			this.ClientSize = new System.Drawing.Size(854, 501);
			this.Controls.Add(this.ChartAFR);
			this.Controls.Add(this.FlowLayoutPanel2);
			this.Controls.Add(this.FlowPanelBottom);
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.MinimumSize = new System.Drawing.Size(600, 250);
			this.Name = "Graph_Display";
			this.Text = "Graph Display";
			((System.ComponentModel.ISupportInitialize)(this.ChartAFR)).EndInit();
			this.ResumeLayout(false);
			
		}
		
		internal virtual System.Windows.Forms.DataVisualization.Charting.Chart ChartAFR
		{
			get
			{
				return _ChartAFR;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Detaching from the old chart before attaching to the new one keeps exactly one
				// Click handler when the chart is replaced.
				EventHandler handler = this.ChartAFR_Click;
				if (this._ChartAFR != null)
				{
					this._ChartAFR.Click -= handler;
				}
				this._ChartAFR = value;
				if (this._ChartAFR != null)
				{
					this._ChartAFR.Click += handler;
				}
			}
		}
		private System.Windows.Forms.DataVisualization.Charting.Chart _ChartAFR;
		
		internal Label[] label_AFRValue;
		
		internal virtual System.ComponentModel.BackgroundWorker GuiUpdateWorker1
		{
			get
			{
				return _GuiUpdateWorker1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Same swap pattern as ChartAFR, so a replaced worker never carries a stale DoWork
				// handler.
				DoWorkEventHandler handler = this.GuiUpdateWorker1_DoWork;
				if (this._GuiUpdateWorker1 != null)
				{
					this._GuiUpdateWorker1.DoWork -= handler;
				}
				this._GuiUpdateWorker1 = value;
				if (this._GuiUpdateWorker1 != null)
				{
					this._GuiUpdateWorker1.DoWork += handler;
				}
			}
		}
		private System.ComponentModel.BackgroundWorker _GuiUpdateWorker1;
		private void GuiUpdateWorker1_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
		{
			// The loop polls with no delay and ends as soon as the form is hidden, which completes
			// the worker.
			while (this.Visible)
			{
				// Redraws only when data arrived since the last UpdateChart, which clears the
				// flag; HoldGraph set true freezes the chart.
				if (Dirty_Graph && !HoldGraph)
				{
					// Raised on the worker thread; UpdateChart marshals itself onto the UI thread.
					UpdateGraphGui?.Invoke();
				}
			}
		}
		
		internal virtual FlowLayoutPanel FlowPanelBottom
		{
			get
			{
				return _FlowPanelBottom;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._FlowPanelBottom = value;
			}
		}
		private FlowLayoutPanel _FlowPanelBottom;
		
		internal virtual FlowLayoutPanel FlowLayoutPanel2
		{
			get
			{
				return _FlowLayoutPanel2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._FlowLayoutPanel2 = value;
			}
		}
		private FlowLayoutPanel _FlowLayoutPanel2;
		
		DataTable AFR_Data;
		double[] CurAfr;
		bool[] UnitEnabled;
		bool HoldGraph;
		bool EGTGraph;
		bool Dirty_Graph;
		int sampleSize;
		double[] AFR_Array;
		double[] EGT_Array;
		event UpdateGraphGuiEventHandler UpdateGraphGui;
		delegate void UpdateGraphGuiEventHandler();
		System.Drawing.Font labelFont;
		
		private void Graph_Display_Load(object sender, EventArgs e)
		{
			ChartAFR.BackColor = Color.Black;
			ChartAFR.ForeColor = Color.White;
			ChartAFR.ChartAreas[0].AxisX.LineColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY.LineColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY.MajorGrid.LineColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY.LabelStyle.ForeColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY2.MajorGrid.LineColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY2.LabelStyle.ForeColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY2.LineDashStyle = ChartDashStyle.Dash;
			ChartAFR.BorderlineColor = Color.White;
			ChartAFR.ChartAreas[0].BackColor = Color.Black;
			ChartAFR.ChartAreas[0].BorderColor = Color.White;
			ChartAFR.ChartAreas[0].AxisY.Maximum = 20;
			// Starting range only; the first update replaces it with a Lambda-based or EGT range.
			ChartAFR.ChartAreas[0].AxisY.Minimum = 10;
			
			for (int xPos = 0; xPos <= 9; xPos++)
			{
				Series ChartAFR_Series = ChartAFR.Series[xPos];
				ChartAFR_Series.Name = "AFR-" + xPos;
				ChartAFR_Series.Color = Color.LimeGreen;
				ChartAFR_Series.LabelForeColor = Color.LightYellow;
				ChartAFR_Series.LabelBackColor = Color.Transparent;
				ChartAFR_Series.BackSecondaryColor = Color.Transparent;
				ChartAFR_Series.MarkerColor = Color.White;
				ChartAFR_Series.BorderColor = Color.White;
				ChartAFR_Series.LabelBorderColor = Color.Black;
				ChartAFR_Series.MarkerBorderColor = Color.Black;
				ChartAFR_Series.Font = new Font("Arial", 8, FontStyle.Italic);
				ChartAFR_Series.CustomProperties = "PixelPointWidth = 25";
				ChartAFR_Series.ChartType = SeriesChartType.Spline;
				ChartAFR_Series.ToolTip = "Controller: " + xPos;
			}
			// These override the loop's LimeGreen, and the label loop below copies each series
			// colour, so this block must stay before it.
			ChartAFR.Series[0].Color = Color.Yellow;
			ChartAFR.Series[1].Color = Color.Orange;
			ChartAFR.Series[2].Color = Color.LightSkyBlue;
			ChartAFR.Series[3].Color = Color.LightGray;
			ChartAFR.Series[4].Color = Color.LimeGreen;
			ChartAFR.Series[5].Color = Color.Pink;
			ChartAFR.Series[6].Color = Color.Teal;
			ChartAFR.Series[7].Color = Color.Tan;
			ChartAFR.Series[8].Color = Color.Violet;
			ChartAFR.Series[9].Color = Color.White;
			for (int X = 0; X <= 9; X++)
			{
				label_AFRValue[X] = new Label();
				label_AFRValue[X].BackColor = Color.Transparent;
				label_AFRValue[X].Font = labelFont;
				label_AFRValue[X].ForeColor = ChartAFR.Series[X].Color;
				label_AFRValue[X].Name = "label_AFRValue" + X;
				label_AFRValue[X].Text = X + "-99.9:1";
				label_AFRValue[X].TextAlign = ContentAlignment.MiddleCenter;
				label_AFRValue[X].Height = 35;
				// Initial width is a fifth of the panel; UpdateChart later resizes labels to a
				// sixth.
				label_AFRValue[X].Width = (int)Math.Round(FlowPanelBottom.Width / 5d);
				FlowPanelBottom.Controls.Add(label_AFRValue[X]);
			}
			// BeginInvoke queues the worker start, so polling begins only after Load has returned
			// and the labels exist.
			this.BeginInvoke(new MethodInvoker(GuiUpdateWorker1.RunWorkerAsync));
		}

		public void AddChartAFRData(double[] AFRValue, double[] EGTValue)
		{
			if (this.Visible)
			{
				// Calls with fewer than ten values in either array are ignored, and elements past
				// index 9 are never read.
				if (AFRValue.Count() < 10 || EGTValue.Count() < 10)
					return;
				for (int X = 0; X <= 9; X++)
				{
					// The mode is chosen here, so a click on the chart takes effect with the next
					// batch of data.
					if (!EGTGraph)
					{
						AFR_Array[X] = AFRValue[X];
					}
					else
					{
						AFR_Array[X] = EGTValue[X];
					}
					EGT_Array[X] = EGTValue[X];
					// A channel becomes enabled the first time its AFR is positive and stays
					// enabled; a batch with no positive AFR does not request a redraw.
					if (AFRValue[X] > 0d)
					{
						UnitEnabled[X] = true;
						Dirty_Graph = true;
					}
				}
			}
		}
		
		private delegate void GuiUpdateDelegate();
		private void UpdateChart()
		{
			if (this.InvokeRequired)
			{
				try
				{
					// Invoke blocks the worker until the UI thread has run the update; exceptions
					// from the call are caught and dropped.
					this.Invoke(new GuiUpdateDelegate(UpdateChart));
				}
				catch (Exception)
				{
				}
			}
			else
			{
				int cWidth = (int)Math.Round(FlowPanelBottom.Width / 6d);
				for (int X = 0; X <= 9; X++)
				{
					if (cWidth != label_AFRValue[X].Width)
						label_AFRValue[X].Width = cWidth;
					if (UnitEnabled[X])
					{
						// Trims to sampleSize minus one before appending: with 100 points, one is
						// removed and one added, leaving 100.
						while (ChartAFR.Series[X].Points.Count >= sampleSize)
							ChartAFR.Series[X].Points.RemoveAt(0);
						ChartAFR.Series[X].Points.AddY(AFR_Array[X]);
						if (EGTGraph)
						{
							ChartAFR.ChartAreas[0].AxisY.Maximum = 1024;
							ChartAFR.ChartAreas[0].AxisY.Minimum = 0;
						}
						else
						{
							// With the default Lambda of 14.7 the axis spans 7.35 to 22.05.
							ChartAFR.ChartAreas[0].AxisY.Maximum = MySettingsProperty.Settings.Lambda * 1.5;
							ChartAFR.ChartAreas[0].AxisY.Minimum = MySettingsProperty.Settings.Lambda * 0.5;
						}
						string AfrTxt = AFR_Array[X].ToString("0.0");
						if (EGTGraph)
						{
							// EGT values are shown without decimals and suffixed with "c"; AFR
							// values keep one decimal and a ":1" suffix.
							AfrTxt = AFR_Array[X].ToString("0");
							label_AFRValue[X].Text = X + "[ " + AfrTxt + "c ]";
							this.Text = "Graph Display: EGT";
						}
						else
						{
							label_AFRValue[X].Text = X + "[ " + AfrTxt + ":1 ]";
							this.Text = "Graph Display: AFR (" + MySettingsProperty.Settings.Lambda + ":1)";
						}
						label_AFRValue[X].Show();
					}
					else
					{
						label_AFRValue[X].Hide();
					}
				}
				// Cleared only after every channel has been processed, so the worker waits for the
				// next AddChartAFRData.
				Dirty_Graph = false;
			}
		}
		
		private void ChartAFR_Click(object sender, EventArgs e)
		{
			// Only flips the mode flag; AddChartAFRData and UpdateChart read it on their next
			// call.
			EGTGraph = !EGTGraph;
		}
	}
}

using System;
using Microsoft.VisualBasic.ApplicationServices;

namespace _selrimex_Wideband_O2.My
{
	// The application model that a Visual Basic compiler would generate: it starts the
	// program and, on shutdown, lets My.Settings save itself (SaveMySettingsOnExit).
	internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
	{
		public MyApplication() : base(AuthenticationMode.Windows)
		{
			this.SaveMySettingsOnExit = true;
			this.ShutdownStyle = ShutdownMode.AfterMainFormCloses;
		}

		protected override void OnCreateMainForm()
		{
			this.MainForm = new global::_selrimex_Wideband_O2.Graph_Display();
			new global::_selrimex_Wideband_O2.Debug_Logs().Show();
		}

		[STAThread]
		internal static void Main(string[] args)
		{
			MyProject.Application.Run(args);
		}
	}

	[global::Microsoft.VisualBasic.HideModuleName()]
	internal static class MyProject
	{
		private static readonly MyApplication m_MyApplication = new MyApplication();

		internal static MyApplication Application
		{
			get
			{
				return m_MyApplication;
			}
		}
	}
}

using System;
using System.ComponentModel;
using System.Configuration;
using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;


namespace _selrimex_Wideband_O2.My
{
	
	
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"), global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
	internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase
	{

        private static bool addedHandler;

        private static object addedHandlerLockObject = new object();

        private static MySettings defaultInstance = (MySettings)global::System.Configuration.SettingsBase.Synchronized(new MySettings());
		
		#region My.Settings Auto-Save Functionality
		[global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		private static void AutoSaveSettings(object sender, global::System.EventArgs e)
		{
			if (global::_selrimex_Wideband_O2.My.MyProject.Application.SaveMySettingsOnExit)
			{
				global::_selrimex_Wideband_O2.My.MySettingsProperty.Settings.Save();
			}
		}
		#endregion

		public static MySettings Default
		{
			
			get
			{
				
				if (!addedHandler)
				{
					lock (addedHandlerLockObject)
					{
						if (!addedHandler)
						{
							MyProject.Application.Shutdown += new global::Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler(MySettings.AutoSaveSettings);
							addedHandler = true;
						}
					}
				}
				return defaultInstance;
			}
		}
		
		[global::System.Configuration.UserScopedSettingAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Configuration.DefaultSettingValueAttribute("COM4")]
		public string ComPort
		{
			get
			{
				return Conversions.ToString(this["ComPort"]);
			}
			set
			{
				this["ComPort"] = value;
			}
		}
		
		[global::System.Configuration.UserScopedSettingAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Configuration.DefaultSettingValueAttribute("115200")]
		public int BaudRate
		{
			get
			{
				return Conversions.ToInteger(this["BaudRate"]);
			}
			set
			{
				this["BaudRate"] = value;
			}
		}
		
		[global::System.Configuration.UserScopedSettingAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Configuration.DefaultSettingValueAttribute("")]
		public string SaveFileLocation
		{
			get
			{
				return Conversions.ToString(this["SaveFileLocation"]);
			}
			set
			{
				this["SaveFileLocation"] = value;
			}
		}
		
		[global::System.Configuration.UserScopedSettingAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Configuration.DefaultSettingValueAttribute("14.7")]
		public double Lambda
		{
			get
			{
				return Conversions.ToDouble(this["Lambda"]);
			}
			set
			{
				this["Lambda"] = value;
			}
		}
		
		[global::System.Configuration.UserScopedSettingAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Configuration.DefaultSettingValueAttribute("Gasoline (14.7:1)")]
		public string FuelName
		{
			get
			{
				return Conversions.ToString(this["FuelName"]);
			}
			set
			{
				this["FuelName"] = value;
			}
		}
		
		[global::System.Configuration.UserScopedSettingAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Configuration.DefaultSettingValueAttribute("")]
		public string Setting
		{
			get
			{
				return Conversions.ToString(this["Setting"]);
			}
			set
			{
				this["Setting"] = value;
			}
		}
	}
}

namespace _selrimex_Wideband_O2.My
{
	[global::Microsoft.VisualBasic.HideModuleName(), global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
	internal static class MySettingsProperty
	{
		[global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
		internal static global::_selrimex_Wideband_O2.My.MySettings Settings
		{
			get
			{
				return global::_selrimex_Wideband_O2.My.MySettings.Default;
			}
		}
	}
}

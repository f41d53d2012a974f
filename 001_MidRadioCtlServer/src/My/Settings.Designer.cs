using System;
using System.CodeDom.Compiler;
using System.Configuration;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MidRadioCtlServer.My
{
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")]
	[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
	internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase
	{
		private static bool addedHandler;

		private static MySettings defaultInstance = (MySettings)global::System.Configuration.SettingsBase.Synchronized(new MySettings());

		private static object addedHandlerLockObject = new object();

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		private static void AutoSaveSettings(object sender, global::System.EventArgs e)
		{
			if (MyProject.Application.SaveMySettingsOnExit)
			{
				MySettingsProperty.Settings.Save();
			}
		}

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
							MyProject.Application.Shutdown += new global::Microsoft.VisualBasic.ApplicationServices.ShutdownEventHandler(AutoSaveSettings);
							addedHandler = true;
						}
					}
				}
				return defaultInstance;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("100")]
		public int wposx
		{
			get
			{
				return Conversions.ToInteger(this["wposx"]);
			}
			set
			{
				this["wposx"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("100")]
		public int wposy
		{
			get
			{
				return Conversions.ToInteger(this["wposy"]);
			}
			set
			{
				this["wposy"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("12345")]
		public int portNO
		{
			get
			{
				return Conversions.ToInteger(this["portNO"]);
			}
			set
			{
				this["portNO"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("ＭＳ ゴシック, 36pt")]
		public System.Drawing.Font FontName
		{
			get
			{
				return (System.Drawing.Font)this["FontName"];
			}
			set
			{
				this["FontName"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("White")]
		public System.Drawing.Color FontColor
		{
			get
			{
				object value = this["FontColor"];
				if (value == null)
				{
					return default(System.Drawing.Color);
				}
				return (System.Drawing.Color)value;
			}
			set
			{
				this["FontColor"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("Blue")]
		public System.Drawing.Color FontBorder
		{
			get
			{
				object value = this["FontBorder"];
				if (value == null)
				{
					return default(System.Drawing.Color);
				}
				return (System.Drawing.Color)value;
			}
			set
			{
				this["FontBorder"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("5000")]
		public int DisplayTime
		{
			get
			{
				return Conversions.ToInteger(this["DisplayTime"]);
			}
			set
			{
				this["DisplayTime"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("True")]
		public bool DisplayEnable
		{
			get
			{
				return Conversions.ToBoolean(this["DisplayEnable"]);
			}
			set
			{
				this["DisplayEnable"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("True")]
		public bool Ntempo
		{
			get
			{
				return Conversions.ToBoolean(this["Ntempo"]);
			}
			set
			{
				this["Ntempo"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("True")]
		public bool Nkey
		{
			get
			{
				return Conversions.ToBoolean(this["Nkey"]);
			}
			set
			{
				this["Nkey"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("True")]
		public bool NGuideEnable
		{
			get
			{
				return Conversions.ToBoolean(this["NGuideEnable"]);
			}
			set
			{
				this["NGuideEnable"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("0")]
		public int NGuide
		{
			get
			{
				return Conversions.ToInteger(this["NGuide"]);
			}
			set
			{
				this["NGuide"] = value;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		[global::System.Configuration.UserScopedSettingAttribute()]
		[global::System.Configuration.DefaultSettingValueAttribute("500")]
		public string MrpTimer
		{
			get
			{
				return Conversions.ToString(this["MrpTimer"]);
			}
			set
			{
				this["MrpTimer"] = value;
			}
		}
	}

	[global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
	[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
	[HideModuleName()]
	sealed class MySettingsProperty
	{
		[global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
		internal static global::MidRadioCtlServer.My.MySettings Settings
		{
			get
			{
				return global::MidRadioCtlServer.My.MySettings.Default;
			}
		}
	}
}

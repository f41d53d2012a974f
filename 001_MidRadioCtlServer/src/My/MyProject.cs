/*
 * Sets up the application. Main runs MyApplication, which takes Form1 from MyForms as its main
 * form and exits once that form closes. MyForms hands out one instance of each form, building a
 * new one on first use or after the previous one was disposed.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;

namespace MidRadioCtlServer.My
{
	[global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
	[HideModuleName()]
	internal static class MyProject
	{
		private static readonly MyApplication m_MyApplication = new MyApplication();

		private static readonly MyForms m_MyForms = new MyForms();

		[global::System.ComponentModel.Design.HelpKeywordAttribute("My.Application")]
		internal static MyApplication Application
		{
			get
			{
				return m_MyApplication;
			}
		}

		[global::System.ComponentModel.Design.HelpKeywordAttribute("My.Forms")]
		internal static MyForms Forms
		{
			get
			{
				return m_MyForms;
			}
		}

		//フォームの既定のインスタンス(初回使用時と破棄された後に作成する)
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal sealed class MyForms
		{
			private Form1 m_Form1;
			private Form2 m_Form2;
			private Dialog1 m_Dialog1;

			private static T Create<T>(ref T instance) where T : System.Windows.Forms.Form, new()
			{
				// For example, a Dialog1 closed after ShowDialog but not disposed is returned
				// again with its state. Once disposed, the next read builds a fresh Dialog1, whose
				// constructor reloads the settings.
				if (instance == null || instance.IsDisposed)
				{
					instance = new T();
				}
				return instance;
			}

			public Form1 Form1
			{
				get
				{
					return Create(ref m_Form1);
				}
			}

			public Form2 Form2
			{
				get
				{
					return Create(ref m_Form2);
				}
			}

			public Dialog1 Dialog1
			{
				get
				{
					return Create(ref m_Dialog1);
				}
			}
		}
	}

	internal class MyApplication : WindowsFormsApplicationBase
	{
		[DebuggerStepThrough()]
		public MyApplication() : base(AuthenticationMode.Windows)
		{
			this.IsSingleInstance = false;
			this.EnableVisualStyles = true;
			// Writes the settings back when the application exits, including the window position
			// that Form1 stores while closing.
			this.SaveMySettingsOnExit = true;
			this.ShutdownStyle = ShutdownMode.AfterMainFormCloses;
		}

		[DebuggerStepThrough()]
		protected override void OnCreateMainForm()
		{
			// Creating Form1 here leads to its Load, which positions the window, shows Form2 once
			// and starts the UDP listener.
			this.MainForm = MyProject.Forms.Form1;
		}

		[STAThread()]
		[DebuggerHidden()]
		internal static void Main(string[] Args)
		{
			MyProject.Application.Run(Args);
		}
	}
}

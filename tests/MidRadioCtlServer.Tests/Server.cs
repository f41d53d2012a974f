using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using MidRadioCtlServer.My;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MidRadioCtlServer.Tests
{
	// Runs the program as its entry point does, once, on its own UI thread; tests reach its forms through Invoke.
	internal static class Server
	{
		private static Form1 form1;

		public static Form1 Form1
		{
			get
			{
				lock (typeof(Server))
				{
					if (form1 == null)
					{
						MySettingsProperty.Settings.Reset(); // every run starts from the default settings
						var thread = new Thread(() => MyProject.Application.Run(new string[0]));
						thread.SetApartmentState(ApartmentState.STA);
						thread.IsBackground = true;
						thread.Start();
						// Form1's Load ends by starting the UDP listener.
						Assert.True(SpinWait.SpinUntil(() => (form1 = MyProject.Application.OpenForms.OfType<Form1>().FirstOrDefault()) != null && form1.UDP.GetStatus(), 20000));
					}
					return form1;
				}
			}
		}

		public static T Ui<T>(Func<T> func)
		{
			return (T)Form1.Invoke(func);
		}

		public static void Ui(Action action)
		{
			Form1.Invoke(action);
		}

		// Waits on the test thread while the UI thread runs, until the condition read on the UI thread holds.
		public static bool WaitFor(Func<bool> condition, int milliseconds = 5000)
		{
			var watch = Stopwatch.StartNew();
			while (!Ui(condition))
			{
				if (watch.ElapsedMilliseconds > milliseconds)
				{
					return false;
				}
				Thread.Sleep(20);
			}
			return true;
		}
	}
}

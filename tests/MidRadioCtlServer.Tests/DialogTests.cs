/*
 * Drives Dialog1 through Form1's settings button, as a user would. It checks that OK stores the
 * settings, moves the listener to the new port and changes Form2's behaviour, and that Cancel
 * leaves all of these alone.
 */
using System;
using System.Net;
using System.Net.Sockets;
using MidRadioCtlServer.My;
using Xunit;

namespace MidRadioCtlServer.Tests
{
	public class DialogTests
	{
		// Opens Dialog1 with Form1's button, edits it and closes it with OK or Cancel.
		private static void Edit(Action<Dialog1> edit, bool ok)
		{
			var dialog = Server.Ui(() => MyProject.Forms.Dialog1);
			// BeginInvoke rather than Invoke, because ShowDialog blocks the UI call until the
			// dialog closes, which would also block this thread.
			Server.Form1.BeginInvoke(new Action(() => Server.Form1.Button1.PerformClick()));
			Assert.True(Server.WaitFor(() => dialog.Visible));
			Server.Ui(() =>
			{
				edit(dialog);
				(ok ? dialog.OK_Button : dialog.Cancel_Button).PerformClick();
			});
			// Mono's ShowDialog destroys the dialog's handle just before it returns to Button1_Click.
			Assert.True(Server.WaitFor(() => !dialog.IsHandleCreated));
		}

		[Fact]
		public void OkChangesTheDisplayTimeTheDisplaySwitchAndThePort()
		{
			var form2 = Server.Ui(() => MyProject.Forms.Form2);
			try
			{
				Edit(dialog =>
				{
					// Server reset the settings, so the dialog opens on the default 5000.
					Assert.Equal(5000, dialog.NumericUpDown1.Value);
					dialog.NumericUpDown1.Value = 700;
					dialog.CheckBox1.Checked = false;
					dialog.NumericUpDown2.Value = 12400;
				}, true);
				// With DisplayEnable now false, DispText leaves the title alone.
				Server.Ui(() => form2.DispText("Off"));
				Assert.NotEqual("Off", Server.Ui(() => form2.strRequestTitle));

				MySettingsProperty.Settings.DisplayEnable = true;
				Server.Ui(() => form2.DispText("On"));
				// The overlay's timer takes the 700 entered in the dialog.
				Assert.Equal(700, Server.Ui(() => form2.Timer1.Interval));

				using (var remote = RemoteTests.Remote(12400))
				{
					// The remote binds 12399 and sends to the new port 12400; a nine-field reply
					// shows the listener moved.
					Assert.Equal(9, RemoteTests.Send(remote, "@Hello", 12400).Length);
				}
				// Binding 12345 succeeds only if the old listener released it; otherwise it throws
				// and the test fails.
				new UdpClient(new IPEndPoint(IPAddress.Any, 12345)).Close(); // the old port is free
			}
			finally
			{
				// Puts the defaults back, so later tests again see 5000, display on and port
				// 12345.
				Edit(dialog =>
				{
					dialog.NumericUpDown1.Value = 5000;
					dialog.CheckBox1.Checked = true;
					dialog.NumericUpDown2.Value = 12345;
				}, true);
			}
		}

		[Fact]
		public void CancelKeepsTheSettingsAndTheDisplayTime()
		{
			Edit(dialog =>
			{
				dialog.NumericUpDown1.Value = 900;
				dialog.CheckBox1.Checked = false;
				dialog.NumericUpDown2.Value = 12401;
			}, false);
			Assert.Equal(5000, MySettingsProperty.Settings.DisplayTime);
			Assert.True(MySettingsProperty.Settings.DisplayEnable);
			Assert.Equal(12345, MySettingsProperty.Settings.portNO);
			// Hiding the dialog re-ran ShowSettings, which put the cancelled 900 back to the saved
			// 5000.
			Assert.Equal(5000, Server.Ui(() => MyProject.Forms.Dialog1.NumericUpDown1.Value));
		}
	}
}

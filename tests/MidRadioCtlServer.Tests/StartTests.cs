/*
 * Check the state after startup and Form2's DispText. The server window shows with its title while
 * the overlay has a handle but stays hidden. A request title shows for the dialog's display time,
 * then hides and clears. Nothing shows while display is off.
 */
using System;
using MidRadioCtlServer.My;
using Xunit;

namespace MidRadioCtlServer.Tests
{
	public class StartTests
	{
		[Fact]
		public void StartShowsTheServerWindowAndKeepsTheOverlayHidden()
		{
			Assert.True(Server.Ui(() => Server.Form1.Visible));
			Assert.Equal("MidRadioCtlServer", Server.Ui(() => Server.Form1.Text));
			Assert.False(Server.Ui(() => MyProject.Forms.Form2.Visible));
			// The handle exists because Form1's Load showed Form2 once.
			Assert.True(Server.Ui(() => MyProject.Forms.Form2.IsHandleCreated));
		}

		[Fact]
		public void DispTextShowsTheTitleThenHidesAndClearsItAfterTheDisplayTime()
		{
			var form2 = Server.Ui(() => MyProject.Forms.Form2);
			try
			{
				// 300 ms keeps the hide inside the 5-second WaitFor below.
				Server.Ui(() => MyProject.Forms.Dialog1.NumericUpDown1.Value = 300);
				Server.Ui(() => form2.DispText("Song （Artist）"));
				Assert.True(Server.Ui(() => form2.Visible));
				Assert.Equal("Song （Artist）", Server.Ui(() => form2.strRequestTitle));
				Assert.Equal(300, Server.Ui(() => form2.Timer1.Interval));

				Assert.True(Server.WaitFor(() => !form2.Visible));
				Assert.Equal("", Server.Ui(() => form2.strRequestTitle));
			}
			finally
			{
				// Puts back the saved time, which other tests expect Form2 to use.
				Server.Ui(() => MyProject.Forms.Dialog1.NumericUpDown1.Value = MySettingsProperty.Settings.DisplayTime);
			}
		}

		[Fact]
		public void DispTextDoesNothingWhileDisplayIsDisabled()
		{
			var form2 = Server.Ui(() => MyProject.Forms.Form2);
			// Waits out any title an earlier test left on screen, so the hidden overlay below
			// comes from the disabled switch alone.
			Server.WaitFor(() => !form2.Visible, 10000);
			try
			{
				MySettingsProperty.Settings.DisplayEnable = false;
				Server.Ui(() => form2.DispText("Hidden"));
				Assert.False(Server.Ui(() => form2.Visible));
				Assert.NotEqual("Hidden", Server.Ui(() => form2.strRequestTitle));
			}
			finally
			{
				MySettingsProperty.Settings.DisplayEnable = true;
			}
		}
	}
}

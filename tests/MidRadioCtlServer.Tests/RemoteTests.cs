/*
 * Act as a remote over loopback UDP with Shift-JIS text. They check UDP_Class alone on port 12390
 * and the running server on 12345: registering with @Hello, removal with @Bye, a song request, and
 * commands that change the comma-separated status of nine fields.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using MidRadioCtlServer.My;
using Xunit;

namespace MidRadioCtlServer.Tests
{
	// A remote control on this machine: it listens on portNO - 1 and sends to portNO, as the WPF remote does.
	public class RemoteTests
	{
		private static readonly Encoding ShiftJis = Encoding.GetEncoding("SHIFT-JIS");

		internal static UdpClient Remote(int port = 12345)
		{
			// Bound to port - 1, because the server sends its replies there.
			var remote = new UdpClient(new IPEndPoint(IPAddress.Loopback, port - 1));
			// A missing reply makes Receive throw after 5 seconds instead of hanging the test run.
			remote.Client.ReceiveTimeout = 5000;
			return remote;
		}

		internal static void Post(UdpClient remote, string msg, int port = 12345)
		{
			byte[] bytes = ShiftJis.GetBytes(msg);
			remote.Send(bytes, bytes.Length, new IPEndPoint(IPAddress.Loopback, port));
		}

		internal static string[] Send(UdpClient remote, string msg, int port = 12345)
		{
			Post(remote, msg, port);
			IPEndPoint from = null;
			// The status fields are tempo, key, repeat, guide, play, screen, reserved songs,
			// server message and title, in that order.
			return ShiftJis.GetString(remote.Receive(ref from)).Split(',');
		}

		// A UDP_Class of its own on a spare port; like Form1's, its Notify keeps every sender but one saying @Bye.
		private static UDP_Class Listener()
		{
			// Sends every message but @Bye to the handler, just as Form1.Notified does.
			return new UDP_Class { LocalPort = 12390, Notify = msg => msg != "@Bye" };
		}

		[Fact]
		public void ListenerStartsAfterAMessageWasSent()
		{
			var udp = Listener();
			try
			{
				// Sending before StartUDP must not stop the listener from starting and registering
				// a remote.
				udp.SendMsg("127.0.0.1", "@Hello");
				udp.StartUDP();
				using (var remote = Remote(12390))
				{
					Post(remote, "@Hello", 12390);
					Assert.True(SpinWait.SpinUntil(() => udp.GetRemotoCount() == 1, 5000));
				}
			}
			finally
			{
				udp.StopUDP();
			}
		}

		[Fact]
		public void StatusGoesOutWhileRemotesComeAndGo()
		{
			var udp = Listener();
			udp.StartUDP();
			var done = new ManualResetEvent(false);
			var remotes = new Thread(() =>
			{
				using (var remote = new UdpClient(new IPEndPoint(IPAddress.Parse("127.0.0.2"), 0)))
				{
					for (int i = 0; !done.WaitOne(0); i++)
					{
						Post(remote, i % 2 == 0 ? "@Hello" : "@Bye", 12390);
					}
				}
			});
			remotes.Start();
			try
			{
				var watch = System.Diagnostics.Stopwatch.StartNew();
				while (watch.ElapsedMilliseconds < 500)
				{
					udp.AllSendMsg("0,0,2,0,0,0,0,0,");
				}
			}
			finally
			{
				done.Set();
				remotes.Join();
				udp.StopUDP();
			}
		}

		[Fact]
		public void HelloRegistersTheRemoteWithTheStatusAndByeRemovesIt()
		{
			Assert.NotNull(Server.Form1);
			using (var remote = Remote())
			{
				Assert.Equal(9, Send(remote, "@Hello").Length);
				Assert.Equal(1, Server.Ui(() => Server.Form1.UDP.GetRemotoCount()));

				Post(remote, "@Bye");
				Assert.True(Server.WaitFor(() => Server.Form1.UDP.GetRemotoCount() == 0));
			}
		}

		[Fact]
		public void JapaneseRequestShowsOnTheOverlayAndInTheStatus()
		{
			Assert.NotNull(Server.Form1);
			using (var remote = Remote())
			{
				// Only the text after the tab is the title, and the overlay shows it with its
				// comma.
				string[] status = Send(remote, " 1234567\t夜に駆ける, 第2版 （ＹＯＡＳＯＢＩ）");
				Assert.Equal("夜に駆ける, 第2版 （ＹＯＡＳＯＢＩ）", Server.Ui(() => MyProject.Forms.Form2.strRequestTitle));
				Assert.True(Server.Ui(() => MyProject.Forms.Form2.Visible));
				Assert.Equal(9, status.Length);
				// The request raised ReserveSongs from 0 to 1.
				Assert.Equal("1", status[6]);
				// In the status the comma is dropped, so the title stays one field.
				Assert.Equal("夜に駆ける 第2版 （ＹＯＡＳＯＢＩ）", status[8]);

				// @2 lowers ReserveSongs from 1 to 0; the second @2 stays at 0 through Math.Max.
				Assert.Equal("0", Send(remote, "@2")[6]);
				Assert.Equal("0", Send(remote, "@2")[6]);
			}
		}

		[Fact]
		public void CommandsReachThePlayerAndChangeTheStatus()
		{
			Assert.NotNull(Server.Form1);
			using (var remote = Remote())
			{
				// Repeat = 17 - 16 = 1.
				Assert.Equal("1", Send(remote, "@17")[2]);
				// Each @8 raises keyctl by one: 0, 1, then 2.
				Send(remote, "@8");
				string[] status = Send(remote, "@8");
				Assert.Equal("2", status[1]);
				Assert.Equal("1", status[2]);
				Assert.Equal(0x1234, Server.Ui(() => Server.Form1.hMidRadioWnd));

				// @0 toggles play: 0 becomes 2, and 2 becomes 1.
				Assert.Equal("2", Send(remote, "@0")[4]);
				Assert.Equal("1", Send(remote, "@0")[4]);
				// Guide = 15 - 12 = 3, and @19 flips ScreenSize from 0 to 1.
				Assert.Equal("3", Send(remote, "@15")[3]);
				Assert.Equal("1", Send(remote, "@19")[5]);
			}
		}
	}
}

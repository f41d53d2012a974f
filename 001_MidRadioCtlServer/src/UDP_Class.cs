using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace MidRadioCtlServer
{
	public class UDP_Class
	{
		private System.Net.Sockets.UdpClient udpClient;

		//udpClient.Close()しても例外が発生しないように
		//なるべくIComponentを実装しないようにする

		public Func1 Notify;

		private int l_port;
		private string l_IP;
		private int r_port;
		private string r_IP;

		private System.Collections.Generic.Dictionary<string, int> ip_dict;
		public UDP_Class()
		{
			udpClient = null;
			l_port = 12345;
			l_IP = null;
			r_port = 12344;
			r_IP = null;
			ip_dict = new System.Collections.Generic.Dictionary<string, int>();
		}

		//ローカルアドレスの設定
		public void SetLocalIP(string ip)
		{
			l_IP = ip;
		}

		//待機開始
		public void StartUDP()
		{
			if (udpClient != null && (udpClient.Client.LocalEndPoint as System.Net.IPEndPoint)?.Port == l_port)
			{
				return;
			}
			// A client that SendMsg opened only for sending is replaced by the listener.
			StopUDP();

			System.Net.IPEndPoint localEP = new System.Net.IPEndPoint(System.Net.IPAddress.Any, l_port);
			udpClient = new System.Net.Sockets.UdpClient(localEP);
			udpClient.BeginReceive(new System.AsyncCallback(ReceiveCallback), udpClient);
		}

		public bool GetStatus()
		{
			return udpClient != null;
		}

		//データを受信したときに呼び出されるメソッド
		private void ReceiveCallback(System.IAsyncResult ar)
		{
			byte[] rcvBytes;
			System.Net.IPEndPoint remoteEP;
			bool rb;
			System.Net.Sockets.UdpClient udpClient = (System.Net.Sockets.UdpClient)ar.AsyncState;

			remoteEP = null;

			try
			{
				//非同期受信を終了する
				rcvBytes = udpClient.EndReceive(ar, ref remoteEP);
			}
			catch (System.Net.Sockets.SocketException ex)
			{
				//Windows XP SP2でUDPポートを強制的に閉じた時に
				//ICMPエラーが返ってきて例外発生
				Win32API.OutputDebugString("受信エラー:" + ex.Message + "/" + ex.ErrorCode);
				udpClient.BeginReceive(new System.AsyncCallback(ReceiveCallback), udpClient);
				return;
			}
			catch (System.ObjectDisposedException)
			{
				//すでに閉じている時
				Win32API.OutputDebugString("Socketは閉じられています。");
				return;
			}

			//データを文字列に変換する
			r_IP = remoteEP.Address.ToString();
			// The notify callback decides membership: true registers the sender's address for
			// broadcasts, false removes it.
			rb = Notify(System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(rcvBytes));

			// AddCliant and DelCliant lock the dictionary against AllSendMsg.
			if (rb)
			{
				//IPアドレスを登録する
				AddCliant(r_IP);
			}
			else
			{
				DelCliant(r_IP);
			}

			// Receiving is re-armed after each datagram and after a receive error; only a closed
			// socket ends the receive loop.
			udpClient.BeginReceive(new System.AsyncCallback(ReceiveCallback), udpClient);
		}

		//データを送信する
		public void SendMsg(string hostname, string msg)
		{
			if (!string.IsNullOrEmpty(hostname) && !string.IsNullOrEmpty(msg))
			{
				// Replies go out as Shift-JIS, the encoding that incoming text is decoded with.
				byte[] sendBytes = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetBytes(msg);

				if (udpClient == null)
				{
					// Without a listening socket, sending opens an unbound client, so replies
					// leave from a system-chosen port until StartUDP replaces it.
					udpClient = new System.Net.Sockets.UdpClient();
				}

				//非同期送信を開始
				try
				{
					// Replies always go to the remote port, which follows the local port (12345
					// gives 12344).
					udpClient.BeginSend(sendBytes, sendBytes.Length, hostname, r_port, new System.AsyncCallback(SendCallback), udpClient);
				}
				catch (System.ObjectDisposedException)
				{
					//すでに閉じている時
					Win32API.OutputDebugString("Socketは閉じられています。");
				}
			}
		}

		//データの送信が完了したときに呼び出されるメソッド
		private void SendCallback(System.IAsyncResult ar)
		{
			System.Net.Sockets.UdpClient udpClient = (System.Net.Sockets.UdpClient)ar.AsyncState;
			try
			{
				udpClient.EndSend(ar);
			}
			catch (System.Net.Sockets.SocketException ex)
			{
				//クライアントが見つからない時
				//Windows XP SP2でUDPポートを強制的に閉じた時に
				//ICMPエラーが返ってきて例外発生
				Win32API.OutputDebugString("送信エラー:" + ex.Message + "/" + ex.ErrorCode);
			}
			catch (System.ObjectDisposedException)
			{
				//すでに閉じている時
				Win32API.OutputDebugString("Socketは閉じられています。");
			}
		}

		//登録ホスト全てに送信する
		public void AllSendMsg(string msg)
		{
			if (msg != "")
			{
				// The dictionary is changed from the receive callback on a pool thread, so it is
				// locked while the loop runs.
				lock (ip_dict)
				{
					foreach (string mkey in ip_dict.Keys)
					{
						SendMsg(mkey, msg);
					}
				}
			}
		}

		public int GetRemotoCount()
		{
			return ip_dict.Count;
		}

		//UDPの待機終了
		public void StopUDP()
		{
			if (udpClient != null)
			{
				udpClient.Close();
				udpClient = null;
			}
		}

		public string GetReqIP()
		{
			return r_IP;
		}

		public void AddCliant(string pIP)
		{
			//clientにpIPを加える
			//既に登録済みの場合は何もしない
			if (!string.IsNullOrEmpty(pIP))
			{
				lock (ip_dict)
				{
					ip_dict[pIP] = 1;
				}
			}
		}

		public void DelCliant(string pIP)
		{
			//clientからpIPを削除する
			//未登録の場合は何もしない
			if (!string.IsNullOrEmpty(pIP))
			{
				lock (ip_dict)
				{
					if (ip_dict.ContainsKey(pIP))
					{
						ip_dict.Remove(pIP);
					}
				}
			}
		}

		public int RemotePort
		{
			get
			{
				return r_port;
			}
			set
			{
				r_port = value;
			}
		}


		//送信に使うローカルポートの設定
		public int LocalPort
		{
			get
			{
				return l_port;
			}
			set
			{
				l_port = value;

				// The remote port is kept one below the local port; setting 12345 gives 12344.
				r_port = checked(value - 1);
				// A running listener is restarted on the new port, and any failure is swallowed
				// and leaves it closed.
				if (udpClient != null)
				{
					//ポートを再設定
					try
					{
						//UDPポートを閉じる
						StopUDP();

						//UDPポートを開く
						StartUDP();
					}
					catch (Exception)
					{
					}
				}
			}
		}
	}
}

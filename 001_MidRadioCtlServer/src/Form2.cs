/*
 * Shows a song title as outlined text on a borderless, topmost window for a set time, then hides
 * it. DispText stores the title, repaints, shows the form and restarts Timer1; Timer1_Tick clears
 * the title, hides the form and returns focus to the window handle held by Form1. Form2_Paint
 * draws strRequestTitle using the font and colours from settings.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MidRadioCtlServer
{
	public partial class Form2
	{
		public string strRequestTitle = "";

		public void DispText(string tit)
		{
			if (My.MySettingsProperty.Settings.DisplayEnable)
			{
				Timer1.Stop();
				// Interval comes from Dialog1's NumericUpDown1 in milliseconds, and must be at
				// least 1. Stopping first means each new title restarts the full countdown.
				Timer1.Interval = Convert.ToInt32(My.MyProject.Forms.Dialog1.NumericUpDown1.Value);
				strRequestTitle = tit;

				this.Refresh(); //再描画
				TopMost = true;
				this.Visible = true;
				Timer1.Start();
			}
		}

		private void Form2_Load(object eventSender, System.EventArgs eventArgs)
		{
			// The form stays hidden until DispText shows it.
			this.Visible = false;
		}

		public Form2()
		{
			Load += new System.EventHandler(Form2_Load);
			this.Paint += new System.Windows.Forms.PaintEventHandler(Form2_Paint);
			//この呼び出しは、Windows フォーム デザイナで必要です。

			InitializeComponent();
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			BackColor = Color.Black;
			// Black is the transparency key, so only the drawn text is visible; black pixels
			// inside the text are transparent too.
			TransparencyKey = BackColor;
		}

		private void Timer1_Tick(object eventSender, System.EventArgs eventArgs)
		{
			Timer1.Stop();
			// The title is cleared so the next paint draws nothing.
			strRequestTitle = "";
			this.Refresh();
			this.Visible = false;

			Win32API.SetWindowPos((IntPtr)My.MyProject.Forms.Form1.hMidRadioWnd, (IntPtr)(int)Win32API.INSERTAFTER.HWND_NOTOPMOST, 0, 0, 0, 0, (int)(Win32API.WINPOSFLAG.SWP_NOSIZE | Win32API.WINPOSFLAG.SWP_NOMOVE));
			Win32API.SetFocusWindow((IntPtr)My.MyProject.Forms.Form1.hMidRadioWnd);
		}

		private void Form2_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			System.Drawing.Pen Pen;
			System.Drawing.Brush bru;
			System.Drawing.Drawing2D.GraphicsPath gp;

			System.Drawing.Drawing2D.SmoothingMode oldSmoothingMode = e.Graphics.SmoothingMode;
			e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;   //描画モードを高品質に
			System.Drawing.Drawing2D.CompositingQuality oldCompositingQuality = e.Graphics.CompositingQuality;
			e.Graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;   //合成描画品質を(Bitmap コピー用)高品質に
			gp = new System.Drawing.Drawing2D.GraphicsPath();
			gp.AddString(strRequestTitle, My.MySettingsProperty.Settings.FontName.FontFamily, (int)My.MySettingsProperty.Settings.FontName.Style, My.MySettingsProperty.Settings.FontName.Size, new System.Drawing.Point(50, 50), System.Drawing.StringFormat.GenericDefault);
			Pen = new System.Drawing.Pen(My.MySettingsProperty.Settings.FontBorder, 5);
			// The 5-pixel outline is drawn before the fill, so the fill covers the inner half of
			// the stroke.
			e.Graphics.DrawPath(Pen, gp);
			bru = new System.Drawing.SolidBrush(My.MySettingsProperty.Settings.FontColor);
			e.Graphics.FillPath(bru, gp);
			Pen.Dispose();

			bru.Dispose();
			gp.Dispose();

			e.Graphics.SmoothingMode = oldSmoothingMode;
			e.Graphics.CompositingQuality = oldCompositingQuality;
		}
	}
}

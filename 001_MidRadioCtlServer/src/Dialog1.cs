/*
 * Settings dialog. It copies the saved display time, display switch, port, font and two colours
 * into its controls, lets the user change them, and writes them back and saves them only on OK.
 * Until then the colours live in the buttons' BackColor and the font in fontName, so Cancel
 * discards them when the next ShowSettings reloads the saved values.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MidRadioCtlServer
{
	public partial class Dialog1
	{
		//選択したフォント(OK で設定に書き込む)
		private Font fontName;

		public Dialog1()
		{
			// Hooked up before InitializeComponent, so ShowSettings runs each time the dialog is
			// shown or hidden, not only at construction.
			VisibleChanged += new System.EventHandler(Dialog1_VisibleChanged);
			//この呼び出しは、Windows フォーム デザイナで必要です。
			InitializeComponent();
			// Has to follow InitializeComponent, because it writes into the controls that call
			// creates.
			ShowSettings();
		}

		// Shows the settings when the dialog is made, opened and closed: after Cancel this puts
		// NumericUpDown1 back to DisplayTime, which Form2 reads while the dialog is closed.
		private void ShowSettings()
		{
			// Setting Value outside Minimum..Maximum throws, so the saved DisplayTime must lie in
			// 0..60000 and portNO in 1..65535.
			NumericUpDown1.Value = My.MySettingsProperty.Settings.DisplayTime;
			CheckBox1.Checked = My.MySettingsProperty.Settings.DisplayEnable;
			NumericUpDown2.Value = My.MySettingsProperty.Settings.portNO;
			fontName = My.MySettingsProperty.Settings.FontName;
			Label3.Text = new FontConverter().ConvertToString(fontName);
			Button2.BackColor = My.MySettingsProperty.Settings.FontColor;
			Button3.BackColor = My.MySettingsProperty.Settings.FontBorder;
		}

		private void Dialog1_VisibleChanged(object sender, System.EventArgs e)
		{
			ShowSettings();
		}

		private void OK_Button_Click(object sender, System.EventArgs e)
		{
			My.MySettingsProperty.Settings.DisplayTime = Convert.ToInt32(NumericUpDown1.Value);
			My.MySettingsProperty.Settings.DisplayEnable = CheckBox1.Checked;
			My.MySettingsProperty.Settings.portNO = Convert.ToInt32(NumericUpDown2.Value);
			My.MySettingsProperty.Settings.FontName = fontName;
			My.MySettingsProperty.Settings.FontColor = Button2.BackColor;
			My.MySettingsProperty.Settings.FontBorder = Button3.BackColor;
			// Saves immediately rather than relying on the save at exit, so the new port survives
			// even if the program ends abnormally.
			My.MySettingsProperty.Settings.Save();
			// Form1's Button1_Click takes the new port only when this result is OK.
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.Close();
		}

		private void Cancel_Button_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Close();
		}

		//フォントの選択
		private void Button1_Click(object sender, System.EventArgs e)
		{
			FontDialog1.Font = fontName;
			// On Cancel fontName and Label3 stay unchanged.
			if (FontDialog1.ShowDialog(this) == DialogResult.OK)
			{
				fontName = FontDialog1.Font;
				Label3.Text = new FontConverter().ConvertToString(fontName);
			}
		}

		//文字色の選択
		private void Button2_Click(object sender, System.EventArgs e)
		{
			Button2.BackColor = PickColor(Button2.BackColor);
		}

		//縁取り色の選択
		private void Button3_Click(object sender, System.EventArgs e)
		{
			Button3.BackColor = PickColor(Button3.BackColor);
		}

		private Color PickColor(Color color)
		{
			ColorDialog1.Color = color;
			// A cancelled colour dialog returns the colour passed in, so the button keeps its old
			// colour.
			return (ColorDialog1.ShowDialog(this) == DialogResult.OK ? ColorDialog1.Color : color);
		}
	}
}

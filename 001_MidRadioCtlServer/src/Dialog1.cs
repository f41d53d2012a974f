using System;
using System.Windows.Forms;

namespace MidRadioCtlServer
{
	public partial class Dialog1
	{
		public Dialog1()
		{
			//この呼び出しは、Windows フォーム デザイナで必要です。
			InitializeComponent();
			NumericUpDown1.Value = My.MySettingsProperty.Settings.DisplayTime;
		}
	}
}

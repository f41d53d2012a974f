using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace MidRadioCtlServer
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class Dialog1 : System.Windows.Forms.Form
	{

		// フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		// Windows フォーム デザイナーで必要です。
		private System.ComponentModel.IContainer components;

		// メモ : 以下のプロシージャは Windows フォーム デザイナーで必要です。
		// Windows フォーム デザイナーを使用して変更できます。  
		// コード エディターを使って変更しないでください。
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
            this.Label1 = new System.Windows.Forms.Label();
            this.NumericUpDown1 = new System.Windows.Forms.NumericUpDown();
            this.CheckBox1 = new System.Windows.Forms.CheckBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.NumericUpDown2 = new System.Windows.Forms.NumericUpDown();
            this.Button1 = new System.Windows.Forms.Button();
            this.Label3 = new System.Windows.Forms.Label();
            this.Button2 = new System.Windows.Forms.Button();
            this.Button3 = new System.Windows.Forms.Button();
            this.OK_Button = new System.Windows.Forms.Button();
            this.Cancel_Button = new System.Windows.Forms.Button();
            this.FontDialog1 = new System.Windows.Forms.FontDialog();
            this.ColorDialog1 = new System.Windows.Forms.ColorDialog();
            ((System.ComponentModel.ISupportInitialize)(this.NumericUpDown1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.NumericUpDown2)).BeginInit();
            this.SuspendLayout();
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 14);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(130, 12);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "表示時間 (ミリ秒)";
            // 
            // NumericUpDown1
            // 
            this.NumericUpDown1.Increment = new decimal(new int[] { 100, 0, 0, 0 });
            this.NumericUpDown1.Maximum = new decimal(new int[] { 60000, 0, 0, 0 });
            this.NumericUpDown1.Location = new System.Drawing.Point(160, 12);
            this.NumericUpDown1.Name = "NumericUpDown1";
            this.NumericUpDown1.Size = new System.Drawing.Size(120, 19);
            this.NumericUpDown1.TabIndex = 1;
            // 
            // CheckBox1
            // 
            this.CheckBox1.AutoSize = true;
            this.CheckBox1.Location = new System.Drawing.Point(12, 40);
            this.CheckBox1.Name = "CheckBox1";
            this.CheckBox1.Size = new System.Drawing.Size(268, 16);
            this.CheckBox1.TabIndex = 2;
            this.CheckBox1.Text = "曲名を表示する";
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(12, 68);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(130, 12);
            this.Label2.TabIndex = 3;
            this.Label2.Text = "ポート番号";
            // 
            // NumericUpDown2
            // 
            this.NumericUpDown2.Maximum = new decimal(new int[] { 65535, 0, 0, 0 });
            this.NumericUpDown2.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.NumericUpDown2.Location = new System.Drawing.Point(160, 66);
            this.NumericUpDown2.Name = "NumericUpDown2";
            this.NumericUpDown2.Size = new System.Drawing.Size(120, 19);
            this.NumericUpDown2.TabIndex = 4;
            // 
            // Button1
            // 
            this.Button1.Location = new System.Drawing.Point(12, 94);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(130, 23);
            this.Button1.TabIndex = 5;
            this.Button1.Text = "フォント...";
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(160, 99);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(120, 12);
            this.Label3.TabIndex = 6;
            this.Label3.Text = "";
            // 
            // Button2
            // 
            this.Button2.Location = new System.Drawing.Point(12, 123);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(130, 23);
            this.Button2.TabIndex = 7;
            this.Button2.Text = "文字色...";
            // 
            // Button3
            // 
            this.Button3.Location = new System.Drawing.Point(150, 123);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(130, 23);
            this.Button3.TabIndex = 8;
            this.Button3.Text = "縁取り色...";
            // 
            // OK_Button
            // 
            this.OK_Button.Location = new System.Drawing.Point(124, 165);
            this.OK_Button.Name = "OK_Button";
            this.OK_Button.Size = new System.Drawing.Size(75, 23);
            this.OK_Button.TabIndex = 9;
            this.OK_Button.Text = "OK";
            // 
            // Cancel_Button
            // 
            this.Cancel_Button.Location = new System.Drawing.Point(205, 165);
            this.Cancel_Button.Name = "Cancel_Button";
            this.Cancel_Button.Size = new System.Drawing.Size(75, 23);
            this.Cancel_Button.TabIndex = 10;
            this.Cancel_Button.Text = "キャンセル";
            // 
            // Dialog1
            // 
            this.AcceptButton = this.OK_Button;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.Cancel_Button;
            this.ClientSize = new System.Drawing.Size(292, 200);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.NumericUpDown1);
            this.Controls.Add(this.CheckBox1);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.NumericUpDown2);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.OK_Button);
            this.Controls.Add(this.Cancel_Button);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Dialog1";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "設定";
            ((System.ComponentModel.ISupportInitialize)(this.NumericUpDown1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.NumericUpDown2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}

		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.NumericUpDown NumericUpDown1;
		internal System.Windows.Forms.CheckBox CheckBox1;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.NumericUpDown NumericUpDown2;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.FontDialog FontDialog1;
		internal System.Windows.Forms.ColorDialog ColorDialog1;

		[AccessedThroughProperty("Button1")]
		private System.Windows.Forms.Button _Button1;

		internal virtual System.Windows.Forms.Button Button1
		{
			get
			{
				return _Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = this.Button1_Click;
				if (_Button1 != null)
				{
					_Button1.Click -= obj;
				}
				_Button1 = value;
				if (_Button1 != null)
				{
					_Button1.Click += obj;
				}
			}
		}

		[AccessedThroughProperty("Button2")]
		private System.Windows.Forms.Button _Button2;

		internal virtual System.Windows.Forms.Button Button2
		{
			get
			{
				return _Button2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = this.Button2_Click;
				if (_Button2 != null)
				{
					_Button2.Click -= obj;
				}
				_Button2 = value;
				if (_Button2 != null)
				{
					_Button2.Click += obj;
				}
			}
		}

		[AccessedThroughProperty("Button3")]
		private System.Windows.Forms.Button _Button3;

		internal virtual System.Windows.Forms.Button Button3
		{
			get
			{
				return _Button3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = this.Button3_Click;
				if (_Button3 != null)
				{
					_Button3.Click -= obj;
				}
				_Button3 = value;
				if (_Button3 != null)
				{
					_Button3.Click += obj;
				}
			}
		}

		[AccessedThroughProperty("OK_Button")]
		private System.Windows.Forms.Button _OK_Button;

		internal virtual System.Windows.Forms.Button OK_Button
		{
			get
			{
				return _OK_Button;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = this.OK_Button_Click;
				if (_OK_Button != null)
				{
					_OK_Button.Click -= obj;
				}
				_OK_Button = value;
				if (_OK_Button != null)
				{
					_OK_Button.Click += obj;
				}
			}
		}

		[AccessedThroughProperty("Cancel_Button")]
		private System.Windows.Forms.Button _Cancel_Button;

		internal virtual System.Windows.Forms.Button Cancel_Button
		{
			get
			{
				return _Cancel_Button;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler obj = this.Cancel_Button_Click;
				if (_Cancel_Button != null)
				{
					_Cancel_Button.Click -= obj;
				}
				_Cancel_Button = value;
				if (_Cancel_Button != null)
				{
					_Cancel_Button.Click += obj;
				}
			}
		}
	}
}

/*
 * A fixed-size, centred dialog asking to clean up and shut down now; Yes or No, also through Enter
 * or Esc, closes it with that DialogResult.
 */
using System;
using System.Windows.Forms;

namespace OptiShutdown
{
	/// <summary>
	/// Asks whether to clean up and shut down now: Yes or No.
	/// </summary>
	public class frmprompt : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label lblprompt;
		private System.Windows.Forms.Button btnyes;
		private System.Windows.Forms.Button btnno;

		public frmprompt()
		{
			InitializeComponent();
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.lblprompt = new System.Windows.Forms.Label();
			this.btnyes = new System.Windows.Forms.Button();
			this.btnno = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lblprompt
			// 
			this.lblprompt.Location = new System.Drawing.Point(8, 12);
			this.lblprompt.Name = "lblprompt";
			this.lblprompt.Size = new System.Drawing.Size(304, 40);
			this.lblprompt.Text = "OptiShutdown is about to clean up your computer and shut it down. Do it now?";
			// 
			// btnyes
			// 
			this.btnyes.DialogResult = System.Windows.Forms.DialogResult.Yes;
			this.btnyes.Location = new System.Drawing.Point(156, 60);
			this.btnyes.Name = "btnyes";
			this.btnyes.TabIndex = 0;
			this.btnyes.Text = "Yes";
			// 
			// btnno
			// 
			this.btnno.DialogResult = System.Windows.Forms.DialogResult.No;
			this.btnno.Location = new System.Drawing.Point(236, 60);
			this.btnno.Name = "btnno";
			this.btnno.TabIndex = 1;
			this.btnno.Text = "No";
			// 
			// frmprompt
			// 
			this.AcceptButton = this.btnyes;
			this.CancelButton = this.btnno;
			this.ClientSize = new System.Drawing.Size(320, 92);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblprompt, this.btnyes, this.btnno });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmprompt";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "OptiShutdown";
			this.ResumeLayout(false);
		}
		#endregion
	}
}

/*
 * Collects a registration key in a fixed-size dialog and reports through Registered whether the
 * licence library accepted it. Registered stays false unless a key was submitted and accepted.
 */
using System;
using System.Windows.Forms;

namespace DALRERA
{
	/// <summary>
	/// Takes a registration key and hands it to the licence library; Registered is its answer.
	/// </summary>
	public class frmregister : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label lblkey;
		private System.Windows.Forms.TextBox txtkey;
		private System.Windows.Forms.Button btnok;
		private System.Windows.Forms.Button btncancel;
		private bool registered = false;

		public frmregister()
		{
			InitializeComponent();
		}

		public bool Registered
		{
			get { return registered; }
		}

		/// <summary>
		/// An empty key is refused before the library sees it, and the dialog stays open. Any other
		/// answer closes it with OK, so the caller reads Registered.
		/// </summary>
		private void btnok_Click(object sender, System.EventArgs e)
		{
			if(txtkey.Text.Trim().Length == 0)
			{
				MessageBox.Show("Please enter your registration key.", "Register OptiShutdown");
				return;
			}
			// The key is trimmed before it is sent, so surrounding spaces never reach the library.
			// For example, " AB-12 " is sent as "AB-12".
			registered = DALRERA.Security.OnewayWrapper.General.RegisterApp("Digital One", "OptiShutdown", txtkey.Text.Trim());
			if(!registered)
			{
				MessageBox.Show("This registration key was not accepted.", "Register OptiShutdown");
			}
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// AcceptButton makes Enter run btnok_Click. CancelButton makes Escape close the dialog
		/// with Cancel, without calling the library.
		/// </summary>
		private void InitializeComponent()
		{
			this.lblkey = new System.Windows.Forms.Label();
			this.txtkey = new System.Windows.Forms.TextBox();
			this.btnok = new System.Windows.Forms.Button();
			this.btncancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lblkey
			// 
			this.lblkey.Location = new System.Drawing.Point(8, 12);
			this.lblkey.Name = "lblkey";
			this.lblkey.Size = new System.Drawing.Size(304, 20);
			this.lblkey.Text = "Registration key:";
			// 
			// txtkey
			// 
			this.txtkey.Location = new System.Drawing.Point(8, 36);
			this.txtkey.Name = "txtkey";
			this.txtkey.Size = new System.Drawing.Size(304, 20);
			this.txtkey.TabIndex = 0;
			// 
			// btnok
			// 
			this.btnok.Location = new System.Drawing.Point(156, 68);
			this.btnok.Name = "btnok";
			this.btnok.TabIndex = 1;
			this.btnok.Text = "OK";
			this.btnok.Click += new System.EventHandler(this.btnok_Click);
			// 
			// btncancel
			// 
			this.btncancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btncancel.Location = new System.Drawing.Point(236, 68);
			this.btncancel.Name = "btncancel";
			this.btncancel.TabIndex = 2;
			this.btncancel.Text = "Cancel";
			// 
			// frmregister
			// 
			this.AcceptButton = this.btnok;
			this.CancelButton = this.btncancel;
			this.ClientSize = new System.Drawing.Size(320, 100);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblkey, this.txtkey, this.btnok, this.btncancel });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmregister";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Register OptiShutdown";
			this.ResumeLayout(false);
		}
		#endregion
	}
}

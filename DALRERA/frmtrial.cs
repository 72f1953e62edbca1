/*
 * Shows an evaluation dialog that reports whether the trial still runs and how many days remain,
 * and offers Purchase, Register and Continue. The constructor asks the security wrapper once,
 * through SharewareLimit with a limit of 15, and sets the labels and the good flag from that
 * answer, which TrialActive exposes. Registering goes through one frmregister made in the
 * constructor, and AppWasRegistered reports whether it worked. The caller reads DialogResult: OK
 * after a successful registration, Cancel after Continue.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using System.Security.Principal;
using System.Management;

using DALRERA.Security;
namespace DALRERA
{
	/// <summary>
	/// Summary description for frmtrial.
	/// </summary>
	public partial class frmtrial : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label lblactive;
		private System.Windows.Forms.Label lblinactive;
		private System.Windows.Forms.Label lbldays;
		private System.Windows.Forms.Button btnpurchase;
		private System.Windows.Forms.Button btnregapp;
		private System.Windows.Forms.Button btncancel;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Set once in the constructor and exposed through TrialActive.
		/// </summary>
		private bool good;
		private System.Windows.Forms.PictureBox pictureBox1;
		/// <summary>
		/// Created once in the constructor, so every Register click shows the same dialog instance.
		/// </summary>
		private frmregister frm;
		private bool reged;
		public frmtrial()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			//initialize the reg information
			this.frm = new frmregister();
			this.reged = false;
			//initialize the GUI
			if(DALRERA.Security.OnewayWrapper.General.SharewareLimit("Digital One","OptiShutdown",15))
			{
				// A true result from SharewareLimit takes the expired branch, where the yellow
				// ended-trial label replaces the active one at the top of the panel.
				this.lblactive.Visible = false;
				this.lblinactive.Visible = true;
				this.lblinactive.Dock = DockStyle.Top;
				// good stays false here, so TrialActive reports the trial as over.
				good = false;
				
				//trial expired
				this.lbldays.Text = "0 Days left on trial evaluation";
			}
			else
			{
                this.lblactive.Visible = true;
				this.lblinactive.Visible = false;
				this.lblactive.Dock = DockStyle.Top;
				//trial good
				good = true;
				// Only the running branch asks AppDaysLeft, while the expired branch writes a
				// fixed zero. With 12 days left the label reads "12 Days left on trial
				// evaluation".
				int days = DALRERA.Security.OnewayWrapper.General.AppDaysLeft("Digital One","OptiShutdown");
				
				// lbldays starts yellow from InitializeComponent and turns white only while the
				// trial runs.
				this.lbldays.ForeColor = Color.White;
				this.lbldays.Text = days.ToString() + " Days left on trial evaluation";
			}
		}

		
		public bool TrialActive
		{
			get{ return good; }
		}

		/// <summary>
		/// Continue returns Cancel to whoever showed this dialog and leaves reged as it was.
		/// </summary>
		private void btncancel_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();			
		}

		public bool AppWasRegistered
		{
			get{return reged; }
		}
		/// <summary>
		/// A Cancel result from the register dialog changes nothing. Any other result closes this
		/// dialog with OK only when registration succeeded, and otherwise keeps it open.
		/// </summary>
		private void btnregapp_Click(object sender, System.EventArgs e)
		{
			if(this.frm.ShowDialog()!= DialogResult.Cancel)
			{
				if(this.frm.Registered)
				{
					this.reged = true;
					this.DialogResult = DialogResult.OK;
					this.Close();			
				}
				else
				{
					this.reged = false;
				}
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.panel1 = new System.Windows.Forms.Panel();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.lblactive = new System.Windows.Forms.Label();
			this.lblinactive = new System.Windows.Forms.Label();
			this.lbldays = new System.Windows.Forms.Label();
			this.btnpurchase = new System.Windows.Forms.Button();
			this.btnregapp = new System.Windows.Forms.Button();
			this.btncancel = new System.Windows.Forms.Button();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(24)), ((System.Byte)(71)), ((System.Byte)(144)));
			this.panel1.Controls.AddRange(new System.Windows.Forms.Control[] { this.lbldays, this.lblinactive, this.lblactive, this.pictureBox1 });
			this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(360, 112);
			this.panel1.Paint += new System.Windows.Forms.PaintEventHandler(this.panel1_Paint);
			// 
			// pictureBox1
			// 
			this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Left;
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(8, 112);
			// 
			// lblactive
			// 
			this.lblactive.Font = new System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Bold);
			this.lblactive.ForeColor = System.Drawing.SystemColors.ControlLightLight;
			this.lblactive.Name = "lblactive";
			this.lblactive.Size = new System.Drawing.Size(352, 64);
			this.lblactive.Text = "This is an evaluation copy of OptiShutdown. Purchase it, or register the key you bought.";
			this.lblactive.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblinactive
			// 
			this.lblinactive.Font = new System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Bold);
			this.lblinactive.ForeColor = System.Drawing.Color.Yellow;
			this.lblinactive.Name = "lblinactive";
			this.lblinactive.Size = new System.Drawing.Size(352, 64);
			this.lblinactive.Text = "The evaluation period of OptiShutdown has ended. Purchase it to go on using it.";
			this.lblinactive.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lbldays
			// 
			this.lbldays.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.lbldays.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold);
			this.lbldays.ForeColor = System.Drawing.Color.Yellow;
			this.lbldays.Name = "lbldays";
			this.lbldays.Size = new System.Drawing.Size(352, 32);
			this.lbldays.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// btnpurchase
			// 
			this.btnpurchase.Location = new System.Drawing.Point(20, 124);
			this.btnpurchase.Name = "btnpurchase";
			this.btnpurchase.Size = new System.Drawing.Size(100, 28);
			this.btnpurchase.TabIndex = 0;
			this.btnpurchase.Text = "Purchase";
			this.btnpurchase.Click += new System.EventHandler(this.btnpurchase_Click);
			// 
			// btnregapp
			// 
			this.btnregapp.Location = new System.Drawing.Point(130, 124);
			this.btnregapp.Name = "btnregapp";
			this.btnregapp.Size = new System.Drawing.Size(100, 28);
			this.btnregapp.TabIndex = 1;
			this.btnregapp.Text = "Register";
			this.btnregapp.Click += new System.EventHandler(this.btnregapp_Click);
			// 
			// btncancel
			// 
			this.btncancel.Location = new System.Drawing.Point(240, 124);
			this.btncancel.Name = "btncancel";
			this.btncancel.Size = new System.Drawing.Size(100, 28);
			this.btncancel.TabIndex = 2;
			this.btncancel.Text = "Continue";
			this.btncancel.Click += new System.EventHandler(this.btncancel_Click);
			// 
			// frmtrial
			// 
			this.ClientSize = new System.Drawing.Size(360, 164);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.btncancel, this.btnregapp, this.btnpurchase, this.panel1 });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "frmtrial";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "OptiShutdown Evaluation";
			this.Load += new System.EventHandler(this.frmtrial_Load);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Same effect as btncancel_Click.
		/// </summary>
		private void button1_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

		/// <summary>
		/// Opens the purchase page in Internet Explorer with the ProcessorId of every
		/// Win32_Processor instance appended as ID. With several processors the values run together
		/// with no separator, and a null value adds nothing.
		/// </summary>
		private void btnpurchase_Click(object sender, System.EventArgs e)
		{
			const string prod = "http://www.vendor.example/purchase.php";
			string url = prod;
			string processorId = String.Empty; 
				ManagementObjectSearcher   _ManSearcher = new ManagementObjectSearcher("SELECT * FROM Win32_Processor");

				foreach (ManagementObject _Mo in _ManSearcher.Get())
				{
					processorId += (string)_Mo["ProcessorId"];
				}
			// When no ProcessorId is found, the URL ends in "?ID=" with nothing after it.
			url = url + "?ID=" + processorId;


			Process p = new Process();
			// The URL goes to iexplore.exe as its command-line argument.
			ProcessStartInfo ps = new ProcessStartInfo("iexplore.exe", url);
			p.StartInfo = ps;
			// The form is minimized before the browser starts.
			this.WindowState = FormWindowState.Minimized;
			p.Start();
		}

		/// <summary>
		/// Empty handler hooked up in InitializeComponent, so removing it also means removing that
		/// hookup.
		/// </summary>
		private void panel1_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
		
		}

		private void frmtrial_Load(object sender, System.EventArgs e)
		{
		
		}
	}
}

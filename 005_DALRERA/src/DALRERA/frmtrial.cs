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
		private System.Windows.Forms.Button btn1;
		private System.Windows.Forms.Button btn3;
		private System.Windows.Forms.Button btncancel;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Set once in the constructor and exposed through TrialActive.
		/// </summary>
		private bool good;
		private System.Windows.Forms.PictureBox pictureBox1;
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
				this.lblactive.Visible = false;
				this.lblinactive.Visible = true;
				this.lblinactive.Dock = DockStyle.Top;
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
				int days = DALRERA.Security.OnewayWrapper.General.AppDaysLeft("Digital One","OptiShutdown");
				
				this.lbldays.ForeColor = Color.White;
				this.lbldays.Text = days.ToString() + " Days left on trial evaluation";
			}
		}

		
		public bool TrialActive
		{
			get{ return good; }
		}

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
		private void btn1_Click(object sender, System.EventArgs e)
		{
			const string prod = "http://www.vendor.example/purchase.php";
			string url = prod;
			string processorId = String.Empty; 
				ManagementObjectSearcher   _ManSearcher = new ManagementObjectSearcher("SELECT * FROM Win32_Processor");

				foreach (ManagementObject _Mo in _ManSearcher.Get())
				{
					processorId += (string)_Mo["ProcessorId"];
				}
			url = url + "?ID=" + processorId;


			Process p = new Process();
			ProcessStartInfo ps = new ProcessStartInfo("iexplore.exe", url);
			p.StartInfo = ps;
			// The form is minimized before the browser starts.
			this.WindowState = FormWindowState.Minimized;
			p.Start();
		}

		private void panel1_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
		
		}

		private void frmtrial_Load(object sender, System.EventArgs e)
		{
		
		}
	}
}

/*
 * Shows a confirmation dialog with the counts and megabyte sizes of temp files, cookies and the
 * recycle bin, then counts down ten seconds and closes itself unless Quit is pressed. The
 * three-argument constructor stores the two file lists and an error log. On Load a worker thread
 * runs Begin, which counts the lists, runs InitGUI on the form's thread to fill the labels, and
 * starts tmrwarn. DialogCanceled tells the caller whether Quit ended the dialog.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;
using System.Timers;

namespace OptiShutdown
{
	/// <summary>
	/// Summary description for frmtotals.
	/// </summary>
	public class frmtotals : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label lbldesc;
		private System.Windows.Forms.Label lblrecsize;
		private System.Windows.Forms.Label lblttlsize;
		private System.Windows.Forms.Label lblcsize;
		private System.Windows.Forms.Label lbltsize;
		private System.Timers.Timer tmrwarn;
		private System.ComponentModel.IContainer components;
		private bool canceled = false;
		private System.Windows.Forms.GroupBox gbxquitwarn;
		private System.Windows.Forms.Button btnquit;
		private System.Windows.Forms.Label lbltemptotallabel;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label lblanalysistitle;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label lbltemptotal;
		private System.Windows.Forms.Label lblrectotal;
		private System.Windows.Forms.Label lbltotal;
		private System.Windows.Forms.Label lblcooktotal;

		/// <summary>
		/// List counts, written by CalculateTotals on the worker thread and then read by InitGUI.
		/// </summary>
		int tempt,cookt;
		System.IO.StreamWriter errlog;
		/// <summary>
		/// The caller's lists of FileInfo entries; only their Count and each Length are read.
		/// </summary>
		ArrayList tfs,cfs;
		/// <summary>
		/// Seconds left before the dialog closes by itself; each timer tick takes one off.
		/// </summary>
		int warn=10;




        /// <summary>
        /// Leaves tfs, cfs and errlog unset, and Begin reads all three, so the form needs the
        /// three-argument constructor before it is shown.
        /// </summary>
        public frmtotals()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
		/// <summary>
		/// Both lists must hold System.IO.FileInfo items, because TotalSize casts each entry. The
		/// errors writer receives any sizing failures.
		/// </summary>
		public frmtotals(ArrayList tempfiles, ArrayList cookfiles, System.IO.StreamWriter errors)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			//initialize
			tfs = tempfiles;
			cfs = cookfiles;
			errlog = errors;
		
		}

		public bool DialogCanceled
		{
			get{ return canceled; }
		}


		/// <summary>
		/// Runs on the thread started in frmtotals_Load; InitGUI sets the labels on the form's own
		/// thread, reached through a label since Mono's form runs Invoke on the calling thread.
		/// The counts must be set before InitGUI reads them. The countdown starts only after the
		/// totals are shown.
		/// </summary>
		private void Begin()
		{
			CalculateTotals();
			lbltotal.Invoke(new MethodInvoker(InitGUI));
			this.tmrwarn.Enabled = true;
		}
		private void InitGUI()
		{
			//called by a thread, through the form's own thread
			DALRERA.WinTools.RecycleBin rb = new DALRERA.WinTools.RecycleBin();
			//style the folks
			lbltemptotal.Text = tempt.ToString();
			lblcooktotal.Text = cookt.ToString();
			long ttl;

			// TotalSize returns bytes, so dividing by 1024 * 1024 gives megabytes: 3,145,728 bytes
			// gives 3.0.
			double sizetempbytes = TotalSize(tfs);
			double sizetempmb = sizetempbytes / (1024 * 1024);
			double sizecookbytes = TotalSize(cfs);
			double sizecookmb = sizecookbytes / (1024 * 1024);
			// The recycle-bin size gets the same megabyte scaling as the two lists, from the
			// RecycleBin created at the top of this method.
			double sizerecmb = rb.TotalFileSize / (1024 * 1024);
			// The grand size is the sum of the three megabyte rows above it.
			double ttldb = sizetempmb + sizecookmb + sizerecmb;

			// Groups thousands and shows one to three decimals: 1234.5 gives "1,234.5Mb" and 0
			// gives "0.0Mb".
			lbltsize.Text = String.Format("{0:##,###,###,##0.0##}Mb",sizetempmb);
			lblcsize.Text = String.Format("{0:##,###,###,##0.0##}Mb",sizecookmb);
			lblttlsize.Text = String.Format("{0:##,###,###,##0.0##}Mb",ttldb);

			// The grand count adds both list counts to the recycle-bin count: 40 temp files, 5
			// cookies and 3 binned files give 48.
			ttl = tempt + cookt + rb.TotalNumberOfFiles;

			lbltotal.Text = ttl.ToString();
			lblrectotal.Text = rb.TotalNumberOfFiles.ToString();
			lblrecsize.Text = String.Format("{0:##,###,###,##0.0##}Mb",sizerecmb);
			// lbldesc is shown here, and tmrwarn_Elapsed rewrites its text each second after that.
			this.lbldesc.Visible = true;
			// Repaints at once so the totals appear before the countdown starts.
			this.Refresh();
		}
		private void CalculateTotals()
		{
			// Only the list lengths are taken here; the sizes are summed later in InitGUI through
			// TotalSize.
			tempt = tfs.Count;
			cookt = cfs.Count;
		}
		/// <summary>
		/// Sums FileInfo.Length over the list. An entry that throws, such as a file removed since
		/// it was listed, is logged and left out, so the total can run low. An empty list gives 0.
		/// </summary>
		private double TotalSize(ArrayList files)
		{
			int y;
			double sizex=0;
			if(files.Count > 0)
			{
			//loop through and total the sizes up
				for(y=0;y<files.Count;y++)
				{
					try
					{
						// Lets the message loop run between files while a long list is summed.
						Application.DoEvents();
						// An item that is not a FileInfo throws on the cast, and that exception is
						// logged and skipped like a missing file.
						sizex = sizex + ((System.IO.FileInfo)files[y]).Length;
					}
					catch(Exception ex)
					{
						// Logs the failing index and the list size, such as "Counter Value: 3 Of
						// 10", and the loop goes on.
						errlog.WriteLine("Analasys Error: " + ex.Message + " Counter Value: " + y + " Of " + files.Count);
					}
				}
			}
			return sizex;
		}

		/// <summary>
		/// SynchronizingObject is the form, so this runs on the UI thread once per second. With
		/// warn at 10, the first tick shows "Cleanup in 0:9" and the tenth closes the form.
		/// </summary>
		private void tmrwarn_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			this.warn--;
			lbldesc.Text = "Cleanup in 0:" + warn;
			lbldesc.Refresh();
			if(warn <= 0)
			{
				// Stopped before Close so no further tick reaches a closing form.
				this.tmrwarn.Enabled = false;
				// Closing here leaves canceled false, so DialogCanceled reports that the user did
				// not quit.
				this.Close();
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
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmtotals));
			this.lbltemptotallabel = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.lblanalysistitle = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.lbltemptotal = new System.Windows.Forms.Label();
			this.lblrectotal = new System.Windows.Forms.Label();
			this.lbltotal = new System.Windows.Forms.Label();
			this.lblcooktotal = new System.Windows.Forms.Label();
			this.lblrecsize = new System.Windows.Forms.Label();
			this.lblttlsize = new System.Windows.Forms.Label();
			this.lblcsize = new System.Windows.Forms.Label();
			this.lbltsize = new System.Windows.Forms.Label();
			this.label10 = new System.Windows.Forms.Label();
			this.lbldesc = new System.Windows.Forms.Label();
			this.tmrwarn = new System.Timers.Timer();
			this.gbxquitwarn = new System.Windows.Forms.GroupBox();
			this.btnquit = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.tmrwarn)).BeginInit();
			this.gbxquitwarn.SuspendLayout();
			this.SuspendLayout();
			// 
			// lbltemptotallabel
			// 
			this.lbltemptotallabel.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lbltemptotallabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lbltemptotallabel.Location = new System.Drawing.Point(8, 64);
			this.lbltemptotallabel.Name = "lbltemptotallabel";
			this.lbltemptotallabel.Size = new System.Drawing.Size(120, 23);
			this.lbltemptotallabel.TabIndex = 0;
			this.lbltemptotallabel.Text = "Temp Files";
			this.lbltemptotallabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label1
			// 
			this.label1.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.label1.Location = new System.Drawing.Point(0, 128);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(128, 23);
			this.label1.TabIndex = 1;
			this.label1.Text = "Files in Recycle Bin";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label2
			// 
			this.label2.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.label2.Location = new System.Drawing.Point(8, 96);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(120, 23);
			this.label2.TabIndex = 2;
			this.label2.Text = "Cookies";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// lblanalysistitle
			// 
			this.lblanalysistitle.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(24)), ((System.Byte)(71)), ((System.Byte)(144)));
			this.lblanalysistitle.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblanalysistitle.Font = new System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblanalysistitle.ForeColor = System.Drawing.SystemColors.ControlLightLight;
			this.lblanalysistitle.Name = "lblanalysistitle";
			this.lblanalysistitle.Size = new System.Drawing.Size(328, 24);
			this.lblanalysistitle.TabIndex = 3;
			this.lblanalysistitle.Text = "Cleanup Confirmation";
			this.lblanalysistitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label3
			// 
			this.label3.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.label3.Location = new System.Drawing.Point(8, 164);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(120, 23);
			this.label3.TabIndex = 4;
			this.label3.Text = "Total Files";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label4
			// 
			this.label4.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.label4.Location = new System.Drawing.Point(136, 36);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(72, 23);
			this.label4.TabIndex = 5;
			this.label4.Text = "Total";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lbltemptotal
			// 
			this.lbltemptotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lbltemptotal.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lbltemptotal.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lbltemptotal.Location = new System.Drawing.Point(136, 64);
			this.lbltemptotal.Name = "lbltemptotal";
			this.lbltemptotal.Size = new System.Drawing.Size(76, 23);
			this.lbltemptotal.TabIndex = 7;
			this.lbltemptotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblrectotal
			// 
			this.lblrectotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblrectotal.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblrectotal.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lblrectotal.Location = new System.Drawing.Point(136, 128);
			this.lblrectotal.Name = "lblrectotal";
			this.lblrectotal.Size = new System.Drawing.Size(76, 23);
			this.lblrectotal.TabIndex = 10;
			this.lblrectotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lbltotal
			// 
			this.lbltotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lbltotal.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lbltotal.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lbltotal.Location = new System.Drawing.Point(136, 164);
			this.lbltotal.Name = "lbltotal";
			this.lbltotal.Size = new System.Drawing.Size(76, 23);
			this.lbltotal.TabIndex = 11;
			this.lbltotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblcooktotal
			// 
			this.lblcooktotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblcooktotal.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblcooktotal.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lblcooktotal.Location = new System.Drawing.Point(136, 96);
			this.lblcooktotal.Name = "lblcooktotal";
			this.lblcooktotal.Size = new System.Drawing.Size(76, 23);
			this.lblcooktotal.TabIndex = 14;
			this.lblcooktotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblrecsize
			// 
			this.lblrecsize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblrecsize.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblrecsize.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lblrecsize.Location = new System.Drawing.Point(216, 128);
			this.lblrecsize.Name = "lblrecsize";
			this.lblrecsize.Size = new System.Drawing.Size(112, 23);
			this.lblrecsize.TabIndex = 19;
			this.lblrecsize.Tag = "";
			this.lblrecsize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblttlsize
			// 
			this.lblttlsize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblttlsize.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblttlsize.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lblttlsize.Location = new System.Drawing.Point(216, 164);
			this.lblttlsize.Name = "lblttlsize";
			this.lblttlsize.Size = new System.Drawing.Size(112, 23);
			this.lblttlsize.TabIndex = 18;
			this.lblttlsize.Tag = "";
			this.lblttlsize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblcsize
			// 
			this.lblcsize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lblcsize.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblcsize.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lblcsize.Location = new System.Drawing.Point(216, 96);
			this.lblcsize.Name = "lblcsize";
			this.lblcsize.Size = new System.Drawing.Size(112, 23);
			this.lblcsize.TabIndex = 17;
			this.lblcsize.Tag = "";
			this.lblcsize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lbltsize
			// 
			this.lbltsize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lbltsize.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lbltsize.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lbltsize.Location = new System.Drawing.Point(216, 64);
			this.lbltsize.Name = "lbltsize";
			this.lbltsize.Size = new System.Drawing.Size(112, 23);
			this.lbltsize.TabIndex = 16;
			this.lbltsize.Tag = "";
			this.lbltsize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label10
			// 
			this.label10.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.label10.Location = new System.Drawing.Point(216, 36);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(112, 23);
			this.label10.TabIndex = 15;
			this.label10.Tag = "";
			this.label10.Text = "Total Size";
			this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lbldesc
			// 
			this.lbldesc.BackColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.lbldesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lbldesc.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lbldesc.ForeColor = System.Drawing.Color.DarkRed;
			this.lbldesc.Location = new System.Drawing.Point(8, 20);
			this.lbldesc.Name = "lbldesc";
			this.lbldesc.Size = new System.Drawing.Size(132, 28);
			this.lbldesc.TabIndex = 20;
			this.lbldesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// tmrwarn
			// 
			this.tmrwarn.Interval = 1000;
			this.tmrwarn.SynchronizingObject = this;
			this.tmrwarn.Elapsed += new System.Timers.ElapsedEventHandler(this.tmrwarn_Elapsed);
			// 
			// gbxquitwarn
			// 
			this.gbxquitwarn.Controls.AddRange(new System.Windows.Forms.Control[] {
																					   this.btnquit,
																					   this.lbldesc});
			this.gbxquitwarn.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.gbxquitwarn.Location = new System.Drawing.Point(0, 193);
			this.gbxquitwarn.Name = "gbxquitwarn";
			this.gbxquitwarn.Size = new System.Drawing.Size(328, 56);
			this.gbxquitwarn.TabIndex = 21;
			this.gbxquitwarn.TabStop = false;
			// 
			// btnquit
			// 
			this.btnquit.BackColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.btnquit.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.btnquit.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.btnquit.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(24)), ((System.Byte)(71)), ((System.Byte)(144)));
			this.btnquit.Location = new System.Drawing.Point(236, 20);
			this.btnquit.Name = "btnquit";
			this.btnquit.Size = new System.Drawing.Size(84, 28);
			this.btnquit.TabIndex = 21;
			this.btnquit.Text = "Quit";
			this.btnquit.Click += new System.EventHandler(this.btnquit_Click);
			// 
			// frmtotals
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(7, 15);
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(24)), ((System.Byte)(71)), ((System.Byte)(144)));
			this.ClientSize = new System.Drawing.Size(328, 249);
			this.ControlBox = false;
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.gbxquitwarn,
																		  this.lblrecsize,
																		  this.lblttlsize,
																		  this.lblcsize,
																		  this.lbltsize,
																		  this.label10,
																		  this.lblcooktotal,
																		  this.lbltotal,
																		  this.lblrectotal,
																		  this.lbltemptotal,
																		  this.label4,
																		  this.label3,
																		  this.lblanalysistitle,
																		  this.label2,
																		  this.label1,
																		  this.lbltemptotallabel});
			this.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmtotals";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Sample Software OptiShutdown - Confirmation";
			this.Load += new System.EventHandler(this.frmtotals_Load);
			((System.ComponentModel.ISupportInitialize)(this.tmrwarn)).EndInit();
			this.gbxquitwarn.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void btnquit_Click(object sender, System.EventArgs e)
		{
			// Set before Close so the caller sees true once the dialog returns.
			canceled = true;
			this.Close();
		}

		private void frmtotals_Load(object sender, System.EventArgs e)
		{
			// Totals are worked out in the background so the form can show first.
			Thread init = new Thread(new ThreadStart(Begin));
			// The thread is not joined; Begin reaches the form later through Invoke and tmrwarn.
			init.Start();
			this.WindowState = FormWindowState.Normal;

		}
	}
}

using System;
using System.Management;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using DALRERA.Security.OnewayWrapper;
using DALRERA.WinTools;
using DALRERA;


namespace OptiShutdown
{
	public partial class frmmain : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnquit;
		private System.Windows.Forms.ListBox lsttasks;
		private const string root = @"c:\";
		private const string tempstr = @"temp";
		private const string			cookiesstr = @"cookies";
		private const string			tempintstr = @"temporary internet files";
		private const string			recycler = @"recycler";
		private ArrayList				tempdirs;
		private ArrayList				cookiedirs;
		private ArrayList				tempfiles;
		private ArrayList				cookies;
		private StreamWriter			errors;
		private StreamWriter			success;
		private System.Threading.Thread t;
		private DALRERA.Settings		options;
		private DALRERA.WinTools.clsWMI		sys;
		private System.Threading.ThreadStart ts;
		private System.Diagnostics.Process defragproc;
		private System.Windows.Forms.Label lblstat;


		private bool					runapp;


		/// <summary>		
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public frmmain( )
		{
			bool showDevLogo = true;
			InitializeComponent();
			frmtrial tform = new frmtrial();
			//check to see if the app is registered.
			splahscreen splash = new splahscreen();
			// The splash stays up only while the licence check runs. Every path below closes it
			// before any dialog opens, and showDevLogo records whether it is still open so it is
			// closed only once.
			splash.Show();
			DALRERA.Security.OnewayWrapper.General.SetDevPassword(@"DEV_PASSWORD_PLACEHOLDER");
			if(DALRERA.Security.OnewayWrapper.General.AppIsRegistered(@"Digital One", @"OptiShutdown"))
			{
				//its ok to run
				runapp = true;
			}
			else
			{
				//still in trial but allow the key to be entered anyway
				splash.Close();
				// An unregistered copy skips the splash so the trial form is not covered. Running
				// then depends only on the trial form's result.
				showDevLogo = false;
				tform.ShowDialog();
				if(tform.AppWasRegistered || tform.TrialActive)
				{
					runapp = true;
				}
				else
				{
					runapp = false;
				}
			}

			//we should be able to run the app now so start loading in data.
			if(runapp)
			{
				// The settings file must already exist here; Main launches the settings program to
				// create it when it is missing.
				string spath = Application.LocalUserAppDataPath + Constants.SettingsPath();
				options = Settings.ExtractFromSOAP(spath);

				tempdirs = new ArrayList();
				cookiedirs = new ArrayList();
				tempfiles = new ArrayList();
				cookies = new ArrayList();

				if(options.PromptBeforeRun)
				{
					if(showDevLogo)
					{
						showDevLogo = false;
						splash.Close();
					}
					//show the prompt
					frmprompt prompt = new frmprompt();
					prompt.WindowState = FormWindowState.Normal;
					// Only an explicit No cancels. Closing the prompt any other way still lets the
					// run go ahead.
					if(prompt.ShowDialog() == DialogResult.No)
					{
						runapp = false;
						// Nothing runs, so the logs of the last run are left as they are.
						return;
					}
				}


				//open the log file
				errors = new StreamWriter(Application.StartupPath + Constants.ErrorLogPath(),false);
				success = new StreamWriter(Application.StartupPath + Constants.SuccessLogPath(),false);

				sys				= new DALRERA.WinTools.clsWMI();

				ts = new System.Threading.ThreadStart(Begin);
				// The cleanup runs on this worker thread, which LoadForm starts once the form is
				// loaded.
				t =  new System.Threading.Thread(ts);

				defragproc = null;

				//log the system type settings
				success.WriteLine("--------------Progress Log for Bluefield Software OptiShutdown------------");
				success.WriteLine("OS: " + sys.OsName);
				success.WriteLine("Version: " + sys.OSVersion);
				success.WriteLine("Total Phisical Memory: " + sys.TotalPhysicalMemory);
				success.WriteLine(System.DateTime.Now.ToLongDateString() + " " + System.DateTime.Now.ToShortTimeString());

				//log the system type settings
				errors.WriteLine("--------------Error Log for Bluefield Software OptiShutdown------------");
				errors.WriteLine("OS: " + sys.OsName);
				errors.WriteLine("Version: " + sys.OSVersion);
				errors.WriteLine("Total Phisical Memory: " + sys.TotalPhysicalMemory);
				errors.WriteLine(System.DateTime.Now.ToLongDateString() + " " + System.DateTime.Now.ToShortTimeString());

				if(showDevLogo)
				{
					showDevLogo = false;
					splash.Close();
				}
			}
		}

		public bool IsReadyToRun
		{
			get
			{
				return runapp;
			}
		}


 
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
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
			this.label1 = new System.Windows.Forms.Label();
			this.lsttasks = new System.Windows.Forms.ListBox();
			this.lblstat = new System.Windows.Forms.Label();
			this.btnquit = new System.Windows.Forms.Button();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(24)), ((System.Byte)(71)), ((System.Byte)(144)));
			this.panel1.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.pictureBox1 });
			this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(400, 48);
			// 
			// pictureBox1
			// 
			this.pictureBox1.Location = new System.Drawing.Point(8, 8);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(32, 32);
			// 
			// label1
			// 
			this.label1.Font = new System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Bold);
			this.label1.ForeColor = System.Drawing.SystemColors.ControlLightLight;
			this.label1.Location = new System.Drawing.Point(48, 12);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(344, 24);
			this.label1.Text = "Cleaning up before shutdown";
			// 
			// lsttasks
			// 
			this.lsttasks.HorizontalScrollbar = true;
			this.lsttasks.Location = new System.Drawing.Point(8, 56);
			this.lsttasks.Name = "lsttasks";
			this.lsttasks.Size = new System.Drawing.Size(384, 212);
			this.lsttasks.TabIndex = 0;
			// 
			// lblstat
			// 
			this.lblstat.Location = new System.Drawing.Point(8, 276);
			this.lblstat.Name = "lblstat";
			this.lblstat.Size = new System.Drawing.Size(296, 28);
			this.lblstat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// btnquit
			// 
			this.btnquit.Location = new System.Drawing.Point(312, 278);
			this.btnquit.Name = "btnquit";
			this.btnquit.Size = new System.Drawing.Size(80, 24);
			this.btnquit.TabIndex = 1;
			this.btnquit.Text = "Quit";
			this.btnquit.Click += new System.EventHandler(this.btnquit_Click);
			// 
			// frmmain
			// 
			this.ClientSize = new System.Drawing.Size(400, 312);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.btnquit, this.lblstat, this.lsttasks, this.panel1 });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "frmmain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "OptiShutdown";
			this.Load += new System.EventHandler(this.LoadForm);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		[MTAThread()]
		public static void Main( ) 
		{
			bool otherInstanceRunning = false;

			try
			{
				// The result includes this process itself, so only a count above one means another
				// copy is running.
				System.Diagnostics.Process[] processes = System.Diagnostics.Process.GetProcessesByName("OptiShutDown");
				if (processes != null && processes.Length > 1)
				{
					otherInstanceRunning = true;
				}
				else
				{
					otherInstanceRunning = false;
				}
	
				if(!otherInstanceRunning)
				{
					// No copy may run while the settings program is open, so one such process is
					// enough to stop this one.
					processes = System.Diagnostics.Process.GetProcessesByName("OptiShutdown Settings");
					if(processes != null && processes.Length > 0)
					{
						otherInstanceRunning = true;
					}
					else
					{
						otherInstanceRunning = false;
					}
				}
			}
			catch( Exception )
			{
				string msgExitError = "An error has occurred during OptiShutdowninitialization that may cause the programto function improperly.\nDo you want to continue anyway?";
				// The second button (No) is the default, so just pressing Enter ends the run.
				if( MessageBox.Show(msgExitError ,@"Error!", MessageBoxButtons.YesNo, MessageBoxIcon.Error,MessageBoxDefaultButton.Button2,MessageBoxOptions.DefaultDesktopOnly) == DialogResult.Yes )
				{
					otherInstanceRunning = false;
				}
				else
				{
					otherInstanceRunning = true;
				}
			}

			if(!otherInstanceRunning)
			{
				StreamWriter debugInfo = new StreamWriter(Application.StartupPath + @"\run.log",false);
				debugInfo.WriteLine(@"Checking configuration...");
				if(! System.IO.File.Exists( Application.LocalUserAppDataPath + Constants.SettingsPath() ) )
				{
					System.Diagnostics.Process p = new System.Diagnostics.Process();
					p.StartInfo = new System.Diagnostics.ProcessStartInfo(Application.StartupPath + @"\OptiShutdown Settings.exe");
					p.Start();
					// Waits for the settings program to exit so the form constructor can read the
					// file it writes.
					p.WaitForExit();
				}
				debugInfo.WriteLine(@"...Done");
				debugInfo.WriteLine(@"Creating Main Form...");
				frmmain mainform = new frmmain();
				if(mainform.IsReadyToRun)
				{
					debugInfo.WriteLine(@"Running Application");
					mainform.ShowDialog();
				}
				debugInfo.WriteLine(@"Exiting Application");
				debugInfo.Close();
			}

			System.Windows.Forms.Application.Exit();
		}

		/// <summary>
		/// These properties return the live lists, not copies, so a caller that changes them
		/// changes what gets deleted.
		/// </summary>
		public System.Collections.ArrayList TempDirectories
		{
			get
			{
				return tempdirs;
			}
		}

		public System.Collections.ArrayList CookieDirectories
		{
			get
			{
				return cookiedirs;
			}
		}

		public System.Collections.ArrayList TemporaryFiles
		{
			get
			{
				return tempfiles;
			}
		}

		public System.Collections.ArrayList CookieFiles
		{
			get 
			{
				return cookies;
			}
		}

		/// <summary>
		/// Returns true to keep the cookie. With no protected sources it always returns false.
		/// Titles are compared trimmed and upper-cased, so case and surrounding spaces are ignored.
		/// </summary>
		private bool IsProtectedCookie(FileInfo test)
		{
			bool pass = false;
			int idx = 0;
			if( options.ProtectedCookieSources.Length > 0 )
			{
				try
				{
					DALRERA.CookieInfo info = new DALRERA.CookieInfo(test.FullName);
					//compare each protected source with this one
					for(idx = 0; idx < options.ProtectedCookieSources.Length && !pass; idx++)
					{  
						try
						{ 
							string target = options.ProtectedCookieSources[idx].CookieTitle;
							string val = info.CookieTitle;
							target = target.Trim();
							target = target.ToUpper();
							val = val.Trim();
							val = val.ToUpper();
							if(target.CompareTo(val) == 0)
							{
								pass = true;
								success.WriteLine(val + " Was found to be a protected cookie.");
							}
							 

						}
						catch(Exception e) 
						{
							if(test != null)
							{
								//write to the source list
								errors.WriteLine("Failed to determine protected status of cook1e at: " + test.FullName + "Reason: " + e.Message);
								

							}
							//skip this one
							pass = true;
						}
					}
				}
				catch(Exception e)
				{
					// If the cookie cannot be read at all, it is logged and treated as
					// unprotected.
					errors.WriteLine("Error: " + e.Message);
				} 
			}
			return pass;
		}

		/// <summary>
		/// Only an exact full path matches, ignoring case. A subfolder of a protected folder does
		/// not match, and on any error the folder counts as unprotected.
		/// </summary>
		private bool IsProtectedDirectory(DirectoryInfo test)
		{
			bool pass = false;
			int idx = 0;
			try
			{
				if(options.ProtectedTempDirectories.Length > 0)
				{
					for(idx = 0; idx < options.ProtectedTempDirectories.Length && !pass; idx++)
					{
						if(test.FullName.ToLower() == options.ProtectedTempDirectories[idx].FullName.ToLower())
						{
							pass = true;
						}
					}
				}
				 
			}
			catch(Exception e)		//some directories just give a filenotfound exception, but still exist.
			{
				if(test != null)
				{
					//write to the source list
					errors.WriteLine("Failed to determine protected status of Directory: " + test.FullName + "Reason: " + e.Message);
					 
				}
				//skip this one
				pass = false;
			}



			return pass;
		}

		/// <summary>
		/// Steps run in a fixed order: gather files, show the analysis, delete files, empty the
		/// recycle bin, defragment, shut down. DisplayAnalysis returns true when the user cancels.
		/// </summary>
		public void Begin()
		{
			if(options.ProgramEnabled)
			{
				OnFormThread(delegate { lblstat.Text = "Gathering up files to be deleted (Step 1 of 7)"; });
				InitializeFileData();
				AddTask("Loading Pre-Clean Analasys...");
				OnFormThread(lsttasks.Refresh);
				OnFormThread(System.Windows.Forms.Application.DoEvents);

				if(! DisplayAnalysis())
				{

					success.WriteLine("----------File Deletion----------");
					DeleteTargeted();

					success.WriteLine("--------Empty Recycle Bin--------");
					EmptyRecycleBin();

					success.WriteLine("--------Defragment Drive --------");
					OnFormThread(delegate { lblstat.Text = "Defragmenting hard drive (Step 6 of 7)"; });
					RunDefrag();
					success.WriteLine("Exiting Windows at:" + System.DateTime.Now.ToShortDateString() + System.DateTime.Now.ToShortTimeString());
					// The logs are closed before DoExitWin so their buffered text reaches disk
					// before Windows exits.
					errors.Close();
					success.Close();
					OnFormThread(delegate { lblstat.Text = "Shutting down Windows (Step 7 of 7)"; });
					WinShutDown.DoExitWin(8);
				}
				else
				{
					errors.Close();
					success.Close();
					OnFormThread(delegate { lblstat.Text = "Operation canceled, closing OptiShutdown"; });
				}
				OnFormThread(this.Close);
			}
			else
			{
				//prevent necessity of thread call
				errors.Close();
				success.Close();
				WinShutDown.DoExitWin(8);
				OnFormThread(this.Close);
			}

		
		}

		private void RunDefrag()
		{
			if(options.Defragment)
			{
				AddTask(@"Defragmenting your computer.");
				AddTask(@"This may take a while.");
				AddTask(@"Please be patient...");
				//defragment
				int idx;
				//get each logical drive
				string[] drives = System.IO.Directory.GetLogicalDrives();
				if(drives != null)
				{
					// Drive roots lose their backslash, for example "C:\" becomes "C:", so they
					// can be passed as tool arguments.
					for(idx = 0; idx < drives.Length; idx ++)
						drives[idx] = drives[idx].Trim(new char[] { '\\' });
				}
				try
				{
					//just clear each one whether its local or not.
					for(idx = 0; idx < drives.Length; idx++)
					{
						// Drives are processed one at a time, each waited on. The process is kept
						// in a field so the quit button can kill it.
						defragproc = new System.Diagnostics.Process();
						defragproc.EnableRaisingEvents = true;
						System.Diagnostics.ProcessStartInfo info = new System.Diagnostics.ProcessStartInfo(@"diskeeper", drives[idx]);
						info.CreateNoWindow = true;
						info.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
						defragproc.StartInfo = info;
						AddTask(drives[idx]);
						defragproc.Start();
						defragproc.WaitForExit();
					}
				}
				catch(Exception)
				{
					//we must be using a ?98 system then so use old API to clear it.
					//just clear each one whether its local or not.
					try
					{

						// Any failure of the external tool falls back to the built-in defrag,
						// chosen by OS name. An OS that matches none of these names is not
						// defragmented.
						if(sys.OsName.ToLower().IndexOf(@"windows 98") >= 0 || sys.OsName.ToLower().IndexOf(@"windows 95") >= 0 || sys.OsName.ToLower().IndexOf(@"windows me") >= 0 )
						{
							//try the backup API method
							defragproc = new System.Diagnostics.Process();
							defragproc.EnableRaisingEvents = true;
							System.Diagnostics.ProcessStartInfo info = new System.Diagnostics.ProcessStartInfo(@"defrag"," /all/detailed/noprompt");
							info.CreateNoWindow = true;
							info.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
							defragproc.StartInfo = info;
							AddTask(@"All Physical Drives Are Being Defragmented");
							defragproc.Start();
							defragproc.WaitForExit();
						}

						if(sys.OsName.ToLower().IndexOf(@"windows xp") >= 0)
						{
							for(idx = 0; idx < drives.Length; idx++)
							{
								defragproc = new System.Diagnostics.Process();
								defragproc.EnableRaisingEvents = true;
								System.Diagnostics.ProcessStartInfo info = new System.Diagnostics.ProcessStartInfo(@"defrag",drives[idx] + @" -v"  );
								info.CreateNoWindow = true;
								info.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
								defragproc.StartInfo = info;
								AddTask(drives[idx]);
								defragproc.Start();
								defragproc.WaitForExit();
							}
						}

					}
					catch(Exception ex)
					{
						errors.WriteLine("Defrag Error: " + ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Works depth first: files, then subfolders, then the folder itself. Returns the deleted
		/// paths in that order. Per-item failures are logged, except access errors, which are
		/// skipped silently.
		/// </summary>
		private ArrayList DeleteFolder(DirectoryInfo dir)
		{
			FileInfo[] finfo;
			DirectoryInfo[] subdirs;
			int idx;
			ArrayList logFinal = new ArrayList();

			finfo = dir.GetFiles();
			string name;
			if(finfo.Length > 0)
				for(idx = 0; idx < finfo.Length; idx++)
				{

					try
					{
						name = finfo[idx].FullName;
						finfo[idx].Delete();
						success.WriteLine(name);
						logFinal.Add(name);
					}
					catch(UnauthorizedAccessException)
					{
						//error in directory permissions, skip it.
					}
					catch(System.IO.IOException e)
					{
						errors.WriteLine(e.Message);
					}
					catch(Exception e)
					{
						errors.WriteLine(e.Message);
					}
				}

			subdirs = dir.GetDirectories();
			//run through subfolders
			if(subdirs.Length > 0)
			{
				for(idx = 0; idx < subdirs.Length; idx ++)
				{
					try
					{
						logFinal.AddRange(DeleteFolder(subdirs[idx]));
					}
					catch(UnauthorizedAccessException)
					{
						//error in directory permissions, skip it.
					}
					catch(System.IO.IOException e)
					{
						errors.WriteLine(e.Message);
					}
					catch(Exception e)
					{
						errors.WriteLine(e.Message);
					}
				}
			}

			name = dir.FullName;
			// This call is outside any try, so a folder that is still not empty throws to the
			// caller.
			dir.Delete();
			logFinal.Add(name);

			//return log info
			return logFinal;
		}

		private void DeleteTargeted()
		{
			int idx;
			string bname;
			// Each option is applied on its own. Protection is checked again here, at delete time,
			// not only during gathering.
			if(options.ClearTemps)
			{
				OnFormThread(delegate { lblstat.Text = "Deleting temporary files (Step 3 of 7)"; });
				if(tempfiles.Count > 0)
					for(idx = 0; idx < tempfiles.Count; idx++)
					{
						try
						{
							bname = ((FileInfo)tempfiles[idx]).FullName;
							if(!IsProtectedDirectory(((FileInfo)tempfiles[idx]).Directory))
							{
								((FileInfo)tempfiles[idx]).Delete();
								AddTask("DELETED: " + bname);
								OnFormThread(lsttasks.Refresh);
								success.WriteLine(bname);
							}
							else
							{
								//just log it
								success.WriteLine("PROTECTION NOTICE: " + bname + "Was not deleted because it's parent directory is protected");
							}
						}
						catch(UnauthorizedAccessException)
						{
							//error in directory permissions, skip it.
						}
						catch(System.IO.IOException e)
						{
							errors.WriteLine(e.Message);
						}
						catch(Exception e)
						{
							errors.WriteLine(e.Message);
						}
					}
			}

			if(options.DeleteCookies)
			{
				OnFormThread(delegate { lblstat.Text = "Deleting cookies (Step 4 of 7)"; });
				if(cookies.Count > 0)
					for(idx = 0; idx < cookies.Count; idx++)
					{
						try
						{
							bname = ((FileInfo)cookies[idx]).FullName;
							if(!IsProtectedCookie((FileInfo)cookies[idx]))
							{
								((FileInfo)cookies[idx]).Delete();
								AddTask("DELETED: " + bname);
								OnFormThread(lsttasks.Refresh);
								success.WriteLine(bname);
							}
							else
							{
								success.WriteLine("PROTECTION NOTICE: " + bname + "Because this cookie has a protected source");
							}
						}
						catch(UnauthorizedAccessException)
						{
							//error in directory permissions, skip it.
						}
						catch(System.IO.IOException e)
						{
							errors.WriteLine(e.Message);
						}
						catch(Exception e)
						{
							errors.WriteLine(e.Message);
						}
					}
			}
		}

		private void EmptyRecycleBin()
		{
			if(options.EmptyRecycleBin)
			{
				OnFormThread(delegate { lblstat.Text = "Emptying recycle bin (Step 5 of 7)"; });
				RecycleBin bin = new RecycleBin();
				// The count is read before emptying, so the message shows how many files were
				// there.
				AddTask("Emptying " + bin.TotalNumberOfFiles.ToString() + " files from the recycle bin.");
				OnFormThread(lsttasks.Refresh);
				IntPtr handle = IntPtr.Zero;
				OnFormThread(delegate { handle = this.Handle; });
				bin.EmptyRecycleBin(handle);
			}
			
		}

		private void InitializeFileData()
		{
			AddTask("Gathering Required Information-----");
			//get root sub directories	  
			AddTask("Locating Directories To Clear");
			FindRequiredDirectories(root);
			//get each subdirectories file lists
			LoadTargetFiles();
		}

		private bool DisplayAnalysis()
		{
			 OnFormThread(delegate { lblstat.Text = "Displaying pre-clean analysis (Step 2 of 7)"; });
			frmtotals totals = new frmtotals(tempfiles,cookies,errors);
			OnFormThread(delegate
			{
				this.WindowState = FormWindowState.Minimized;
				totals.ShowDialog();
				this.WindowState = FormWindowState.Normal;
			});
			return totals.DialogCanceled;
		}

		/// <summary>
		/// Searches recursively from the start folder. A folder named temp, temporary internet
		/// files, cookies or recycler (ignoring case) is recorded or skipped and never searched
		/// below, so nested matches are not listed twice.
		/// </summary>
		private void FindRequiredDirectories(string start)
		{
			DirectoryInfo dinfo;
			int idx;
			bool found = false;
			string[] localdirs;
			//the directory exists to delete, we already have the permissions to
			//delete it so just add it to the list.

			localdirs = System.IO.Directory.GetDirectories(start);
			if(localdirs.Length > 0)
				for(idx = 0; idx < localdirs.Length; idx++)
				{
					OnFormThread(System.Windows.Forms.Application.DoEvents); //let the dialog set some info
					try 
					{
						dinfo = new DirectoryInfo(localdirs[idx]);
						// The program's own folder is never searched.
						if(dinfo.FullName != System.Windows.Forms.Application.StartupPath && 
							dinfo.FullName != System.Windows.Forms.Application.ExecutablePath )
						{


							if( dinfo.Name.ToLower() == tempstr || dinfo.Name.ToLower() == tempintstr )
							{
								tempdirs.Add(dinfo);
								//just log them to display feedback
								AddTask("    " + dinfo.FullName);
								OnFormThread(lsttasks.Refresh);
								found = true;

							}

							if( dinfo.Name.ToLower() == cookiesstr )
							{
								cookiedirs.Add(dinfo);
								//just log them to display feedback
								AddTask("    " + dinfo.FullName);
								OnFormThread(lsttasks.Refresh);
								found = true;
							}

							if(dinfo.Name.ToLower() == recycler)
							{
								//we don't need to add it to the list because we empty recycle bin with a different API
								found = true;
							}

							if(found != true)
							{
								FindRequiredDirectories(dinfo.FullName);
							}

							// The flag must be reset, or one match would stop the search in every
							// later sibling.
							found = false; //reset for next iteration
						}//end if(!= app Directory)
					}
					catch(UnauthorizedAccessException e)  //error in directory permissions, skip it.
					{
						errors.WriteLine(e.Message);
					}
					catch(Exception e)
					{
						errors.WriteLine(e.Message);
					}
				}

		}
		//loads up all the file info

		public void LoadTargetFiles()
		{
			int idx;
			//first check temp dirs
			if(tempdirs.Count > 0)
			{
				for(idx = 0; idx < tempdirs.Count; idx++)
				{
					tempfiles.AddRange(FilesFromDirectory(((DirectoryInfo)tempdirs[idx])));
				}
			}

			//check cookie dirs
			ArrayList filels = new ArrayList();
			if(cookiedirs.Count > 0)
			{
				for(idx = 0; idx < cookiedirs.Count; idx++)
				{
					filels =  FilesFromDirectory(((DirectoryInfo)cookiedirs[idx]));
					//eliminate Protected cookies from this list
					if(filels != null)
					{
						// Going back one index after RemoveAt keeps the next item from being
						// skipped. For example, removing index 2 moves item 3 into slot 2, which
						// must be checked next.
						for(int cnt = 0; cnt < filels.Count; cnt ++)
						{
							if(IsProtectedCookie(((FileInfo)filels[cnt])))
							{
								filels.RemoveAt(cnt);
								cnt--;
							}
						}
						cookies.AddRange(filels);
					}

				}
			}
		}

		/// <summary>
		/// Returns every file in the folder and all its subfolders, top folder first. A folder
		/// that cannot be read is logged and left out.
		/// </summary>
		private ArrayList FilesFromDirectory(DirectoryInfo dir)
		{
			ArrayList items = new ArrayList();
			try
			{
				items.AddRange(dir.GetFiles());
				if(dir.GetDirectories().Length > 0)
				{
					for(int idx = 0; idx < dir.GetDirectories().Length; idx++)
					{
						items.AddRange(FilesFromDirectory( (DirectoryInfo)dir.GetDirectories().GetValue(idx)));
					}
				}
			}
			catch(Exception e)
			{
				errors.WriteLine(e.Message);
			}
			return items;
		}

		private void WriteDeletedLog(ArrayList filenames)
		{

			try
			{
				if(filenames.Count > 0)
				{
					for(int idx = 0; idx < filenames.Count; idx++)
					{
						success.WriteLine(Convert.ToString(filenames[idx]));
					}
				}
			}
			catch(UnauthorizedAccessException)
			{
				//error in directory permissions, skip it.
			}
			catch(System.IO.IOException e)
			{
				errors.WriteLine(e.Message);
			}
			finally{ success.Close();}
		}

		private ArrayList DeleteFiles(ArrayList source)
		{

			int idx;
			int idx2;
			string names; //for file logging purposes
			DirectoryInfo[] subdirs;
			FileInfo[] fileinfo;
			ArrayList Success = new ArrayList();

			if(source.Count > 0)
			{
				for(idx = 0; idx < source.Count; idx++)
				{
					try
					{
						//delete files inside the temp directory
						fileinfo = ((DirectoryInfo)source[idx]).GetFiles();
						if(fileinfo.Length > 0)
						{
							for(idx2 = 0; idx2 < fileinfo.Length; idx2++)
							{
								names = fileinfo[idx2].FullName;
								fileinfo[idx2].Delete();
								Success.Add(names);
							}
						}
						//now delete the directory entries
						subdirs = ((DirectoryInfo)source[idx]).GetDirectories();
						if(subdirs.Length > 0)
						{
							for(idx2 = 0; idx2 < subdirs.Length; idx2++)
							{
								//recursive delete on subfolder
								Success.AddRange(DeleteFolder(subdirs[idx2]));
							}
						}
					}
					catch(UnauthorizedAccessException)
					{
						//error in directory permissions, skip it.
					}
					catch(System.IO.IOException e)
					{
						errors.WriteLine(e.Message);
					}
					catch(Exception e)
					{
						errors.WriteLine(e.Message);
					}
				}
			}

			return Success;
		}

		private void btnquit_Click(object sender, System.EventArgs e)
		{

				//kill threads
				if(defragproc != null) //just incase they click this button right when this program loads.
					try
					{
						defragproc.Kill();
					}
					catch(InvalidOperationException)
					{
						//it has already exited
					}
				t.Abort();
			
				this.Close();

		}

		/// <summary>
		/// Adds a line to the task list and selects it. Begin runs on a worker thread, and Mono's
		/// Windows Forms hangs when that thread scrolls the list, so the thread that owns the list
		/// changes it.
		/// </summary>
		private void AddTask(string line)
		{
			OnFormThread(delegate { lsttasks.SelectedIndex = lsttasks.Items.Add(line); });
		}

		/// <summary>
		/// Runs a change of this form or its controls on the thread that owns them. The task list
		/// is asked, since Mono's form answers InvokeRequired false and runs Invoke on the calling
		/// thread.
		/// </summary>
		private void OnFormThread(MethodInvoker change)
		{
			if(lsttasks.InvokeRequired)
				lsttasks.Invoke(change);
			else
				change();
		}

		private void LoadForm(object sender, System.EventArgs e)
		{
			// Starting the worker on Load means the form's controls exist before Begin updates
			// them.
			t.Start();
		}

		private void progressBar1_Click(object sender, System.EventArgs e)
		{
		
		}
	}



}

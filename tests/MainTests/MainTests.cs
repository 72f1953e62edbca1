/*
 * Drives the OptiShutdown program's forms end to end. Each test makes a TestFolder with its own
 * HOME, c:\ folder and current folder, then writes a settings profile with TestFolder.Save. It
 * starts frmmain through Run or frmmain.Main under Ui.Drive, which hands each form that comes on
 * top to the next Step. Afterwards the test checks the files left and the logs that the
 * ExitWindowsEx, diskeeper and browser programs used in tests write in the current folder.
 * Environment variables, the current folder and Ui.Seen are process-wide state that these tests
 * share.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using DALRERA;
using DALRERA.Security.OnewayWrapper;
using OptiShutdown;
using Xunit;
using static MainTests.Ui;

namespace MainTests
{
	/// <summary>The main program's jobs, through frmmain and its forms as the program joins them.</summary>
	public class MainTests
	{
		/// <summary>
		/// Cancels the trial form. While trial days remain, the run goes on to the next form, so
		/// most runs start with this step.
		/// </summary>
		private static readonly Step Continue = On<frmtrial>(f => Click(f, "btncancel"));

		/// <summary>As under a debugger: a control changed from a thread other than its own throws.</summary>
		static MainTests()
		{
			Control.CheckForIllegalCrossThreadCalls = true;
		}

		/// <summary>Creates frmmain and shows it when it is ready, as frmmain.Main does.</summary>
		private static frmmain Run(params Step[] steps)
		{
			frmmain main = null;
			Drive(() =>
			{
				main = new frmmain();
				// A frmmain that is not ready is never shown. The expired-trial and No-prompt
				// tests have no frmmain step and expect IsReadyToRun to be false.
				if (main.IsReadyToRun) main.ShowDialog();
			}, steps);
			return main;
		}

		[Fact]
		public void WithoutSettingsItStartsTheSettingsProgramAndGoesOnWithItsFile()
		{
			using (TestFolder t = new TestFolder())
			{
				// frmmain.Main starts StartupPath + "\\OptiShutdown Settings.exe": Mono's process start
				// reads the backslash as a separator.
				string exe = Path.Combine(Application.StartupPath, "OptiShutdown Settings.exe");
				File.Delete(exe);
				// Main now starts the built settings program under the name it uses, so the real
				// wizard runs.
				Process.Start("ln", "-s \"" + typeof(Settings).Assembly.Location + "\" \"" + exe + "\"").WaitForExit();
				// Stands in for the user: once the wizard has made its file, it saves a profile and closes.
				Thread user = new Thread(delegate()
				{
					while (!File.Exists(TestFolder.SettingsFile)) Thread.Sleep(50);
					Thread.Sleep(2000);
					TestFolder.Save(s => { s.ProgramEnabled = false; s.PromptBeforeRun = false; });
					// Stands in for the user closing the wizard. Any /proc entry whose command
					// line holds the backslash path that Main used is killed, and processes that
					// end or can't be read meanwhile are skipped.
					foreach (string pid in Directory.GetDirectories("/proc").Select(Path.GetFileName).Where(p => p.All(char.IsDigit)))
						try
						{
							if (File.ReadAllText("/proc/" + pid + "/cmdline").Contains(Application.StartupPath + "\\OptiShutdown Settings.exe")) Process.GetProcessById(int.Parse(pid)).Kill();
						}
						catch (Exception) { }
				});
				user.IsBackground = true;
				user.Start();
				Drive(frmmain.Main, Continue);
				user.Join();
				Assert.Contains("ExitWindowsEx flags=8", t.Read("exitwindows.log"));
			}
		}

		[Fact]
		public void TrialGateRefusesKeysOffersPurchaseAndGoesOnInTheTrial()
		{
			using (TestFolder t = new TestFolder())
			{
				TestFolder.Save(s => s.PromptBeforeRun = false);
				// Matches any form. The assertion checks that a refusal message, not the register
				// form again, is what came on top.
				Step closeMessage = On<Form>(f => { Assert.IsNotType<frmregister>(f); f.Close(); });
				frmmain main = Run(
					On<frmtrial>(f =>
					{
						// A fresh HOME holds no trial record, so the first check records today as
						// the first run and 15 - 0 = 15 days are left.
						Assert.Equal("15 Days left on trial evaluation", Find(f, "lbldays").Text);
						Click(f, "btnregapp");
					}),
					On<frmregister>(f => Click(f, "btnok")), // no key
					closeMessage,
					On<frmregister>(f =>
					{
						Find(f, "txtkey").Text = "ABCD-1234-EFGH";
						Click(f, "btnok");
					}),
					closeMessage,
					On<frmtrial>(f =>
					{
						Assert.False(f.AppWasRegistered);
						Click(f, "btnpurchase");
						// The step runs on the form's own loop, so Until pumps messages while the
						// browser writes its log. A plain sleep would block the form.
						Until(() => t.Read("iexplore.log") != "");
						Click(f, "btncancel");
					}),
					On<frmmain>(f => Click(f, "btnquit")));
				Assert.True(main.IsReadyToRun);
				// Each ProcessorId that System.Management gives here is 16 hex digits, 8 for the
				// EDX flags and 8 for the signature. So the ID holds one 16-digit group per
				// processor.
				Assert.Matches(@"^http://www\.vendor\.example/purchase\.php\?ID=([0-9A-F]{16})+\n$", t.Read("iexplore.log"));
			}
		}

		[Fact]
		public void AnExpiredTrialEndsTheRun()
		{
			using (TestFolder t = new TestFolder())
			{
				TestFolder.Save(s => s.PromptBeforeRun = false);
				t.Make("WINDOWS/Temp/a.tmp");
				// First run 15 days ago with a 15-day trial: 15 - 15 = 0 days left, so the trial
				// has run out.
				General.RecordFirstRun("Digital One", "OptiShutdown", DateTime.Today.AddDays(-15), 15);
				frmmain main = Run(On<frmtrial>(f =>
				{
					Assert.Equal("0 Days left on trial evaluation", Find(f, "lbldays").Text);
					Click(f, "btncancel");
				}));
				Assert.False(main.IsReadyToRun);
				Assert.True(File.Exists(Path.Combine(t.Root, "c:\\/WINDOWS/Temp/a.tmp")));
			}
		}

		[Fact]
		public void NoOnThePromptEndsTheRun()
		{
			using (TestFolder t = new TestFolder())
			{
				TestFolder.Save(s => { });
				frmmain main = Run(Continue, On<frmprompt>(f => Click(f, "btnno")));
				Assert.False(main.IsReadyToRun);
			}
		}

		[Fact]
		public void CleanupDeletesWhatIsNotProtectedEmptiesTheBinDefragmentsAndShutsDown()
		{
			using (TestFolder t = new TestFolder())
			{
				// below.tmp goes although Keep/Temp is protected, because protection covers only
				// files directly in that folder.
				string[] gone =
				{
					t.Make("WINDOWS/Temp/a.tmp", new string('a', 1024 * 1024)),
					t.Make("WINDOWS/Temp/temp/nested.tmp"),
					t.Make("Documents and Settings/me/Local Settings/Temporary Internet Files/page.htm"),
					t.Make("Keep/Temp/sub/below.tmp"),
					t.Cookie("Documents and Settings/me/Cookies/me@google[1].txt", "google.com/"),
				};
				string[] kept =
				{
					t.Make("Keep/Temp/keep.tmp"),
					t.Cookie("Documents and Settings/me/Cookies/me@example[1].txt", "example.org/path"),
					t.Make("RECYCLER/temp/bin.tmp"),
					t.Make("Program Files/app.tmp"),
				};
				t.Trash("old.bin", 512 * 1024);
				TestFolder.Save(s =>
				{
					s.ProtectedTempDirectories = new DirectoryInfo[] { new DirectoryInfo(Path.Combine(t.Root, "c:\\/KEEP/temp")) };
					// The protected site has a leading space, upper case and no path, yet the
					// example.org/path cookie is kept. So the comparison ignores case, spaces and
					// the path.
					s.ProtectedCookieSources = new CookieInfo[] { new CookieInfo(t.Cookie("../saved.txt", " EXAMPLE.org/")) };
				});
				Drive(frmmain.Main, Continue, On<frmprompt>(f => Click(f, "btnyes")),
					On<frmtotals>(f =>
					{
						// Temp: a.tmp, nested.tmp, page.htm, both files under Keep/Temp; the protected cookie is left out.
						Assert.Equal(new string[] { "5", "1", "1", "7" }, new string[] { "lbltemptotal", "lblcooktotal", "lblrectotal", "lbltotal" }.Select(n => Find(f, n).Text));
						Assert.Equal("0.5Mb", Find(f, "lblrecsize").Text);
						// The 1 MiB a.tmp plus the 0.5 MiB old.bin give 1.5Mb; the other files are
						// a few bytes each.
						Assert.Equal("1.5Mb", Find(f, "lblttlsize").Text);
						// Waits on the totals form's loop for the countdown to reach eight
						// seconds. The ready check holds this step back until analysis has filled
						// lbltotal.
						Until(() => Find(f, "lbldesc").Text == "Cleanup in 0:8");
					}, f => Find(f, "lbltotal").Text != ""));
				foreach (string p in gone) Assert.False(File.Exists(p), p);
				foreach (string p in kept) Assert.True(File.Exists(p), p);
				Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(t.Root, "home/.local/share/Trash/files")));
				Assert.Equal(string.Join("\n", Directory.GetLogicalDrives().Select(d => d.Trim('\\'))) + "\n", t.Read("diskeeper.log"));
				Assert.Equal("ExitWindowsEx flags=8 reason=0\n", t.Read("exitwindows.log"));
				string log = TestFolder.Log(DALRERA.WinTools.Constants.SuccessLogPath());
				Assert.StartsWith("--------------Progress Log", log);
				// The OS caption comes from PRETTY_NAME through System.Management; Substring(12)
				// skips the 12 characters of "PRETTY_NAME=".
				Assert.Contains("OS: " + File.ReadAllLines("/etc/os-release").First(l => l.StartsWith("PRETTY_NAME=")).Substring(12).Trim('"'), log);
				Assert.Contains(gone[0], log);
				Assert.Contains("PROTECTION NOTICE: " + Path.Combine(t.Root, "c:\\/Keep/Temp/keep.tmp"), log);
				Assert.Contains("Exiting Windows at:", log);
				Assert.StartsWith("--------------Error Log", TestFolder.Log(DALRERA.WinTools.Constants.ErrorLogPath()));
			}
		}

		[Fact]
		public void QuitOnTheAnalysisDeletesNothingAndDoesNotShutDown()
		{
			using (TestFolder t = new TestFolder())
			{
				string temp = t.Make("WINDOWS/Temp/a.tmp");
				string bin = t.Trash("old.bin", 10);
				TestFolder.Save(s => s.PromptBeforeRun = false);
				// Quit is clicked only once analysis has filled the totals, before anything is
				// deleted.
				frmmain main = Run(Continue, On<frmtotals>(f => Click(f, "btnquit"), f => Find(f, "lbltotal").Text != ""));
				Assert.True(File.Exists(temp) && File.Exists(bin));
				Assert.Equal("", t.Read("exitwindows.log") + t.Read("diskeeper.log"));
				Assert.Equal("Operation canceled, closing OptiShutdown", Find(main, "lblstat").Text);
			}
		}

		[Fact]
		public void ADisabledProgramGoesStraightToShutdown()
		{
			using (TestFolder t = new TestFolder())
			{
				string temp = t.Make("WINDOWS/Temp/a.tmp");
				TestFolder.Save(s => { s.ProgramEnabled = false; s.PromptBeforeRun = false; });
				Run(Continue);
				Assert.True(File.Exists(temp));
				Assert.Equal("ExitWindowsEx flags=8 reason=0\n", t.Read("exitwindows.log"));
				Assert.DoesNotContain(typeof(frmtotals), Seen);
			}
		}

		[Fact]
		public void QuitOnTheMainWindowStopsTheDefragmenterAndTheWorker()
		{
			using (TestFolder t = new TestFolder())
			{
				// A diskeeper that takes its time, first on PATH.
				File.WriteAllText(Path.Combine(t.Root, "diskeeper"), "#!/bin/sh\necho started >> diskeeper.log\nsleep 30\necho finished >> diskeeper.log\n");
				Process.Start("chmod", "+x " + Path.Combine(t.Root, "diskeeper")).WaitForExit();
				string path = Environment.GetEnvironmentVariable("PATH");
				// Prepended so this script is found before any other diskeeper. PATH is
				// process-wide, hence the restore in finally.
				Environment.SetEnvironmentVariable("PATH", t.Root + ":" + path);
				try
				{
					TestFolder.Save(s => s.PromptBeforeRun = false);
					DateTime begun = DateTime.Now;
					frmmain main = Run(Continue, On<frmtotals>(f => { }), On<frmmain>(f => Click(f, "btnquit"), f => t.Read("diskeeper.log") != ""));
					// Quit came back before the script's 30 s sleep could end, so nothing waited
					// for it.
					Assert.True(DateTime.Now - begun < TimeSpan.FromSeconds(30));
					Thread.Sleep(1000);
					Assert.Equal("started\n", t.Read("diskeeper.log"));
					Assert.Equal("", t.Read("exitwindows.log"));
					Assert.False(main.Visible);
				}
				finally
				{
					Environment.SetEnvironmentVariable("PATH", path);
				}
			}
		}

		[Fact]
		public void ItDoesNotStartWhileAnotherCopyOrTheSettingsProgramRuns()
		{
			using (TestFolder t = new TestFolder())
			{
				TestFolder.Save(s => { s.ProgramEnabled = false; s.PromptBeforeRun = false; });
				string main = typeof(frmmain).Assembly.Location, settings = typeof(Settings).Assembly.Location;
				foreach (string[] running in new string[][] { new string[] { "OptiShutdown", main }, new string[] { "OptiShutdown Settings", settings } })
				{
					Process first = Start(t, running[0], running[1]);
					try
					{
						// Gives the first copy time to reach its trial form, where it stays
						// because nothing here clicks it.
						Thread.Sleep(5000);
						Process second = Start(t, "OptiShutdown", main);
						// If the second copy started, it would also wait on its trial form, so
						// ending within 20 s means it refused to run.
						Assert.True(second.WaitForExit(20000));
						Assert.False(first.HasExited);
					}
					finally
					{
						first.Kill();
						first.WaitForExit();
					}
				}
			}
		}
	}
}

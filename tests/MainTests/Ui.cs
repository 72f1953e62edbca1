using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using DALRERA;
using Xunit;

namespace MainTests
{
	/// <summary>
	/// A folder of its own for each test: its own HOME, trash and stand-in c:\ drive, and the
	/// current folder, where the stand-ins for diskeeper, the browser and ExitWindowsEx write.
	/// </summary>
	public class TestFolder : IDisposable
	{
		public readonly string Root = Path.Combine(Path.GetTempPath(), "opti-" + Guid.NewGuid().ToString("N"));
		private readonly string olddir = Environment.CurrentDirectory;

		public TestFolder()
		{
			Directory.CreateDirectory(Path.Combine(Root, "c:\\"));
			Environment.SetEnvironmentVariable("HOME", Path.Combine(Root, "home"));
			Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Root, "home/.local/share"));
			Environment.CurrentDirectory = Root;
			// The programs started as processes keep their settings under their own company and
			// product; this process's folder for them is made a link to theirs, so both share one file.
			string data = Path.Combine(Root, "home/.local/share");
			string theirs = Path.Combine(data, "Digital One/OptiShutdown/" + typeof(OptiShutdown.frmmain).Assembly.GetCustomAttributes(typeof(System.Reflection.AssemblyInformationalVersionAttribute), false).Cast<System.Reflection.AssemblyInformationalVersionAttribute>().First().InformationalVersion);
			string mine = Path.Combine(data, Application.CompanyName + "/" + Application.ProductName + "/" + Application.ProductVersion);
			Directory.CreateDirectory(theirs);
			Directory.CreateDirectory(Path.GetDirectoryName(mine));
			Process.Start("ln", "-s \"" + theirs + "\" \"" + mine + "\"").WaitForExit();
			foreach (string log in new string[] { DALRERA.WinTools.Constants.ErrorLogPath(), DALRERA.WinTools.Constants.SuccessLogPath() })
				File.Delete(Application.StartupPath + log);
		}

		/// <summary>Writes a file below the stand-in drive, a folder named c:\ in Root.</summary>
		public string Make(string rel, string text = "x")
		{
			string p = Path.Combine(Path.Combine(Root, "c:\\"), rel);
			Directory.CreateDirectory(Path.GetDirectoryName(p));
			File.WriteAllText(p, text);
			return p;
		}

		/// <summary>An Internet Explorer cookie file: LF lines, the third the site.</summary>
		public string Cookie(string rel, string site)
		{
			return Make(rel, "id\nvalue\n" + site + "\n0\n");
		}

		public string Trash(string name, int bytes)
		{
			string p = Path.Combine(Root, "home/.local/share/Trash/files/" + name);
			Directory.CreateDirectory(Path.GetDirectoryName(p));
			File.WriteAllBytes(p, new byte[bytes]);
			return p;
		}

		public string Read(string name)
		{
			return File.Exists(Path.Combine(Root, name)) ? File.ReadAllText(Path.Combine(Root, name)) : "";
		}

		public static string SettingsFile
		{
			get { return Application.LocalUserAppDataPath + DALRERA.WinTools.Constants.SettingsPath(); }
		}

		public static Settings Save(Action<Settings> change)
		{
			Settings s = new Settings();
			s.SerializeSource = SettingsFile;
			change(s);
			s.SaveToSOAP();
			return s;
		}

		public static string Log(string path)
		{
			return File.ReadAllText(Application.StartupPath + path);
		}

		public void Dispose()
		{
			Environment.CurrentDirectory = olddir;
			Directory.Delete(Root, true);
		}
	}

	/// <summary>What to do with the next form of the given type that comes on top.</summary>
	public class Step
	{
		public Type Type;
		public Action<Form> Act;
		/// <summary>Waited for on the form's own loop, not inside one of its handlers, which a step's own wait would block.</summary>
		public Func<Form, bool> Ready;
	}

	public static class Ui
	{
		public static Step On<T>(Action<T> act, Func<T, bool> ready = null) where T : Form
		{
			return new Step { Type = typeof(T), Act = f => act((T)f), Ready = f => ready == null || ready((T)f) };
		}

		/// <summary>Every form type the last Drive saw open.</summary>
		public static List<Type> Seen = new List<Type>();

		/// <summary>
		/// Runs start, which shows a dialog, and hands each form that comes on top to the next step
		/// for its type, from the form's own message loop. A step that fails, or a minute without a new form,
		/// ends every dialog and fails the test. It runs on a thread of its own, since the program
		/// ends with Application.Exit, which ends that thread's message loops.
		/// </summary>
		public static void Drive(Action start, params Step[] steps)
		{
			Exception failure = null;
			int done = 0;
			Thread th = new Thread(delegate()
			{
				Form last = null;
				DateTime since = DateTime.Now;
				System.Windows.Forms.Timer tmr = new System.Windows.Forms.Timer();
				tmr.Interval = 20;
				Action<Exception> abort = delegate(Exception ex)
				{
					if (failure == null) failure = ex;
					foreach (Form o in Application.OpenForms.Cast<Form>().Reverse().ToArray())
						o.BeginInvoke(new MethodInvoker(o.Close));
					Application.ExitThread();
				};
				tmr.Tick += delegate
				{
					Form f = null;
					foreach (Form o in Application.OpenForms)
					{
						if (!o.Visible || !o.Enabled || o.WindowState == FormWindowState.Minimized) continue;
						f = o;
						if (!Seen.Contains(o.GetType())) Seen.Add(o.GetType());
					}
					if (failure == null && DateTime.Now - since > TimeSpan.FromMinutes(1))
						abort(new TimeoutException("no step for " + (f == null ? "no form" : f.GetType().Name)));
					if (f == null || f == last || done >= steps.Length || failure != null || !steps[done].Type.IsInstanceOfType(f) || !steps[done].Ready(f)) return;
					last = f;
					since = DateTime.Now;
					Action<Form> s = steps[done++].Act;
					f.BeginInvoke(new MethodInvoker(delegate
					{
						try { s(f); }
						catch (Exception ex) { abort(ex); }
					}));
				};
				Seen.Clear();
				tmr.Start();
				try { start(); }
				catch (Exception ex) { if (failure == null) failure = ex; }
				tmr.Dispose();
			});
			th.Start();
			th.Join();
			if (failure != null) throw new Exception("step " + done + " failed", failure);
			Assert.Equal(steps.Length, done);
		}

		public static Control Find(Form f, string name)
		{
			return f.Controls.Find(name, true)[0];
		}

		public static void Click(Form f, string name)
		{
			((Button)Find(f, name)).PerformClick();
		}

		/// <summary>Lets the form's message loop run until the condition holds, for at most a minute.</summary>
		public static void Until(Func<bool> condition)
		{
			DateTime end = DateTime.Now.AddMinutes(1);
			while (!condition())
			{
				if (DateTime.Now > end) throw new TimeoutException();
				Application.DoEvents();
				Thread.Sleep(20);
			}
		}

		/// <summary>Starts a built program under its own process name, as the start command does.</summary>
		public static Process Start(TestFolder t, string program, string exe)
		{
			string launcher = Path.Combine(t.Root, program);
			if (!File.Exists(launcher)) File.Copy("/usr/bin/mono-sgen", launcher);
			Process.Start("chmod", "+x \"" + launcher + "\"").WaitForExit();
			return Process.Start(launcher, "\"" + exe + "\"");
		}
	}
}

// Stand-in for the licence library DALRERA.Security.OnewayWrapper, which can't be had here.
// No registration is ever accepted and no key is made. The trial counts whole days from the first
// run it records under the user's profile (LocalApplicationData/company/product/trial) and runs out
// after the days it is given.
using System;
using System.IO;

namespace DALRERA.Security.OnewayWrapper
{
	public static class General
	{
		/// <summary>Takes the developer password; there is nothing here for it to open.</summary>
		public static void SetDevPassword(string password)
		{
		}

		public static bool AppIsRegistered(string company, string product)
		{
			return false;
		}

		/// <summary>Takes a key for registration, and refuses it.</summary>
		public static bool RegisterApp(string company, string product, string key)
		{
			return false;
		}

		/// <summary>True once the trial of the given days has run out. The first call records the first run.</summary>
		public static bool SharewareLimit(string company, string product, int days)
		{
			string[] rec = Read(company, product);
			if (rec == null)
				Write(company, product, DateTime.Today, days);
			else if (rec[1] != days.ToString())
				Write(company, product, DateTime.Parse(rec[0]), days);
			return AppDaysLeft(company, product) <= 0;
		}

		public static int AppDaysLeft(string company, string product)
		{
			string[] rec = Read(company, product);
			if (rec == null)
				return 0;
			int left = int.Parse(rec[1]) - (int)(DateTime.Today - DateTime.Parse(rec[0])).TotalDays;
			return Math.Max(left, 0);
		}

		/// <summary>Records another first-run date: for tests only.</summary>
		public static void RecordFirstRun(string company, string product, DateTime first, int days)
		{
			Write(company, product, first, days);
		}

		private static string TrialFile(string company, string product)
		{
			return Path.Combine(Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), company), product), "trial");
		}

		private static string[] Read(string company, string product)
		{
			string file = TrialFile(company, product);
			return File.Exists(file) ? File.ReadAllLines(file) : null;
		}

		private static void Write(string company, string product, DateTime first, int days)
		{
			string file = TrialFile(company, product);
			Directory.CreateDirectory(Path.GetDirectoryName(file));
			File.WriteAllLines(file, new string[] { first.ToString("yyyy-MM-dd"), days.ToString() });
		}
	}
}

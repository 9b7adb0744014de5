// Stand-in for C1.Web.Data (data sets on web pages), written from its callers: a
// C1DataSet on a page, and the session and global caches that keep data sets between requests
// as files in the folder that web.config's appSetting "C1DataCacheFolder" names (relative to the
// application root). A cached data set keeps its pending changes.
using System;
using System.Data;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Web;
using System.Web.Configuration;
using System.Web.UI;
using C1.Data;

namespace C1.Web.Data
{
	public class C1WebDataSet : C1DataSet
	{
		public Page WebPage { get; set; }
		// Takes the application's master copy when there is one, else reads the database.
		public override void Fill()
		{
			DataSet master = GlobalCache.Read(DataSetDef);
			if (master != null) Data = master;
			else base.Fill();
		}
		// The application's master copy, when there is one, keeps what was saved; a session's copy
		// is the page's to save.
		public override void Update()
		{
			base.Update();
			if (GlobalCache.Holds(DataSetDef)) GlobalCache.SaveChanges(this);
		}
	}

	static class CacheFile
	{
		static string Folder { get { return Path.Combine(HttpRuntime.AppDomainAppPath, WebConfigurationManager.AppSettings["C1DataCacheFolder"]); } }
		static string PathOf(string name) { return Path.Combine(Folder, name + ".bin"); }
		internal static bool Exists(string name) { return File.Exists(PathOf(name)); }
		internal static DataSet Read(string name)
		{
			lock (typeof(CacheFile))
			{
				if (!Exists(name)) return null;
				using (FileStream file = File.OpenRead(PathOf(name))) return (DataSet)new BinaryFormatter().Deserialize(file);
			}
		}
		internal static void Write(string name, DataSet data)
		{
			lock (typeof(CacheFile))
			{
				Directory.CreateDirectory(Folder);
				using (FileStream file = File.Create(PathOf(name))) new BinaryFormatter().Serialize(file, data);
			}
		}
		internal static void Delete(string pattern)
		{
			lock (typeof(CacheFile))
				if (Directory.Exists(Folder))
					foreach (string file in Directory.GetFiles(Folder, pattern + ".bin")) File.Delete(file);
		}
	}

	// One master copy per data set definition for the application.
	public static class GlobalCache
	{
		// This run's files: a master left behind by an earlier run is never taken.
		static readonly string Prefix = "global-" + Guid.NewGuid().ToString("N") + "-";
		internal static DataSet Read(string dataSetDef) { return CacheFile.Read(Prefix + dataSetDef); }
		internal static bool Holds(string dataSetDef) { return CacheFile.Exists(Prefix + dataSetDef); }
		// The data set, its pending changes included, becomes the master copy.
		public static void SaveChanges(C1WebDataSet dataSet) { CacheFile.Write(Prefix + dataSet.DataSetDef, dataSet.Data); }
		// The next Fill reads the database.
		public static void Remove(C1WebDataSet dataSet) { CacheFile.Delete(Prefix + dataSet.DataSetDef); }
		public static void DeleteFiles(HttpApplication application) { CacheFile.Delete(Prefix + "*"); }
	}

	// One copy per data set definition for each session.
	public static class SessionCache
	{
		static string Name(C1WebDataSet dataSet) { return "session-" + dataSet.WebPage.Session.SessionID + "-" + dataSet.DataSetDef; }
		// Fills the data set from this session's copy; false when there is none.
		public static bool Fill(C1WebDataSet dataSet)
		{
			DataSet data = CacheFile.Read(Name(dataSet));
			if (data != null) dataSet.Data = data;
			return data != null;
		}
		public static void SaveData(C1WebDataSet dataSet)
		{
			CacheFile.Write(Name(dataSet), dataSet.Data);
			dataSet.WebPage.Session[typeof(SessionCache).FullName] = true; // keeps the session (and its id)
		}
		public static void DeleteFiles(HttpApplication application) { CacheFile.Delete("session-" + application.Session.SessionID + "-*"); }
	}
}

/*
 * Finds project or solution files in the current directory tree and runs the Visual Studio IDE on
 * each one. Main parses the arguments into a configOpts object and resolves the devenv path with
 * getBuildProgram, which tries VSINSTALLDIR first and then the registry. It then calls
 * ProcessDirectory, which walks the directory tree and hands each matching file to buildProject.
 * buildProject builds a command string in which '?' separates the program from its arguments and
 * {0} marks the configuration, and doBuild splits that string and runs it. With no arguments, only
 * the usage text is printed.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Collections;
using Microsoft.Win32;

namespace buildSamples
{
	class BuildSamples
	{
		// Because some tools in Visual Studio 2003 are 32 bit tools,
		// special handling must be done to build in a 64 bit
		// environment.
		private static string getBuildProgram(string bpver)
		{
			string bp = null;
			if (bpver == null)
			{
				// No specific version requested.  Thus, see if VS
				// tell us the actual version in use via an environment
				// setting
				bp = System.Environment.GetEnvironmentVariable("VSINSTALLDIR");
				if (bp != null)
				{
					// Found the value.  Build the devenv path from it
					bp = bp + @"\devenv.exe";
					return bp;
				}
				else
				{
					// Environment variable not set.  Drop back to
					// looking for version 7.0 in the registry
					bpver = "7.0";
				}
			}
			// Version-specific lookup: the install directory comes from the InstallDir value under
			// the version's key. "devenv.exe" is appended with no separator, unlike the
			// VSINSTALLDIR branch, which adds a backslash itself.
			RegistryKey pathKey = Registry.LocalMachine;
			RegistryKey regKey = pathKey.OpenSubKey(@"SOFTWARE\Microsoft\VisualStudio\"+bpver);
			bp = (string) regKey.GetValue("InstallDir");
			regKey.Close();
			pathKey.Close();
			return bp+"devenv.exe";
		}
		[STAThread]
		static void Main(string[] args)
		{
			configOpts opts = new configOpts();
			if (args.Length > 0)
			{
				foreach (string arg in args)
				{
					// Arguments are lowercased, so keywords match in any case. Any word that is
					// not a keyword becomes a configuration name; for example, "Debug RELEASE"
					// adds "debug" and "release". If both 7.0 and 7.1 are given, the later one
					// wins.
					string lowarg = arg.ToLower();
					switch (lowarg)
					{
						case "clean":
							opts.clean = true;
							break;
						case "solution":
							opts.project = false;
							break;
						case "migrate":
							opts.migrate = true;
							break;
						case "7.0":
						case "7.1":
							opts.buildProgram = getBuildProgram(lowarg);
							break;
						default:	opts.addConfig(lowarg);	break;
					}
				}
				// Only used when no version argument set the path.
				if (opts.buildProgram == null) opts.buildProgram = getBuildProgram(null);
				opts.ProcessDirectory(".\\");
			}
			else usage();
		}

		/// <summary>
		/// Holds the parsed options. project defaults to true, so project files are searched unless
		/// "solution" is given.
		/// </summary>
		private class configOpts
		{
			public bool clean {get{return m_clean;} set{m_clean = value;}}
			public bool migrate {get{return m_migrate;} set{m_migrate = value;}}
			public bool project {get{return m_project;} set{m_project = value;}}
			public string buildProgram {get{return m_prog;} set{m_prog = value;}}

			public void addConfig(string configName)
			{
				// Duplicates are dropped and order is kept, so builds run in argument order.
				if (!m_configs.Contains(configName)) m_configs.Add(configName);
			}

			bool m_clean = false;
			bool m_project = true;
			bool m_migrate = false;
			string m_prog = null;
			ArrayList m_configs = new ArrayList();

			private void doBuild(string command)
			{
				// For example, "C:\VS\devenv.exe?\"a.csproj\" /build debug" splits into the
				// program path and the argument string.
				string [] parts = command.Split('?');
				Console.WriteLine(parts[0]+" "+parts[1]);
				Process p = new Process();
				p.StartInfo = new ProcessStartInfo(parts[0],parts[1]);
				p.StartInfo.UseShellExecute = false;
				p.Start();
				// Waits for the build to finish, so only one devenv process runs at a time.
				p.WaitForExit();
				p.Close();

			}

			public void buildProject(string projFile)
			{
				// The file path is quoted so that paths containing spaces stay one argument.
				string command = m_prog+"?\""+projFile+"\"";
				// Migrate runs once per file with /migratesettings and ignores configurations.
				if (m_migrate)
				{
					command += " /migratesettings";
					doBuild(command);
				}
				else
				{
				// sample
				// "f:\program files\Microsoft Visual Studio .NET 2003\SDK\SmartDevice\BuildSamples\buildtest.sln"
				//  /rebuild Release
				if (m_clean)
					if (m_configs.Count > 0)
						command += @" /rebuild {0}";
					else
					{
						// With clean and no configurations, a single /clean run is made; with
						// configurations, each gets a /rebuild. Without clean, each configuration
						// gets a /build, so giving no configurations builds nothing.
						command += @" /clean";
						doBuild(command);
					}
				else
					command += @" /build {0}";

				foreach (string config in m_configs)
				{
					// {0} is replaced by each configuration in turn; for example, "debug" and
					// "release" give two runs.
					doBuild( String.Format(command,config));
				}
				}

			}

			public void ProcessDirectory(string targetDirectory)
			{
				// Process the list of files found in the directory.
				string searchPattern = m_project ? "*.*proj" : "*.sln";
				// "*.*proj" matches extensions such as .csproj and .vbproj.
				string [] fileEntries = Directory.GetFiles(targetDirectory, searchPattern);
				foreach(string fileName in fileEntries)
					ProcessFile(fileName);

				// Files in a directory are built before its subdirectories are visited,
				// depth-first.
				string [] subdirEntries = Directory.GetDirectories(targetDirectory);
				foreach(string subdir in subdirEntries)
					ProcessDirectory(subdir);
			}

			public void ProcessFile(string path)
			{
				buildProject(path);
			}
		}

		private static void usage()
		{
		Console.WriteLine("buildSamples [debug] [release] [named] [solution] [clean] [migrate] [7.0] [7.1]\n");
		Console.WriteLine("Builds specified projects (*.*proj) in the current and");
		Console.WriteLine("all subdirectories.\n");

		Console.WriteLine("debug, release, named ... are optional and each indicates");
		Console.WriteLine("the configuration of each project to build.\n");

		Console.WriteLine("Solution indicates builds of solution files instead of projects.\n");

		Console.WriteLine("Clean indicates a rebuild instead of build.\n");

		Console.WriteLine("Migrate indicates that the project/solution should be migrated to a new version build.");
		Console.WriteLine("When invoked, builds do not occur, but the IDE pops up and asks if you wish to complete.");
		Console.WriteLine("the conversion.\n");

		Console.WriteLine("7.0 or 7.1 indicates the Visual Studio version.  7.0 = VS-2002, 7.1 = vs-2003");
		Console.WriteLine("If present, the directory specified by the VSINSTALLDIR environment variable");
		Console.WriteLine("is used to locate the VS IDE, unless overriden by this parameter, in which case");
		Console.WriteLine("the location of the IDE is sought in the registry.  If the environment variable is");
		Console.WriteLine(" not present, then 7.0 is assumed.\n");

		}

	}
}

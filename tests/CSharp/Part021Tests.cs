/*
 * Runs the buildSamples tool under Mono in a scratch folder holding one C# and one VB project, and
 * checks its output. Run controls VSINSTALLDIR and points Mono's registry at run/registry. The IDE
 * therefore comes from the given folder when one is passed. When none is passed, the clean tests
 * still expect the devenv in stubs/devenv/bin. The devenv there prints "devenv: " followed by its
 * arguments, which lets the tests count and read each run.
 */
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using Xunit;

namespace Tests
{
	public class Part021Tests
	{
		// Runs buildSamples under Mono in a new folder holding a.csproj and sub/b.vbproj, with
		// VSINSTALLDIR set to installDir when one is given.
		static string Run(string arguments, string installDir = null)
		{
			var folder = Directory.CreateTempSubdirectory().FullName;
			File.WriteAllText(Path.Combine(folder, "a.csproj"), "");
			Directory.CreateDirectory(Path.Combine(folder, "sub"));
			File.WriteAllText(Path.Combine(folder, "sub", "b.vbproj"), "");
			var start = new ProcessStartInfo("mono", Path.Combine(WebPage.Repo, "021_buildSamples/src/bin/buildSamples.exe") + " " + arguments)
				{ WorkingDirectory = folder, RedirectStandardOutput = true };
			// MONO_IOMAP=all lets Mono resolve paths without regard to case and with backslashes
			// as separators.
			start.Environment["MONO_IOMAP"] = "all";
			start.Environment["MONO_REGISTRY_PATH"] = Path.Combine(WebPage.Repo, "run/registry");
			// Clearing the inherited value keeps the test machine's own environment from choosing
			// the IDE.
			start.Environment.Remove("VSINSTALLDIR");
			if (installDir != null) start.Environment["VSINSTALLDIR"] = installDir;
			using var process = Process.Start(start);
			// Reading all output before WaitForExit avoids a deadlock when the redirected pipe
			// fills up.
			var output = process.StandardOutput.ReadToEnd();
			process.WaitForExit();
			return output;
		}

		[Fact]
		public void WithoutArgumentsPrintsUsage()
		{
			Assert.StartsWith("buildSamples [debug] [release] [named] [solution] [clean] [migrate] [7.0] [7.1]", Run(""));
		}

		[Fact]
		public void BuildsEveryProjectInEveryConfigurationWithTheIdeOfVsInstallDir()
		{
			// The repeated debug still gives one build per project and distinct configuration: two
			// projects times two configurations makes four runs.
			var output = Run("debug release debug", Path.Combine(WebPage.Repo, "stubs/devenv/bin"));
			foreach (var line in new[] { "a.csproj /build debug", "a.csproj /build release", "sub/b.vbproj /build debug", "sub/b.vbproj /build release" })
				Assert.Contains(line, output);
			// Splitting on the prefix gives one more piece than there are runs, hence the -1; four
			// prefixes split into five pieces.
			Assert.Equal(4, output.Split("devenv: ").Length - 1);
		}

		// An IDE whose build takes longer than ten seconds: the next build waits for it.
		[Fact]
		public void EachBuildWaitsForThePreviousOne()
		{
			var ide = Directory.CreateTempSubdirectory().FullName;
			var devenv = Path.Combine(ide, "devenv.exe");
			// The script prints started, sleeps 11 seconds, then prints ended; overlapping runs
			// would show started started ended ended.
			File.WriteAllText(devenv, "#!/bin/sh\necho started; sleep 11; echo ended\n");
			// Without execute permission the script could not be started as devenv.exe.
			File.SetUnixFileMode(devenv, UnixFileMode.UserRead | UnixFileMode.UserWrite | UnixFileMode.UserExecute);
			var output = Run("debug", ide);
			Assert.Equal("started ended started ended", string.Join(" ", Regex.Matches(output, "started|ended")));
		}

		[Fact]
		public void CleanWithoutConfigurationCleansEachProjectOnce()
		{
			var output = Run("clean 7.1");
			Assert.Contains("stubs/devenv/bin/devenv.exe \".\\/a.csproj\" /clean", output);
			// Two runs for two projects: clean with no configuration does not repeat per
			// configuration.
			Assert.Equal(2, output.Split("devenv: ").Length - 1);
		}

		[Fact]
		public void CleanWithConfigurationRebuildsAndMigrateOnlyMigrates()
		{
			Assert.Contains("sub/b.vbproj /rebuild release", Run("clean release 7.0"));
			var migrated = Run("migrate debug 7.0");
			Assert.Contains("a.csproj /migratesettings", migrated);
			// No /build in the output shows that migrate replaces the build step instead of adding
			// to it.
			Assert.DoesNotContain("/build", migrated);
		}
	}
}

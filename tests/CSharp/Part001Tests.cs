/*
 * Runs the data-objects example under Mono, with OLEDB_DATA_DIR set to the shared common folder,
 * and reads all it prints. It then checks that there are nine lines and that the first two give an
 * employee's manager and reports, with (none) where either is empty.
 */
using System.Diagnostics;
using System.IO;
using Xunit;

namespace Tests
{
	public class Part001Tests
	{
		[Fact]
		public void ExamplePrintsEachEmployeeWithManagerAndReportsThroughTheWrappers()
		{
			var start = new ProcessStartInfo("mono", Path.Combine(WebPage.Repo, "001_DataLibraryDataObjects/example/bin/DataObjectsExample.exe"))
				{ RedirectStandardOutput = true };
			start.Environment["OLEDB_DATA_DIR"] = Path.Combine(WebPage.Repo, "common");
			using var process = Process.Start(start);
			// TrimEnd drops the final newline, so the split gives one entry per printed line;
			// without it the count would include an empty last entry.
			var lines = process.StandardOutput.ReadToEnd().TrimEnd().Split('\n');
			Assert.Equal(9, lines.Length);
			Assert.Equal("Nancy Davolio, Sales Representative; manager: Karen Whitfield; reports: (none)", lines[0]);
			Assert.Equal("Andrew Fuller, Vice President, Sales; manager: (none); reports: Karen Whitfield, Jonas Berg", lines[1]);
		}
	}
}

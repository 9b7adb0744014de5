/*
 * Drives the MoreInfo2 grid page through WebPage. Pressing a row's More Info button highlights
 * that row and shows the employee's name, title and notes. The second test first rewrites one
 * employee's notes in the shared database with sqlite3, then expects them back HTML-encoded.
 */
using System.Diagnostics;
using System.Text.RegularExpressions;
using Xunit;

namespace Tests
{
	public class Part019Tests
	{
		// The page binds only on its first request: the second press works from the grid's view state.
		[Fact]
		public void MoreInfoSelectsTheRowAndShowsTheEmployee()
		{
			// Click posts the whole form plus this button's name and value, as a browser does for
			// the submit button pressed.
			var page = WebPage.Open("/019_MoreInfo/MoreInfo/MoreInfo2.aspx").Click("C1WebGrid1$ctl03$btnMoreInfo");
			Assert.Matches("<tr style=\"background-color:#FFCC66;\">\\s*<td><input [^>]*name=\"C1WebGrid1\\$ctl03\\$btnMoreInfo\"[^>]*/></td><td>Helen</td>", page.Html);
			Assert.Contains("<b>Marsh, Helen</b><br>Sales Representative<hr><small>Handles independent delicatessens and speaks fluent Spanish.</small>", page.Html);
			page = page.Click("C1WebGrid1$ctl05$btnMoreInfo");
			Assert.Contains("<b>Whitfield, Karen</b><br>Sales Manager<hr>", page.Html);
			// Exactly one highlighted row after the second press means the earlier selection was
			// cleared, not added to.
			Assert.Single(Regex.Matches(page.Html, "#FFCC66"));
		}

		// The employee's text is shown as text, brackets and ampersands included.
		[Fact]
		public void MoreInfoShowsTheNotesAsWritten()
		{
			var start = new ProcessStartInfo("sqlite3") { WorkingDirectory = WebPage.Repo };
			start.ArgumentList.Add("common/WebGridDemo.mdb");
			start.ArgumentList.Add("UPDATE Employees SET Notes = 'UK & Ireland; write to <peter.osei@example.com>.' WHERE EmployeeID = 4");
			// Waiting for sqlite3 to exit makes sure the update is written before the page reads
			// the database.
			using (var process = Process.Start(start)) process.WaitForExit();
			var page = WebPage.Open("/019_MoreInfo/MoreInfo/MoreInfo2.aspx").Click("C1WebGrid1$ctl04$btnMoreInfo");
			// The &, < and > in the notes must arrive as entities, so the page shows them as text
			// instead of parsing them as markup.
			Assert.Contains("<b>Osei, Peter</b><br>Sales Representative<hr><small>UK &amp; Ireland; write to &lt;peter.osei@example.com&gt;.</small>", page.Html);
		}
	}
}

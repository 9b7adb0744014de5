using System.Text.RegularExpressions;
using Xunit;

namespace Tests
{
	public class Part017Tests
	{
		const string Path = "/017_Merging/MergeGroup/WebForm1.aspx";

		static WebPage View(WebPage page, int index)
		{
			page.Fields["_rblView"] = new[] { "Traditional", "Merged", "Grouped", "Summary" }[index];
			return page.PostBack("_rblView_" + index);
		}

		// Grouped: a header per category with its sales sum above the merged category cell;
		// Summary: the same headers with the category column hidden.
		[Fact]
		public void TheViewsGroupTheSalesByCategory()
		{
			var page = View(WebPage.Open(Path), 2);
			Assert.Matches("<tr [^>]*>\\s*<td colspan=\"2\">Category: Beverages</td><td>\\$11,803.32</td>\\s*</tr><tr>\\s*<td rowspan=\"5\">Beverages</td><td>Cold Brew Coffee</td>", page.Html);
			page = View(page, 3);
			Assert.Matches("<td>Product</td><td>Sales</td>\\s*</tr><tr [^>]*>\\s*<td>Category: Beverages</td><td>\\$11,803.32</td>\\s*</tr><tr>\\s*<td>Cold Brew Coffee</td>", page.Html);
		}

		// Merged: each category cell spans exactly the rows the plain view shows with that category.
		[Fact]
		public void AMergedCellSpansTheRowsOfEqualValue()
		{
			var plain = WebPage.Open(Path);
			var merged = View(plain, 1).Html;
			var spans = Regex.Matches(merged, "<td rowspan=\"(\\d+)\">([^<]+)</td>");
			Assert.Equal(8, spans.Count);
			foreach (Match span in spans)
				Assert.Equal(Regex.Matches(plain.Html, "<td>" + Regex.Escape(span.Groups[2].Value) + "</td>").Count.ToString(), span.Groups[1].Value);
			Assert.DoesNotMatch("<tr>\\s*<td>Beverages</td>", merged);
		}
	}
}

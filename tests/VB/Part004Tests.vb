Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Xunit

Public Class Part004Tests
	Const Path = "/004_Grouping/MergeGroup/MergeGroup.aspx"

	' Countries and salespeople nest under the years with growing indents; an order's lines share
	' one merged order cell and date cell; the check box hides the grouped columns, not the groups.
	<Fact>
	Public Sub GroupsTheInvoicesByYearCountryAndSalespersonAndHidesTheGroupedColumns()
		' Group headers carry the sum of their rows, here $713.80 = 523.60 + 163.20 + 27.00. Each
		' nesting step adds 20px of indent, and the order and date cells span the order's three
		' lines.
		Dim page = WebPage.Open(Path)
		Assert.Matches("<td colspan=""5"" style=""padding-left:20px;"">Italy</td><td>\$713.80</td>\s*</tr><tr [^>]*>\s*<td colspan=""5"" style=""padding-left:40px;"">Andrew Fuller</td><td>\$713.80</td>\s*</tr><tr>\s*<td>2005</td><td>Italy</td><td>Andrew Fuller</td><td rowspan=""3"">5146</td><td rowspan=""3"">3/20/2005</td><td>\$523.60</td>\s*</tr><tr>\s*<td>2005</td><td>Italy</td><td>Andrew Fuller</td><td>\$163.20</td>", page.Html)
		' A browser does not post an unchecked box, so removing its field before posting sends the
		' box as unchecked.
		page.Fields.Remove("_checkShowAll")
		page = page.PostBack("_checkShowAll")
		' Only Order, Date and Extended Price stay as columns, so a year header now spans two
		' cells.
		Assert.Matches("<td>Order</td><td>Date</td><td>Extended Price</td>\s*</tr><tr [^>]*>\s*<td colspan=""2"">Year 2005</td>", page.Html)
		' After the columns are hidden, the merged cells still span three lines, and the
		' salesperson footer repeats the $713.80 sum.
		Assert.Matches("<td rowspan=""3"">5146</td><td rowspan=""3"">3/20/2005</td><td>\$523.60</td>\s*</tr><tr>\s*<td>\$163.20</td>\s*</tr><tr>\s*<td>\$27.00</td>\s*</tr><tr>\s*<td colspan=""2"" style=""padding-left:40px;"">Total for Andrew Fuller</td><td>\$713.80</td>", page.Html)
	End Sub

	<Fact>
	Public Sub EachYearShowsTheSumOfItsExtendedPrices()
		Dim html = WebPage.Open(Path).Html
		' sqlite3 prints one "year|sum" line per year, rounded to cents and restricted to the two
		' salespeople whose invoices the page groups; the lines are split on LF.
		Dim years = DemoDatabase.Query("SELECT strftime('%Y', OrderDate), round(sum(ExtendedPrice), 2) FROM Invoices WHERE Salesperson IN ('Nancy Davolio', 'Andrew Fuller') GROUP BY 1").Split(ChrW(10))
		' Counting the "Year n" cells catches extra year groups that the per-year loop alone would
		' miss.
		Assert.Equal(years.Length, Regex.Matches(html, ">Year \d+</td>").Count)
		For Each line In years
			Dim f = line.Split("|"c)
			' sqlite prints a dot decimal, so the sum is parsed with the invariant culture and
			' then written as en-US currency to read like the page, e.g. 713.8 becomes $713.80.
			Assert.Contains($">Year {f(0)}</td><td>{Decimal.Parse(f(1), CultureInfo.InvariantCulture).ToString("C", New CultureInfo("en-US"))}</td>", html)
		Next
	End Sub
End Class

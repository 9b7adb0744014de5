// Plain stand-in for the C1.Win.C1Report report engine. A report definition file is a small XML:
// <Reports ConnectionString="..."><Report Name="..." Title="..." Query="..."><Field>column</Field>
// ...</Report>...</Reports>. The engine here only names the reports of a file; the viewer
// (C1.Web.C1WebReport) shows them.
using System.Linq;
using System.Xml.Linq;

namespace C1.Win.C1Report
{
	public class C1Report
	{
		// The names of the reports in a definition file, in file order.
		public string[] GetReportInfo(string fileName)
		{
			return XDocument.Load(fileName).Root.Elements("Report").Select(r => (string)r.Attribute("Name")).ToArray();
		}
	}
}

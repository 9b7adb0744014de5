// Plain stand-in for the C1.Web.C1WebReport report viewer. It shows one report of a definition
// file (see C1.Win.C1Report): the report's title and the records of its query, read through
// System.Data.OleDb (a relative Data Source in the file's ConnectionString is taken from the
// file's folder), as a table; paged with a bar of page links, or in a scrolling box.
// ShowPDF answers the request with the same report as a PDF of plain text lines.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml.Linq;

namespace C1.Web.C1WebReport
{
	public class C1WebReport : WebControl, IPostBackEventHandler
	{
		const int RecordsPerPage = 10, LinesPerPdfPage = 50;
		readonly C1.Win.C1Report.C1Report report = new C1.Win.C1Report.C1Report();

		public C1WebReport() : base(HtmlTextWriterTag.Div)
		{
			ReportSource = new ReportSourceSettings(ViewState);
			NavigationBar = new NavigationBarSettings(ViewState);
			Cache = new CacheSettings(ViewState);
		}

		public ReportSourceSettings ReportSource { get; private set; }
		public NavigationBarSettings NavigationBar { get; private set; }
		public CacheSettings Cache { get; private set; }
		public C1.Win.C1Report.C1Report Report { get { return report; } }
		public bool Paged { get { return (bool?)ViewState["Paged"] ?? false; } set { ViewState["Paged"] = value; } }
		public bool Scrollable { get { return (bool?)ViewState["Scrollable"] ?? false; } set { ViewState["Scrollable"] = value; } }
		public bool DrillDown { get { return (bool?)ViewState["DrillDown"] ?? false; } set { ViewState["DrillDown"] = value; } }
		int PageIndex { get { return (int?)ViewState["PageIndex"] ?? 0; } set { ViewState["PageIndex"] = value; } }

		// A page link posts back the page number (from 1).
		public void RaisePostBackEvent(string eventArgument) { PageIndex = int.Parse(eventArgument) - 1; }

		// Reads the chosen report (the first when none is named) and the records of its query;
		// null, with no title and no fields, when the file holds no such report.
		DataTable Run(out string title, out string[] fields)
		{
			string file = Page.MapPath(ReportSource.FileName);
			XElement root = XDocument.Load(file).Root, def = root.Elements("Report").FirstOrDefault(r => ReportSource.ReportName == "" || (string)r.Attribute("Name") == ReportSource.ReportName);
			title = "";
			fields = new string[0];
			if (def == null) return null;
			string connection = Regex.Replace((string)root.Attribute("ConnectionString"), @"(Data Source\s*=\s*)([^;]*)", m => m.Groups[1].Value +
				Path.GetFullPath(Path.Combine(Path.GetDirectoryName(file), m.Groups[2].Value.Trim().Replace('\\', '/'))), RegexOptions.IgnoreCase);
			title = (string)def.Attribute("Title");
			fields = def.Elements("Field").Select(f => f.Value).ToArray();
			var table = new DataTable();
			new OleDbDataAdapter((string)def.Attribute("Query"), connection).Fill(table);
			return table;
		}

		static string Text(object value) { return Convert.ToString(value, CultureInfo.CurrentCulture); }

		protected override void AddAttributesToRender(HtmlTextWriter writer)
		{
			base.AddAttributesToRender(writer);
			if (Scrollable) writer.AddStyleAttribute("overflow", "auto");
			if (Scrollable) writer.AddStyleAttribute("height", Height.IsEmpty ? "300px" : Height.ToString());
		}

		protected override void RenderContents(HtmlTextWriter w)
		{
			string title; string[] fields;
			DataTable table = Run(out title, out fields);
			if (table == null) return;
			int count = table.Rows.Count, pages = Paged ? Math.Max(1, (count + RecordsPerPage - 1) / RecordsPerPage) : 1;
			int page = Math.Min(PageIndex, pages - 1), first = Paged ? page * RecordsPerPage : 0, last = Paged ? Math.Min(count, first + RecordsPerPage) : count;
			w.Write("<h3>" + HttpUtility.HtmlEncode(title) + "</h3>");
			if (Paged && NavigationBar.Visible)
			{
				w.Write("<div class=\"navigation\">Page");
				for (int i = 1; i <= pages; i++)
					w.Write(i == page + 1 ? " <b>" + i + "</b>" : " <a href=\"" + HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackClientHyperlink(this, i.ToString())) + "\">" + i + "</a>");
				w.Write(" of " + pages + "</div>");
			}
			w.Write("<table border=\"1\" cellspacing=\"0\" cellpadding=\"3\"><tr>");
			foreach (string f in fields) w.Write("<th>" + HttpUtility.HtmlEncode(f) + "</th>");
			w.Write("</tr>");
			for (int r = first; r < last; r++)
				w.Write("<tr>" + string.Concat(fields.Select(f => "<td>" + HttpUtility.HtmlEncode(Text(table.Rows[r][f])) + "</td>")) + "</tr>");
			w.Write("</table>");
		}

		// Answers the request with the report as a PDF: the title, then one line a record (an
		// empty page when there is no report).
		public void ShowPDF()
		{
			string title; string[] fields;
			DataTable table = Run(out title, out fields) ?? new DataTable();
			var lines = new List<string[]> { fields };
			lines.AddRange(table.Rows.Cast<DataRow>().Select(r => fields.Select(f => Text(r[f])).ToArray()));
			var pages = new List<string>();
			for (int i = 0; i < lines.Count; i += LinesPerPdfPage)
			{
				var s = new StringBuilder("BT /F1 16 Tf 1 0 0 1 40 750 Tm (" + Escape(title) + ") Tj /F1 9 Tf\n");
				for (int j = i; j < Math.Min(lines.Count, i + LinesPerPdfPage); j++)
					for (int c = 0; c < fields.Length; c++)
						s.AppendFormat("1 0 0 1 {0} {1} Tm ({2}) Tj\n", 40 + c * 530 / fields.Length, 720 - (j - i) * 13, Escape(lines[j][c]));
				pages.Add(s.Append("ET").ToString());
			}
			HttpResponse response = Context.Response;
			response.Clear();
			response.ContentType = "application/pdf";
			response.BinaryWrite(Pdf(pages));
			response.End();
		}

		static string Escape(string s) { return s.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)"); }

		// A PDF with one Helvetica text page per content stream.
		static byte[] Pdf(List<string> contents)
		{
			var o = new List<string> { "<< /Type /Catalog /Pages 2 0 R >>",
				"<< /Type /Pages /Count " + contents.Count + " /Kids [" + string.Join(" ", contents.Select((c, i) => (4 + 2 * i) + " 0 R")) + "] >>",
				"<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>" };
			foreach (string c in contents)
			{
				o.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (o.Count + 2) + " 0 R >>");
				o.Add("<< /Length " + Latin1.GetByteCount(c) + " >>\nstream\n" + c + "\nendstream");
			}
			var pdf = new StringBuilder("%PDF-1.4\n");
			var offsets = new List<int>();
			for (int i = 0; i < o.Count; i++) { offsets.Add(pdf.Length); pdf.Append(i + 1).Append(" 0 obj\n").Append(o[i]).Append("\nendobj\n"); }
			int xref = pdf.Length;
			pdf.Append("xref\n0 " + (o.Count + 1) + "\n0000000000 65535 f \n");
			foreach (int off in offsets) pdf.Append(off.ToString("D10") + " 00000 n \n");
			pdf.Append("trailer\n<< /Size " + (o.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
			return Latin1.GetBytes(pdf.ToString());
		}

		static readonly Encoding Latin1 = Encoding.GetEncoding(28591);
	}

	// The definition file (relative to the page) and the name of the report in it.
	public class ReportSourceSettings
	{
		readonly StateBag state;
		internal ReportSourceSettings(StateBag state) { this.state = state; }
		public string FileName { get { return (string)state["FileName"] ?? ""; } set { state["FileName"] = value; } }
		public string ReportName { get { return (string)state["ReportName"] ?? ""; } set { state["ReportName"] = value; state.Remove("PageIndex"); } }
	}

	public class NavigationBarSettings
	{
		readonly StateBag state;
		internal NavigationBarSettings(StateBag state) { this.state = state; }
		public bool Visible { get { return (bool?)state["NavigationBar"] ?? true; } set { state["NavigationBar"] = value; } }
	}

	// Kept only: the report is read again for every request.
	public class CacheSettings
	{
		readonly StateBag state;
		internal CacheSettings(StateBag state) { this.state = state; }
		public bool Enabled { get { return (bool?)state["Cache"] ?? true; } set { state["Cache"] = value; } }
	}
}

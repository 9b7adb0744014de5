// Stand-in for the columns of ComponentOne's C1.Web.C1WebGrid grid control (bound and
// template columns and their collection), written from the pages that use it.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace C1.Web.C1WebGrid
{
	// A column fills its cell of every row the grid builds; the header cell shows HeaderText,
	// as a sort link when the grid allows sorting and the column has a SortExpression.
	[ParseChildren(true)]
	public abstract class C1Column
	{
		public string HeaderText { get; set; } = "";
		public string SortExpression { get; set; } = "";

		internal virtual void InitializeCell(TableCell cell, C1GridItem item, C1WebGrid grid)
		{
			if (item.ItemType != C1ListItemType.Header) return;
			if (grid.AllowSorting && SortExpression != "")
				cell.Controls.Add(new LinkButton { Text = HeaderText, CommandName = "Sort", CommandArgument = SortExpression, CausesValidation = false });
			else
				cell.Text = HeaderText;
		}
	}

	// Shows DataField of the row's data item (through ValueList when it holds the value's text,
	// then DataFormatString); a text box in the edit row unless ReadOnly.
	public class C1BoundColumn : C1Column
	{
		public string DataField { get; set; } = "";
		public string DataFormatString { get; set; } = "";
		public bool ReadOnly { get; set; }
		public IDictionary ValueList { get; set; }

		internal override void InitializeCell(TableCell cell, C1GridItem item, C1WebGrid grid)
		{
			base.InitializeCell(cell, item, grid);
			if (item.ItemIndex < 0) return;
			var box = item.ItemType == C1ListItemType.EditItem && !ReadOnly ? new TextBox() : null;
			if (box != null) cell.Controls.Add(box);
			cell.DataBinding += delegate
			{
				object value = DataBinder.GetPropertyValue(item.DataItem, DataField);
				string text = Convert.ToString(value);
				if (box != null) { box.Text = text; return; }
				if (ValueList != null && ValueList.Contains(text)) text = Convert.ToString(ValueList[text]);
				else if (DataFormatString != "" && value != DBNull.Value) text = string.Format(DataFormatString, value);
				cell.Text = text == "" ? "&nbsp;" : text;
			};
		}
	}

	// Instantiates ItemTemplate in data rows, EditItemTemplate (or else ItemTemplate) in the
	// edit row; the templates' controls bind with the row as their Container.
	public class C1TemplateColumn : C1Column
	{
		[PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(C1GridItem))]
		public ITemplate ItemTemplate { get; set; }

		[PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(C1GridItem))]
		public ITemplate EditItemTemplate { get; set; }

		internal override void InitializeCell(TableCell cell, C1GridItem item, C1WebGrid grid)
		{
			base.InitializeCell(cell, item, grid);
			if (item.ItemIndex < 0) return;
			ITemplate template = item.ItemType == C1ListItemType.EditItem && EditItemTemplate != null ? EditItemTemplate : ItemTemplate;
			if (template != null) template.InstantiateIn(cell);
		}
	}

	public class C1ColumnCollection : Collection<C1Column>
	{
		// The bound column showing the named data field.
		public C1Column ColumnByName(string name)
		{
			foreach (C1Column column in this)
				if (column is C1BoundColumn && string.Equals(((C1BoundColumn)column).DataField, name, StringComparison.OrdinalIgnoreCase)) return column;
			return null;
		}
	}
}

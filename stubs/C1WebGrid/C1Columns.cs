// Stand-in for the columns of the C1.Web.C1WebGrid grid control (bound and
// template columns, their grouping settings and their collection), written from the pages
// that use it.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace C1.Web.C1WebGrid
{
	public enum RowMergeEnum { None, Free }
	public enum AggregateEnum { None, Sum, Custom }
	public enum GroupPositionEnum { None, Header, HeaderAndFooter, FooterInHeader }

	// A column fills its cell of every row the grid builds; the header cell shows HeaderText,
	// as a sort link when the grid allows sorting and the column has a SortExpression.
	// Visible, RowMerge, Aggregate and GroupInfo are kept in the grid's view state.
	[ParseChildren(true)]
	public abstract class C1Column
	{
		public string HeaderText { get; set; } = "";
		public string SortExpression { get; set; } = "";
		public bool Visible { get; set; } = true;
		public RowMergeEnum RowMerge { get; set; }
		public AggregateEnum Aggregate { get; set; }
		[PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public C1GroupInfo GroupInfo { get; } = new C1GroupInfo();

		// The row's value in this column, and a value as the column shows it.
		internal virtual object Value(object dataItem) { return null; }
		internal virtual string Format(object value) { return Convert.ToString(value); }

		internal object[] Save(int declared)
		{
			return new object[] { declared, Visible, (int)RowMerge, (int)Aggregate, (int)GroupInfo.Position, GroupInfo.HeaderText, GroupInfo.FooterText, ((IStateManager)GroupInfo.HeaderStyle).SaveViewState() };
		}

		internal void Load(object[] state)
		{
			Visible = (bool)state[1];
			RowMerge = (RowMergeEnum)state[2];
			Aggregate = (AggregateEnum)state[3];
			GroupInfo.Position = (GroupPositionEnum)state[4];
			GroupInfo.HeaderText = (string)state[5];
			GroupInfo.FooterText = (string)state[6];
			((IStateManager)GroupInfo.HeaderStyle).LoadViewState(state[7]);
		}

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

		internal override object Value(object dataItem) { return DataBinder.GetPropertyValue(dataItem, DataField); }

		internal override string Format(object value)
		{
			string text = Convert.ToString(value);
			if (ValueList != null && ValueList.Contains(text)) return Convert.ToString(ValueList[text]);
			return DataFormatString != "" && value != DBNull.Value ? string.Format(DataFormatString, value) : text;
		}

		internal override void InitializeCell(TableCell cell, C1GridItem item, C1WebGrid grid)
		{
			base.InitializeCell(cell, item, grid);
			if (item.ItemIndex < 0) return;
			var box = item.ItemType == C1ListItemType.EditItem && !ReadOnly ? new TextBox() : null;
			if (box != null) cell.Controls.Add(box);
			cell.DataBinding += delegate
			{
				object value = Value(item.DataItem);
				if (box != null) { box.Text = Convert.ToString(value); return; }
				string text = Format(value);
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

	// How the column groups the rows: where its group rows go, their texts ({0} stands for the
	// group's value) and the style of its group headers.
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class C1GroupInfo
	{
		public GroupPositionEnum Position { get; set; }
		public string HeaderText { get; set; } = "{0}";
		public string FooterText { get; set; } = "{0}";
		[PersistenceMode(PersistenceMode.InnerProperty)] public TableItemStyle HeaderStyle { get; } = new TableItemStyle();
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

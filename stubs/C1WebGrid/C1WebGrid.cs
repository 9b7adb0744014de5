// Stand-in for ComponentOne's C1.Web.C1WebGrid grid control (assembly C1.Web.C1WebGrid),
// written from the pages that use it: binding, declared columns, paging (also custom),
// sorting, editing, selection and row commands, with its rows kept across postbacks.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace C1.Web.C1WebGrid
{
	[ParseChildren(true), PersistChildren(false)]
	public class C1WebGrid : WebControl, INamingContainer
	{
		readonly C1ColumnCollection columns = new C1ColumnCollection();
		readonly List<C1GridItem> rows = new List<C1GridItem>();
		readonly List<C1GridItem> items = new List<C1GridItem>();

		public C1WebGrid() : base(HtmlTextWriterTag.Table) { }

		public event C1ItemEventHandler ItemCreated, ItemDataBound;
		public event C1PageChangedEventHandler PageIndexChanged;
		public event C1SortCommandEventHandler SortCommand;
		public event C1CommandEventHandler EditCommand, UpdateCommand, CancelCommand, ItemCommand;

		[PersistenceMode(PersistenceMode.InnerProperty)] public C1ColumnCollection Columns { get { return columns; } }
		[PersistenceMode(PersistenceMode.InnerProperty)] public TableItemStyle HeaderStyle { get; } = new TableItemStyle();
		[PersistenceMode(PersistenceMode.InnerProperty)] public TableItemStyle ItemStyle { get; } = new TableItemStyle();
		[PersistenceMode(PersistenceMode.InnerProperty)] public TableItemStyle AlternatingItemStyle { get; } = new TableItemStyle();
		[PersistenceMode(PersistenceMode.InnerProperty)] public TableItemStyle SelectedItemStyle { get; } = new TableItemStyle();
		[PersistenceMode(PersistenceMode.InnerProperty)] public TableItemStyle PagerStyle { get; } = new TableItemStyle();

		public object DataSource { get; set; }
		public string DataMember { get; set; } = "";
		public string DataKeyField { get; set; } = "";
		public bool AllowSorting { get; set; }
		public bool AllowPaging { get; set; }
		public bool AllowCustomPaging { get; set; }
		public int PageSize { get; set; } = 10;
		public int CurrentPageIndex { get { return Get("page", 0); } set { ViewState["page"] = value; } }
		public int VirtualItemCount { get { return Get("virtual", 0); } set { ViewState["virtual"] = value; } }
		public int EditItemIndex { get { return Get("edit", -1); } set { ViewState["edit"] = value; } }
		public int SelectedIndex { get { return Get("selected", -1); } set { ViewState["selected"] = value; } }
		public DataKeyCollection DataKeys { get { return new DataKeyCollection((ArrayList)ViewState["keys"] ?? new ArrayList()); } }
		public IList<C1GridItem> Items { get { EnsureChildControls(); return items; } }
		public override ControlCollection Controls { get { EnsureChildControls(); return base.Controls; } }

		T Get<T>(string key, T otherwise) { object value = ViewState[key]; return value == null ? otherwise : (T)value; }

		public override void DataBind()
		{
			OnDataBinding(EventArgs.Empty);
			ChildControlsCreated = true;
			ClearChildViewState();
			var data = new List<object>();
			foreach (object row in Source()) data.Add(row);
			int count = AllowCustomPaging ? VirtualItemCount : data.Count;
			ViewState["pages"] = AllowPaging ? Math.Max(1, (count + PageSize - 1) / PageSize) : 1;
			if (AllowPaging && !AllowCustomPaging) data = data.GetRange(Math.Min(data.Count, CurrentPageIndex * PageSize), Math.Max(0, Math.Min(PageSize, data.Count - CurrentPageIndex * PageSize)));
			var keys = new ArrayList();
			if (DataKeyField != "") foreach (object row in data) keys.Add(DataBinder.GetPropertyValue(row, DataKeyField));
			ViewState["keys"] = keys;
			var types = new List<C1ListItemType> { C1ListItemType.Header };
			for (int i = 0; i < data.Count; i++)
				types.Add(i == EditItemIndex ? C1ListItemType.EditItem : i % 2 == 1 ? C1ListItemType.AlternatingItem : C1ListItemType.Item);
			if (AllowPaging) types.Add(C1ListItemType.Pager);
			CreateRows(types, data);
		}

		// The bound rows: a DataSet gives its DataMember table (or its first), a table its
		// default view. A view that the page left unsorted is sorted (in a copy) by the column
		// last clicked, a second click on the same column reversing it.
		IEnumerable Source()
		{
			object source = DataSource;
			var set = source as DataSet;
			if (set != null) source = DataMember == "" ? set.Tables[0] : set.Tables[DataMember];
			if (source is DataTable) source = ((DataTable)source).DefaultView;
			var view = source as DataView;
			string sort = (string)ViewState["sort"];
			if (view != null && view.Sort == "" && sort != null)
			{
				if (Get("desc", false)) sort = string.Join(",", Array.ConvertAll(sort.Split(','), Reverse));
				source = new DataView(view.Table, view.RowFilter, sort, view.RowStateFilter);
			}
			return (IEnumerable)source ?? new object[0];
		}

		static string Reverse(string field)
		{
			field = field.Trim();
			if (field.EndsWith(" desc", StringComparison.OrdinalIgnoreCase)) return field.Substring(0, field.Length - 5);
			if (field.EndsWith(" asc", StringComparison.OrdinalIgnoreCase)) field = field.Substring(0, field.Length - 4);
			return field + " DESC";
		}

		// On a postback the rows come back from view state: the same rows are built again
		// (without data) and their controls take back what they held.
		protected override void LoadViewState(object savedState) { base.LoadViewState(savedState); ChildControlsCreated = false; }

		protected override void CreateChildControls()
		{
			var types = (string)ViewState["rows"];
			if (types != null) CreateRows(Array.ConvertAll(types.ToCharArray(), c => (C1ListItemType)(c - '0')), null);
		}

		// Builds every row in one place: cells filled by the columns (the pager's one cell by
		// the grid), ItemCreated, then with data the row's binding and ItemDataBound.
		void CreateRows(IList<C1ListItemType> types, List<object> data)
		{
			base.Controls.Clear();
			rows.Clear();
			items.Clear();
			var saved = new char[types.Count];
			for (int r = 0; r < types.Count; r++)
			{
				C1ListItemType type = types[r];
				saved[r] = (char)('0' + (int)type);
				bool isData = type == C1ListItemType.Item || type == C1ListItemType.AlternatingItem || type == C1ListItemType.EditItem;
				var row = new C1GridItem(isData ? items.Count : -1, type);
				if (isData && data != null) row.DataItem = data[items.Count];
				if (type == C1ListItemType.Pager) CreatePager(row);
				else foreach (C1Column column in columns)
					{
						var cell = new TableCell();
						row.Cells.Add(cell);
						column.InitializeCell(cell, row, this);
					}
				ItemCreated?.Invoke(this, new C1ItemEventArgs(row));
				base.Controls.Add(row);
				rows.Add(row);
				if (isData) items.Add(row);
				if (data == null) continue;
				row.DataBind();
				ItemDataBound?.Invoke(this, new C1ItemEventArgs(row));
			}
			ViewState["rows"] = new string(saved);
		}

		// One cell: a link for every other page, a label for the current one, a space between.
		void CreatePager(C1GridItem row)
		{
			var cell = new TableCell { ColumnSpan = Math.Max(1, columns.Count) };
			row.Cells.Add(cell);
			for (int page = 0, pages = Get("pages", 1); page < pages; page++)
			{
				if (page > 0) cell.Controls.Add(new LiteralControl("&nbsp;"));
				string number = (page + 1).ToString();
				if (page == CurrentPageIndex) cell.Controls.Add(new Label { Text = number });
				else cell.Controls.Add(new LinkButton { Text = number, CommandName = "Page", CommandArgument = number, CausesValidation = false });
			}
		}

		protected override bool OnBubbleEvent(object source, EventArgs args)
		{
			var e = args as C1CommandEventArgs;
			if (e == null) return false;
			string argument = Convert.ToString(e.CommandArgument);
			switch (e.CommandName.ToLowerInvariant())
			{
				case "sort":
					ViewState["desc"] = argument == (string)ViewState["sort"] && !Get("desc", false);
					ViewState["sort"] = argument;
					SortCommand?.Invoke(this, new C1SortCommandEventArgs(e.CommandSource, argument));
					break;
				case "page": PageIndexChanged?.Invoke(this, new C1PageChangedEventArgs(e.CommandSource, int.Parse(argument) - 1)); break;
				case "edit": EditCommand?.Invoke(this, e); break;
				case "update": UpdateCommand?.Invoke(this, e); break;
				case "cancel": CancelCommand?.Invoke(this, e); break;
				default: ItemCommand?.Invoke(this, e); break;
			}
			return true;
		}

		// Styles go on at render time, so a selection made without rebinding shows too.
		protected override void RenderContents(HtmlTextWriter writer)
		{
			foreach (C1GridItem row in rows)
			{
				if (row.ItemIndex >= 0 && row.ItemIndex == SelectedIndex) row.MergeStyle(SelectedItemStyle);
				if (row.ItemType == C1ListItemType.AlternatingItem) row.MergeStyle(AlternatingItemStyle);
				row.MergeStyle(row.ItemType == C1ListItemType.Header ? HeaderStyle : row.ItemType == C1ListItemType.Pager ? PagerStyle : ItemStyle);
				row.RenderControl(writer);
			}
		}
	}
}

// Stand-in for the rows and event arguments of the C1.Web.C1WebGrid grid control,
// written from the pages that use it (also the grouping rows and the grouping events).
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace C1.Web.C1WebGrid
{
	public enum C1ListItemType { Header, Item, AlternatingItem, EditItem, Pager, GroupHeader, GroupFooter }
	public enum GroupMoveEnum { GroupAdded, GroupRemoved, Move }

	// One row of the grid: the header, a data row (ItemIndex counts the data rows of the page),
	// a group header or footer, or the pager. Commands of the controls inside reach the grid with this row attached.
	public class C1GridItem : TableRow, INamingContainer
	{
		public C1GridItem(int itemIndex, C1ListItemType itemType) { ItemIndex = itemIndex; ItemType = itemType; }

		public int ItemIndex { get; private set; }
		public C1ListItemType ItemType { get; private set; }
		public object DataItem { get; set; }

		protected override bool OnBubbleEvent(object source, EventArgs args)
		{
			var e = args as CommandEventArgs;
			if (e == null) return false;
			RaiseBubbleEvent(this, new C1CommandEventArgs(this, source, e));
			return true;
		}
	}

	public class C1ItemEventArgs : EventArgs
	{
		public C1ItemEventArgs(C1GridItem item) { Item = item; }
		public C1GridItem Item { get; private set; }
	}

	public class C1CommandEventArgs : CommandEventArgs
	{
		public C1CommandEventArgs(C1GridItem item, object source, CommandEventArgs e) : base(e) { Item = item; CommandSource = source; }
		public C1GridItem Item { get; private set; }
		public object CommandSource { get; private set; }
	}

	public class C1PageChangedEventArgs : EventArgs
	{
		public C1PageChangedEventArgs(object source, int newPageIndex) { CommandSource = source; NewPageIndex = newPageIndex; }
		public object CommandSource { get; private set; }
		public int NewPageIndex { get; private set; }
	}

	public class C1SortCommandEventArgs : EventArgs
	{
		public C1SortCommandEventArgs(object source, string sortExpression) { CommandSource = source; SortExpression = sortExpression; }
		public object CommandSource { get; private set; }
		public string SortExpression { get; private set; }
	}

	// A group header or footer row (or, for GroupAggregate, its cell of one column): the group's
	// value as text, its first and last item (indexes into Items) and the text to show.
	public class C1GroupTextEventArgs : EventArgs
	{
		public C1GroupTextEventArgs(C1ListItemType itemType, string groupText, int start, int end) { ItemType = itemType; GroupText = groupText; StartItemIndex = start; EndItemIndex = end; }
		public C1ListItemType ItemType { get; private set; }
		public string GroupText { get; private set; }
		public int StartItemIndex { get; private set; }
		public int EndItemIndex { get; private set; }
		public string Text { get; set; } = "";
	}

	public class C1GroupColMoveEventArgs : EventArgs
	{
		public C1GroupColMoveEventArgs(GroupMoveEnum groupMove, C1Column column) { GroupMove = groupMove; Column = column; }
		public GroupMoveEnum GroupMove { get; private set; }
		public C1Column Column { get; private set; }
	}

	public class C1ColMoveEventArgs : EventArgs { }

	public delegate void C1GroupTextEventHandler(object sender, C1GroupTextEventArgs e);
	public delegate void C1GroupAggregateEventHandler(object sender, C1GroupTextEventArgs e);
	public delegate void C1GroupColMoveEventHandler(object source, C1GroupColMoveEventArgs e);
	public delegate void C1ColMoveEventHandler(object source, C1ColMoveEventArgs e);
	public delegate void C1ItemEventHandler(object sender, C1ItemEventArgs e);
	public delegate void C1CommandEventHandler(object sender, C1CommandEventArgs e);
	public delegate void C1PageChangedEventHandler(object sender, C1PageChangedEventArgs e);
	public delegate void C1SortCommandEventHandler(object sender, C1SortCommandEventArgs e);
}

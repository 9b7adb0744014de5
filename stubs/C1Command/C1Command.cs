// Stand-in for the C1.Web.C1Command web menu: menus and submenus render as nested lists, each
// item as a postback link that raises its Click. Items and submenus added at run time are
// counted in view state and built again on postback, so they stay.
using System;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace C1.Web.C1Command
{
	[ParseChildren(false), PersistChildren(true)]
	public abstract class C1MenuBase : WebControl
	{
		protected C1MenuBase() : base(HtmlTextWriterTag.Ul) { }

		int Added { get { return (int?)ViewState["added"] ?? 0; } set { ViewState["added"] = value; } }

		C1MenuItem NewItem(int n)
		{
			var item = new C1MenuItem { ID = ID + "_" + n };
			Controls.Add(item);
			return item;
		}

		public C1MenuItem AddItem(string text)
		{
			var item = NewItem(Added++);
			item.Text = text;
			return item;
		}

		protected override void LoadViewState(object savedState)
		{
			base.LoadViewState(savedState);
			for (int n = 0; n < Added; n++) NewItem(n);
		}
	}

	public class C1WebMenu : C1MenuBase { }

	public class C1SubMenu : C1MenuBase { }

	public class C1MenuItem : Control, IPostBackEventHandler
	{
		public string Text { get { return (string)ViewState["Text"] ?? ""; } set { ViewState["Text"] = value; } }

		public event EventHandler Click;

		public C1SubMenu SubMenu { get { return Controls.OfType<C1SubMenu>().FirstOrDefault(); } }

		// A new submenu takes the place of the one the item had.
		public void AddSubMenu()
		{
			if (SubMenu != null) Controls.Remove(SubMenu);
			Controls.Add(new C1SubMenu { ID = ID + "_sub" });
			ViewState["sub"] = true;
		}

		protected override void LoadViewState(object savedState)
		{
			base.LoadViewState(savedState);
			if (ViewState["sub"] != null) AddSubMenu();
		}

		public void RaisePostBackEvent(string eventArgument)
		{
			if (Click != null) Click(this, EventArgs.Empty);
		}

		protected override void Render(HtmlTextWriter writer)
		{
			writer.RenderBeginTag(HtmlTextWriterTag.Li);
			writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(this, ""));
			writer.RenderBeginTag(HtmlTextWriterTag.A);
			writer.WriteEncodedText(Text);
			writer.RenderEndTag();
			RenderChildren(writer);
			writer.RenderEndTag();
		}
	}
}

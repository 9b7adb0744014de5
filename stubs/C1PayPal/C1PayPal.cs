// Plain stand-in for the C1.Web.C1PayPal payment buttons. The real ones send the buyer to a
// payment service; this one reaches none: a button shows its item and, when pressed, says that
// nothing was paid.
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace C1.Web.C1PayPal
{
	public abstract class C1PayPalButton : WebControl, IPostBackEventHandler
	{
		protected C1PayPalButton() : base(HtmlTextWriterTag.Span) { }

		public string ItemName { get { return (string)ViewState["ItemName"] ?? ""; } set { ViewState["ItemName"] = value; } }
		public string ItemNumber { get { return (string)ViewState["ItemNumber"] ?? ""; } set { ViewState["ItemNumber"] = value; } }
		public string Amount { get { return (string)ViewState["Amount"] ?? ""; } set { ViewState["Amount"] = value; } }

		protected abstract string Action { get; }

		// Set when the button was pressed on this request; no payment service answers, so
		// the purchase stays unpaid.
		public bool Pressed { get; private set; }

		public void RaisePostBackEvent(string eventArgument) { Pressed = true; }

		protected override void RenderContents(HtmlTextWriter writer)
		{
			string caption = ItemName.Length == 0 ? Action : Action + ": " + ItemName + " (" + ItemNumber + ") $" + Amount;
			writer.AddAttribute(HtmlTextWriterAttribute.Type, "submit");
			writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
			writer.AddAttribute(HtmlTextWriterAttribute.Value, caption);
			writer.RenderBeginTag(HtmlTextWriterTag.Input);
			writer.RenderEndTag();
			if (Pressed)
			{
				writer.AddAttribute(HtmlTextWriterAttribute.Class, "unpaid");
				writer.RenderBeginTag(HtmlTextWriterTag.Span);
				writer.WriteEncodedText(" Not paid: no payment service is reachable.");
				writer.RenderEndTag();
			}
		}
	}

	public class C1AddToCart : C1PayPalButton { protected override string Action { get { return "Add to cart"; } } }
	public class C1PurchaseItem : C1PayPalButton { protected override string Action { get { return "Buy now"; } } }
	public class C1CartCheckout : C1PayPalButton { protected override string Action { get { return "Check out"; } } }
}

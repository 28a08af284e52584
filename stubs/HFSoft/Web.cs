// Stand-in for the HFSoft web library (HFSoft.Web, HFSoft.Web.Scripts): the toolbar and scripts FrmNew uses.
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace HFSoft.Web
{
	public delegate void EventToolBarItemClick(object source, ItemClickArgs e);

	public class ItemClickArgs : EventArgs
	{
		public ItemClickArgs(Button item)
		{
			Item = item;
		}

		public Button Item { get; private set; }
	}

	public class Button
	{
		public Button(string text)
		{
			Text = text;
		}

		public string Text { get; set; }
		public bool IsPostBack { get; set; }
		public string ClientScript { get; set; }
		public string Tag { get; set; }
	}

	/// <summary>
	/// One HTML button a Button. The buttons are kept in view state, so those added on the first
	/// request are there on postbacks.
	/// </summary>
	public class ToolBar : WebControl, IPostBackEventHandler
	{
		private List<Button> buttons = new List<Button>();

		public event EventToolBarItemClick ItemClick;

		public List<Button> Buttons
		{
			get { return buttons; }
		}

		protected override void LoadViewState(object savedState)
		{
			Pair state = (Pair)savedState;
			base.LoadViewState(state.First);
			buttons.Clear();
			foreach (object[] b in (object[])state.Second)
				buttons.Add(new Button((string)b[0]) { IsPostBack = (bool)b[1], ClientScript = (string)b[2], Tag = (string)b[3] });
		}

		protected override object SaveViewState()
		{
			return new Pair(base.SaveViewState(), buttons.ConvertAll(b => (object)new object[] { b.Text, b.IsPostBack, b.ClientScript, b.Tag }).ToArray());
		}

		protected override void RenderContents(HtmlTextWriter writer)
		{
			for (int i = 0; i < buttons.Count; i++)
			{
				Button b = buttons[i];
				string script = b.ClientScript ?? "";
				if (b.IsPostBack)
					script = "if((function(){" + script + "})()===false)return;"
						+ Page.ClientScript.GetPostBackEventReference(this, i.ToString()) + ";";
				writer.Write("<input type=\"button\" value=\"" + HttpUtility.HtmlAttributeEncode(b.Text)
					+ "\" onclick=\"" + HttpUtility.HtmlAttributeEncode(script) + "\" />");
			}
		}

		public void RaisePostBackEvent(string eventArgument)
		{
			int i;
			if (int.TryParse(eventArgument, out i) && i >= 0 && i < buttons.Count && buttons[i].IsPostBack && ItemClick != null)
				ItemClick(this, new ItemClickArgs(buttons[i]));
		}
	}
}

namespace HFSoft.Web.Scripts
{
	public class MessageBox
	{
		private string text;

		public MessageBox(string text)
		{
			this.text = text;
		}

		/// <summary>A confirm script: the click goes on only if the user agrees.</summary>
		public string Execute()
		{
			return "return confirm('" + HttpUtility.JavaScriptStringEncode(text) + "');";
		}
	}

	public class CloseWindow
	{
		public string Execute()
		{
			return "window.close();";
		}
	}

	public class RegisterScript
	{
		public static void RegiPageClient(Page page, string key, CloseWindow script)
		{
			page.ClientScript.RegisterStartupScript(typeof(RegisterScript), key, script.Execute(), true);
		}
	}
}

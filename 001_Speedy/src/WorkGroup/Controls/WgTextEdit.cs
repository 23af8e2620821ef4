/*
 * Extends the DevExpress text editor with focus cues and Return-key navigation. Gaining focus
 * makes the linked label bold and the background light yellow; losing focus sets the label back to
 * regular and the background to white. Pressing Return moves focus to the control stored in
 * FocusedControl, so editors can be chained by pointing each at the next.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using DevExpress.XtraEditors;

namespace WorkGroup.Controls
{
	public class WgTextEdit : DevExpress.XtraEditors.TextEdit, IWgControl
	{
		private Keys				shortcutKeys;
		private string			languageCode;
		private Control			focusedControl		=	null;
		private Control			labelControl			=	null;

		[Category("WorkGroup"), Bindable(true), DefaultValue(""), Localizable(true),
		Description("")]
		public Keys ShortcutKeys
		{
			get{return shortcutKeys;}
			set{shortcutKeys = value;}
		}

		[Category("WorkGroup"), Bindable(true), DefaultValue(""), Localizable(true),
		Description("")]
		public string LanguageCode
		{
			get{return languageCode;}
			set{languageCode = value;}
		}
		[Category("WorkGroup"), Bindable(true), DefaultValue(""), Localizable(true),
		Description("")]
		public Control LabelControl
		{
			get{return labelControl;}
			set{labelControl = value;}
		}
		[Category("WorkGroup"), Bindable(true), DefaultValue(""), Localizable(true),
		Description("")]
		public Control FocusedControl
		{
			get{return focusedControl;}
			set{focusedControl = value;}
		}

       	/// <summary>
       	/// Base handling runs first, so KeyDown subscribers see the key before focus moves;
       	/// e.Handled is not checked, so focus moves even if a handler set it.
       	/// </summary>
       	protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
		{
			base.OnKeyDown (e);
			if(e.KeyCode == Keys.Return)
				if(focusedControl != null)
					focusedControl.Focus();
		}

		protected override void OnGotFocus(System.EventArgs e)
		{
			base.OnGotFocus (e);
			if(labelControl != null)
				labelControl.Font = new Font(labelControl.Font.FontFamily,labelControl.Font.Size, FontStyle.Bold);
			this.BackColor =  Color.LemonChiffon;
		}

		/// <summary>
		/// The background becomes White, not whatever color it had before focus arrived.
		/// </summary>
		protected override void OnLostFocus(System.EventArgs e)
		{
			base.OnLostFocus (e);
			if(labelControl != null)
				labelControl.Font = new Font(labelControl.Font.FontFamily,labelControl.Font.Size, FontStyle.Regular);
			this.BackColor = Color.White;
		}

		/// <summary>
		/// The int size is widened to float when the new Font is built.
		/// </summary>
		public void SetFont(FontFamily fontName, int size, FontStyle style)
		{
			this.Font = new Font(fontName, size, style);
		}
	}
}

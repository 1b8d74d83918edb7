// Stand-in for the Krypton Toolkit (ComponentFactory.Krypton.Toolkit): button specs, context menus,
// bread crumb items, the manager and the message and input boxes that Strike's forms use.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ComponentFactory.Krypton.Toolkit
{
	#region Button specs
	/// <summary>
	/// A button on a header. Once added to a KryptonHeaderGroup it is shown as a button there, whose
	/// click raises Click with the spec as sender.
	/// </summary>
	public abstract class ButtonSpec : Component
	{
		private Image m_image;
		private string m_toolTipBody = "";
		private PaletteButtonSpecStyle m_type;
		internal Button m_button;
		internal KryptonHeaderGroup m_owner;

		public Image Image { get { return m_image; } set { m_image = value; Refresh(); } }
		public string ToolTipBody { get { return m_toolTipBody; } set { m_toolTipBody = value; Refresh(); } }
		public PaletteButtonSpecStyle Type { get { return m_type; } set { m_type = value; Refresh(); } }
		public PaletteButtonStyle Style { get; set; }
		public string UniqueName { get; set; }

		public event EventHandler Click;

		private void Refresh() { m_owner?.RefreshSpec(this); }

		internal void OnClick() { Click?.Invoke(this, EventArgs.Empty); }
	}

	public class ButtonSpecHeaderGroup : ButtonSpec { }

	public class ButtonSpecAny : ButtonSpec { }
	#endregion

	#region Context menu
	public abstract class KryptonContextMenuItemBase { }

	/// <summary>A group of items, shown in place inside the menu.</summary>
	public class KryptonContextMenuItems : KryptonContextMenuItemBase
	{
		public List<KryptonContextMenuItemBase> Items { get; } = new List<KryptonContextMenuItemBase>();
	}

	public class KryptonContextMenuItem : KryptonContextMenuItemBase
	{
		public string Text { get; set; }

		public event EventHandler Click;

		internal void OnClick() { Click?.Invoke(this, EventArgs.Empty); }
	}

	public class KryptonContextMenuSeparator : KryptonContextMenuItemBase { }

	/// <summary>Show opens a ContextMenuStrip of the items under the caller; choosing an item raises its Click.</summary>
	public class KryptonContextMenu : Component
	{
		private readonly ContextMenuStrip m_strip = new ContextMenuStrip();

		public List<KryptonContextMenuItemBase> Items { get; } = new List<KryptonContextMenuItemBase>();

		/// <summary>caller is the control or button spec that opens the menu; the menu opens below it.</summary>
		public void Show(object caller)
		{
			m_strip.Items.Clear();
			AddItems(m_strip.Items, Items);
			Control c = caller as Control ?? (caller as ButtonSpec)?.m_button;
			if (c != null)
				m_strip.Show(c, new Point(0, c.Height));
			else
				m_strip.Show(Cursor.Position);
		}

		private static void AddItems(ToolStripItemCollection target, List<KryptonContextMenuItemBase> items)
		{
			foreach (KryptonContextMenuItemBase item in items)
			{
				var group = item as KryptonContextMenuItems;
				var menuItem = item as KryptonContextMenuItem;
				if (group != null)
					AddItems(target, group.Items);
				else if (menuItem != null)
					target.Add(new ToolStripMenuItem(menuItem.Text, null, (sender, e) => menuItem.OnClick()));
				else if (item is KryptonContextMenuSeparator)
					target.Add(new ToolStripSeparator());
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing) m_strip.Dispose();
			base.Dispose(disposing);
		}
	}
	#endregion

	public class KryptonBreadCrumbItem
	{
		public string ShortText { get; set; }
		public List<KryptonBreadCrumbItem> Items { get; } = new List<KryptonBreadCrumbItem>();
	}

	/// <summary>Holds the palette the forms choose; the stand-in draws every control in one look.</summary>
	public class KryptonManager : Component
	{
		public KryptonManager(IContainer container)
		{
			container.Add(this);
		}

		public PaletteModeManager GlobalPaletteMode { get; set; }
	}

	public static class KryptonMessageBox
	{
		public static DialogResult Show(string text, string caption, MessageBoxButtons buttons)
		{
			return MessageBox.Show(text, caption, buttons);
		}

		public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
		{
			return MessageBox.Show(text, caption, buttons, icon);
		}
	}

	public static class KryptonInputBox
	{
		/// <summary>Asks for a line of text; returns it on OK and an empty string on Cancel.</summary>
		public static string Show(string prompt, string caption, string defaultResponse)
		{
			using (var form = new Form
			{
				Text = caption,
				FormBorderStyle = FormBorderStyle.FixedDialog,
				StartPosition = FormStartPosition.CenterParent,
				MinimizeBox = false,
				MaximizeBox = false,
				ShowInTaskbar = false,
				ClientSize = new Size(320, 105)
			})
			{
				var label = new Label { Text = prompt, Location = new Point(10, 10), Size = new Size(300, 20) };
				var box = new TextBox { Text = defaultResponse, Location = new Point(10, 35), Width = 300 };
				var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(154, 70) };
				var cancel = new Button { Text = "Annulla", DialogResult = DialogResult.Cancel, Location = new Point(235, 70) };
				form.Controls.AddRange(new Control[] { label, box, ok, cancel });
				form.AcceptButton = ok;
				form.CancelButton = cancel;
				return form.ShowDialog() == DialogResult.OK ? box.Text : "";
			}
		}
	}
}

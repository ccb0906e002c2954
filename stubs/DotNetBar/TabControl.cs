// Stands in for the tab control of DevComponents.DotNetBar (TabControl, TabControlPanel): a row
// of tab buttons above the selected tab's panel, built on plain System.Windows.Forms controls.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
	/// <summary>
	/// Shows a row of tab buttons and, below it, the AttachedControl of the selected tab filling
	/// the rest. The panels are added to Controls as usual; the others are hidden.
	/// </summary>
	public class TabControl : Control
	{
		readonly FlowLayoutPanel header = new FlowLayoutPanel();
		TabItem selected;

		public TabControl()
		{
			Tabs = new TabsCollection(this);
			header.WrapContents = false;
			header.Margin = Padding.Empty;
			Controls.Add(header);
			Size = new Size(300, 150);
		}

		public TabsCollection Tabs { get; private set; }

		public TabItem SelectedTab
		{
			get { return selected; }
			set
			{
				selected = value;
				ShowSelected();
			}
		}

		public int SelectedTabIndex
		{
			get { return selected == null ? -1 : Tabs.IndexOf(selected); }
			set { SelectedTab = value >= 0 && value < Tabs.Count ? Tabs[value] : null; }
		}

		internal void TabAdded(TabItem tab, int index)
		{
			tab.TabControl = this;
			header.Controls.Add(tab.View);
			header.Controls.SetChildIndex(tab.View, index);
			tab.Changed += TabChanged;
			if (selected == null) selected = tab;
			ShowSelected();
		}

		internal void TabRemoved(TabItem tab)
		{
			tab.Changed -= TabChanged;
			tab.TabControl = null;
			header.Controls.Remove(tab.View);
			if (selected == tab) selected = Tabs.Count > 0 ? Tabs[0] : null;
			ShowSelected();
		}

		void TabChanged(object sender, EventArgs e)
		{
			PerformLayout();
		}

		/// <summary>Checks the selected tab's button and shows only its panel.</summary>
		internal void ShowSelected()
		{
			foreach (TabItem tab in Tabs)
			{
				((CheckBox)tab.View).Checked = tab == selected;
				if (tab.AttachedControl != null && tab.AttachedControl.Parent == null)
					Controls.Add(tab.AttachedControl);
			}
			Control shown = selected == null ? null : selected.AttachedControl;
			foreach (Control c in Controls)
				if (c is TabControlPanel) c.Visible = c == shown;
			PerformLayout();
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			if (e.Control is TabControlPanel)
			{
				e.Control.Dock = DockStyle.None;
				ShowSelected();
			}
		}

		protected override void OnLayout(LayoutEventArgs levent)
		{
			Rectangle r = DisplayRectangle;
			int h = header.GetPreferredSize(new Size(r.Width, 0)).Height;
			header.Bounds = new Rectangle(r.X, r.Y, r.Width, h);
			if (selected != null && selected.AttachedControl != null)
				selected.AttachedControl.Bounds = new Rectangle(r.X, r.Y + h, r.Width, Math.Max(0, r.Height - h));
		}

		/// <summary>The tabs of a TabControl, in the order they are shown.</summary>
		public class TabsCollection : Collection<TabItem>
		{
			readonly TabControl owner;

			internal TabsCollection(TabControl owner)
			{
				this.owner = owner;
			}

			protected override void InsertItem(int index, TabItem tab)
			{
				base.InsertItem(index, tab);
				owner.TabAdded(tab, index);
			}

			protected override void SetItem(int index, TabItem tab)
			{
				TabItem old = this[index];
				base.SetItem(index, tab);
				owner.TabRemoved(old);
				owner.TabAdded(tab, index);
			}

			protected override void RemoveItem(int index)
			{
				TabItem tab = this[index];
				base.RemoveItem(index);
				owner.TabRemoved(tab);
			}

			protected override void ClearItems()
			{
				while (Count > 0)
					RemoveItem(Count - 1);
			}
		}
	}

	/// <summary>The panel a TabItem shows.</summary>
	public class TabControlPanel : Panel
	{
		TabItem tab;

		public TabItem TabItem
		{
			get { return tab; }
			set
			{
				tab = value;
				if (value != null && value.AttachedControl != this) value.AttachedControl = this;
			}
		}

		internal void SetTabItem(TabItem value)
		{
			tab = value;
		}
	}
}

// Stands in for the bar and dock types of DevComponents.DotNetBar (Bar, DotNetBarManager,
// DockTabClosingEventArgs, eDockSide, DockSite, PanelDockContainer, PanelEx, ExpandableSplitter),
// built on plain System.Windows.Forms controls.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
	public enum eDockSide
	{
		None,
		Left,
		Right,
		Top,
		Bottom,
		Document
	}

	/// <summary>
	/// A strip of items. Buttons and sliders are shown in a row that fills the bar; dock
	/// container items are shown as a row of tab buttons above the selected item's Control,
	/// which fills the rest. The "x" button at the end of the tab row closes the selected tab
	/// unless the manager's DockTabClosing handler keeps it.
	/// </summary>
	public class Bar : Control
	{
		readonly FlowLayoutPanel strip = new FlowLayoutPanel();
		readonly Button close = new Button();

		public Bar()
		{
			Items = new ItemCollection(this);
			strip.WrapContents = false;
			strip.Margin = Padding.Empty;
			close.Text = "x";
			close.Size = new Size(22, 22);
			close.Margin = new Padding(1);
			close.Visible = false;
			close.Click += delegate { CloseSelected(); };
			strip.Controls.Add(close);
			Controls.Add(strip);
			Size = new Size(200, 100);
		}

		public ItemCollection Items { get; private set; }

		public eDockSide DockSide { get; set; }

		internal DotNetBarManager Manager { get; set; }

		internal void ItemAdded(BaseItem item, int index)
		{
			strip.Controls.Add(item.View);
			strip.Controls.SetChildIndex(item.View, index);
			item.Changed += ItemChanged;
			DockContainerItem d = item as DockContainerItem;
			if (d != null)
			{
				d.Bar = this;
				if (d.Selected) Select(d);
				Attach(d);
			}
			ItemChanged(item, EventArgs.Empty);
		}

		internal void ItemRemoved(BaseItem item)
		{
			item.Changed -= ItemChanged;
			strip.Controls.Remove(item.View);
			DockContainerItem d = item as DockContainerItem;
			if (d != null)
			{
				d.Bar = null;
				if (d.Control != null && d.Control.Parent == this) Controls.Remove(d.Control);
			}
			ItemChanged(item, EventArgs.Empty);
		}

		/// <summary>Puts a dock item's Control into the bar, shown only while it is selected.</summary>
		internal void Attach(DockContainerItem d)
		{
			if (d.Control != null && d.Control.Parent != this)
			{
				d.Control.Dock = DockStyle.None;
				Controls.Add(d.Control);
			}
			ShowDocks();
		}

		internal void Select(DockContainerItem d)
		{
			foreach (BaseItem item in Items)
			{
				DockContainerItem x = item as DockContainerItem;
				if (x != null) x.SetSelected(x == d);
			}
			PerformLayout();
		}

		void ItemChanged(object sender, EventArgs e)
		{
			ShowDocks();
			PerformLayout();
		}

		DockContainerItem SelectedDock()
		{
			foreach (BaseItem item in Items)
			{
				DockContainerItem d = item as DockContainerItem;
				if (d != null && d.Selected && d.Visible) return d;
			}
			return null;
		}

		/// <summary>Keeps one visible dock item selected, if there is one.</summary>
		void ShowDocks()
		{
			DockContainerItem sel = SelectedDock();
			foreach (BaseItem item in Items)
			{
				DockContainerItem d = item as DockContainerItem;
				if (sel == null && d != null && d.Visible) sel = d;
			}
			foreach (BaseItem item in Items)
			{
				DockContainerItem d = item as DockContainerItem;
				if (d != null) d.SetSelected(d == sel);
			}
			close.Visible = sel != null;
		}

		void CloseSelected()
		{
			DockContainerItem sel = SelectedDock();
			if (sel == null) return;
			DockTabClosingEventArgs e = new DockTabClosingEventArgs(sel);
			if (Manager != null) Manager.OnDockTabClosing(e);
			if (e.RemoveDockTab) sel.Visible = false;
		}

		bool HasDocks()
		{
			foreach (BaseItem item in Items)
				if (item is DockContainerItem) return true;
			return false;
		}

		/// <summary>A bar of buttons and sliders asks for the size of its row of items.</summary>
		public override Size GetPreferredSize(Size proposedSize)
		{
			return HasDocks() ? base.GetPreferredSize(proposedSize) : strip.GetPreferredSize(proposedSize);
		}

		protected override void OnLayout(LayoutEventArgs levent)
		{
			Rectangle r = DisplayRectangle;
			if (!HasDocks())
			{
				strip.Bounds = r;
				return;
			}
			int h = strip.GetPreferredSize(new Size(r.Width, 0)).Height;
			strip.Bounds = new Rectangle(r.X, r.Y, r.Width, h);
			DockContainerItem sel = SelectedDock();
			if (sel != null && sel.Control != null)
				sel.Control.Bounds = new Rectangle(r.X, r.Y + h, r.Width, Math.Max(0, r.Height - h));
		}

		/// <summary>The items of a Bar, in the order they are shown.</summary>
		public class ItemCollection : Collection<BaseItem>
		{
			readonly Bar owner;

			internal ItemCollection(Bar owner)
			{
				this.owner = owner;
			}

			public void AddRange(BaseItem[] items)
			{
				foreach (BaseItem item in items)
					Add(item);
			}

			protected override void InsertItem(int index, BaseItem item)
			{
				base.InsertItem(index, item);
				owner.ItemAdded(item, index);
			}

			protected override void SetItem(int index, BaseItem item)
			{
				owner.ItemRemoved(this[index]);
				base.SetItem(index, item);
				owner.ItemAdded(item, index);
			}

			protected override void RemoveItem(int index)
			{
				BaseItem item = this[index];
				base.RemoveItem(index);
				owner.ItemRemoved(item);
			}

			protected override void ClearItems()
			{
				while (Count > 0)
					RemoveItem(Count - 1);
			}
		}
	}

	public delegate void DockTabClosingEventHandler(object sender, DockTabClosingEventArgs e);

	/// <summary>Raised before a dock tab is closed; clearing RemoveDockTab keeps the tab.</summary>
	public class DockTabClosingEventArgs : EventArgs
	{
		public DockTabClosingEventArgs(DockContainerItem item)
		{
			DockContainerItem = item;
			RemoveDockTab = true;
		}

		public bool RemoveDockTab { get; set; }

		public DockContainerItem DockContainerItem { get; private set; }
	}

	/// <summary>Keeps the form's bars and raises DockTabClosing for them.</summary>
	public class DotNetBarManager : Component
	{
		bool suspend;

		public DotNetBarManager(IContainer container)
		{
			Bars = new BarCollection(this);
			container.Add(this);
		}

		public BarCollection Bars { get; private set; }

		public Form ParentForm { get; set; }

		/// <summary>True suspends the layout of ParentForm; False resumes it.</summary>
		public bool SuspendLayout
		{
			get { return suspend; }
			set
			{
				if (suspend == value) return;
				suspend = value;
				if (ParentForm == null) return;
				if (value) ParentForm.SuspendLayout();
				else ParentForm.ResumeLayout(true);
			}
		}

		public event DockTabClosingEventHandler DockTabClosing;

		internal void OnDockTabClosing(DockTabClosingEventArgs e)
		{
			if (DockTabClosing != null) DockTabClosing(this, e);
		}

		public class BarCollection : Collection<Bar>
		{
			readonly DotNetBarManager owner;

			internal BarCollection(DotNetBarManager owner)
			{
				this.owner = owner;
			}

			protected override void InsertItem(int index, Bar bar)
			{
				base.InsertItem(index, bar);
				bar.Manager = owner;
			}

			protected override void RemoveItem(int index)
			{
				this[index].Manager = null;
				base.RemoveItem(index);
			}
		}
	}

	public class DockSite : Panel
	{
	}

	public class PanelDockContainer : Panel
	{
	}

	public class PanelEx : Panel
	{
	}

	/// <summary>A splitter beside ExpandableControl.</summary>
	public class ExpandableSplitter : Splitter
	{
		public Control ExpandableControl { get; set; }
	}
}

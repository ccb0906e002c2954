// Stands in for the item types of DevComponents.DotNetBar (BaseItem, ButtonItem, SliderItem,
// DockContainerItem, TabItem): each item is shown by a plain System.Windows.Forms control that
// its Bar or TabControl hosts, and raises its events when that control is used.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
	/// <summary>
	/// An item hosted by a Bar or a TabControl. The host asks for the item's view once and keeps
	/// it; the item pushes its properties to that view.
	/// </summary>
	public class BaseItem : Component
	{
		string text = "";
		bool visible = true;
		Control view;

		public string Name { get; set; }
		public object Tag { get; set; }

		public event EventHandler Click;
		public event MouseEventHandler MouseDown;
		public event MouseEventHandler MouseUp;

		/// <summary>Raised after Text or Visible changes, so the host can lay out again.</summary>
		internal event EventHandler Changed;

		public string Text
		{
			get { return text; }
			set { text = value ?? ""; if (view != null) view.Text = text; OnChanged(); }
		}

		public bool Visible
		{
			get { return visible; }
			set { visible = value; if (view != null) view.Visible = value; OnChanged(); }
		}

		/// <summary>The control that shows this item, made on first use.</summary>
		internal Control View
		{
			get
			{
				if (view == null)
				{
					view = CreateView();
					view.Text = text;
					view.Visible = visible;
					view.MouseDown += delegate (object s, MouseEventArgs e) { OnMouseDown(e); };
					view.MouseUp += delegate (object s, MouseEventArgs e) { OnMouseUp(e); };
				}
				return view;
			}
		}

		internal bool HasView { get { return view != null; } }

		/// <summary>A push button that keeps a checked look; a click raises Click.</summary>
		internal virtual Control CreateView()
		{
			CheckBox b = new CheckBox();
			b.Appearance = Appearance.Button;
			b.AutoCheck = false;
			b.AutoSize = true;
			b.MinimumSize = new Size(24, 24);
			b.TextAlign = ContentAlignment.MiddleCenter;
			b.Margin = new Padding(1);
			b.Click += delegate { OnClick(EventArgs.Empty); };
			return b;
		}

		protected virtual void OnClick(EventArgs e)
		{
			if (Click != null) Click(this, e);
		}

		protected virtual void OnMouseDown(MouseEventArgs e)
		{
			if (MouseDown != null) MouseDown(this, e);
		}

		protected virtual void OnMouseUp(MouseEventArgs e)
		{
			if (MouseUp != null) MouseUp(this, e);
		}

		internal void OnChanged()
		{
			if (Changed != null) Changed(this, EventArgs.Empty);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && view != null)
			{
				view.Dispose();
				view = null;
			}
			base.Dispose(disposing);
		}
	}

	/// <summary>A button on a Bar that raises Click, MouseDown and MouseUp and keeps Checked.</summary>
	public class ButtonItem : BaseItem
	{
		bool isChecked;
		Image image;

		public bool Checked
		{
			get { return isChecked; }
			set { isChecked = value; if (HasView) ((CheckBox)View).Checked = value; }
		}

		public Image Image
		{
			get { return image; }
			set { image = value; if (HasView) ShowImage(); }
		}

		internal override Control CreateView()
		{
			CheckBox b = (CheckBox)base.CreateView();
			b.Checked = isChecked;
			b.TextImageRelation = TextImageRelation.ImageBeforeText;
			b.Image = image;
			return b;
		}

		void ShowImage()
		{
			((CheckBox)View).Image = image;
			OnChanged();
		}
	}

	/// <summary>A slider on a Bar, shown as a track bar. Value may be negative.</summary>
	public class SliderItem : BaseItem
	{
		int minimum;
		int maximum = 100;
		int value;
		bool pushing;

		public int Minimum
		{
			get { return minimum; }
			set { minimum = value; if (maximum < minimum) maximum = minimum; Push(); }
		}

		public int Maximum
		{
			get { return maximum; }
			set { maximum = value; if (minimum > maximum) minimum = maximum; Push(); }
		}

		public int Value
		{
			get { return value; }
			set
			{
				if (this.value == value) return;
				this.value = value;
				Push();
			}
		}

		internal override Control CreateView()
		{
			TrackBar t = new TrackBar();
			t.AutoSize = false;
			t.Size = new Size(120, 26);
			t.TickStyle = TickStyle.None;
			t.Margin = new Padding(1);
			t.Minimum = minimum;
			t.Maximum = maximum;
			t.Value = Math.Max(minimum, Math.Min(maximum, value));
			t.ValueChanged += delegate { if (!pushing) Value = t.Value; };
			return t;
		}

		// Sets the track bar to the item's range and value; the value is clamped on the track
		// bar only, so the item keeps what the caller set.
		void Push()
		{
			if (!HasView) return;
			TrackBar t = (TrackBar)View;
			pushing = true;
			try
			{
				t.Minimum = Math.Min(minimum, t.Maximum);
				t.Maximum = maximum;
				t.Minimum = minimum;
				t.Value = Math.Max(minimum, Math.Min(maximum, value));
			}
			finally
			{
				pushing = false;
			}
		}
	}

	/// <summary>
	/// A page of a Bar: its Control is shown in the Bar while the item is selected, and the Bar
	/// shows a tab button for it.
	/// </summary>
	public class DockContainerItem : BaseItem
	{
		Control control;
		bool selected;

		internal Bar Bar { get; set; }

		public Control Control
		{
			get { return control; }
			set
			{
				control = value;
				if (Bar != null) Bar.Attach(this);
			}
		}

		public bool Selected
		{
			get { return selected; }
			set
			{
				if (value && Bar != null) Bar.Select(this);
				else SetSelected(value);
			}
		}

		internal void SetSelected(bool value)
		{
			selected = value;
			if (HasView) ((CheckBox)View).Checked = value;
			if (control != null) control.Visible = value && Visible;
		}

		internal override Control CreateView()
		{
			Control b = base.CreateView();
			((CheckBox)b).Checked = selected;
			return b;
		}

		protected override void OnClick(EventArgs e)
		{
			Selected = true;
			base.OnClick(e);
		}
	}

	/// <summary>A tab of a TabControl; AttachedControl is the panel shown while it is selected.</summary>
	public class TabItem : BaseItem
	{
		TabControlPanel attached;

		internal TabControl TabControl { get; set; }

		public TabControlPanel AttachedControl
		{
			get { return attached; }
			set
			{
				attached = value;
				if (value != null) value.SetTabItem(this);
				if (TabControl != null) TabControl.ShowSelected();
			}
		}

		internal override Control CreateView()
		{
			Control b = base.CreateView();
			((CheckBox)b).Checked = TabControl != null && TabControl.SelectedTab == this;
			return b;
		}

		protected override void OnClick(EventArgs e)
		{
			if (TabControl != null) TabControl.SelectedTab = this;
			base.OnClick(e);
		}
	}
}

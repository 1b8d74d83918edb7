// Stand-in for the Krypton Toolkit (ComponentFactory.Krypton.Toolkit): the data grid and the grid
// columns Strike's forms use.
using System;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace ComponentFactory.Krypton.Toolkit
{
	public class KryptonDataGridView : DataGridView
	{
		protected override DataGridViewColumnCollection CreateColumnsInstance() { return new ColumnCollection(this); }

		/// <summary>
		/// Mono's Clear empties the columns before it clears the rows, and clearing the rows leaves
		/// the current cell and clears the selection by column index, which then fails; so the rows go first.
		/// </summary>
		private class ColumnCollection : DataGridViewColumnCollection
		{
			public ColumnCollection(DataGridView grid) : base(grid) { }

			public override void Clear()
			{
				DataGridView.Rows.Clear();
				base.Clear();
			}
		}
	}

	public class KryptonDataGridViewTextBoxColumn : DataGridViewTextBoxColumn { }

	public class KryptonDataGridViewCheckBoxColumn : DataGridViewCheckBoxColumn { }

	public class KryptonDataGridViewComboBoxColumn : DataGridViewComboBoxColumn { }

	/// <summary>
	/// Cells show their number with DecimalPlaces decimals and are edited with a NumericUpDown kept
	/// within Minimum and Maximum, stepping by Increment. Not sortable, so it can be added to a grid
	/// that selects by column header.
	/// </summary>
	public class KryptonDataGridViewNumericUpDownColumn : DataGridViewColumn
	{
		private int m_decimalPlaces;

		public KryptonDataGridViewNumericUpDownColumn() : base(new NumericUpDownCell())
		{
			DecimalPlaces = 0;
		}

		public int DecimalPlaces
		{
			get { return m_decimalPlaces; }
			set { m_decimalPlaces = value; DefaultCellStyle.Format = "F" + value.ToString(CultureInfo.InvariantCulture); }
		}
		public decimal Minimum { get; set; } = 0;
		public decimal Maximum { get; set; } = 100;
		public decimal Increment { get; set; } = 1;
	}

	/// <summary>
	/// Derived from DataGridViewCell, not the text box cell, so the grid keeps this cell's own
	/// editing control (Mono's text box cell swaps in a TextBox); it paints its text itself.
	/// </summary>
	internal class NumericUpDownCell : DataGridViewCell
	{
		public override Type EditType { get { return typeof(NumericUpDownEditingControl); } }
		public override Type ValueType { get { return typeof(decimal); } }
		public override Type FormattedValueType { get { return typeof(string); } }

		/// <summary>Typing a number starts editing.</summary>
		public override bool KeyEntersEditMode(KeyEventArgs e)
		{
			Keys k = e.KeyCode;
			return !e.Control && !e.Alt && ((k >= Keys.D0 && k <= Keys.D9) || (k >= Keys.NumPad0 && k <= Keys.NumPad9)
				|| k == Keys.OemMinus || k == Keys.Subtract || k == Keys.F2);
		}

		public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
		{
			base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
			var col = (KryptonDataGridViewNumericUpDownColumn)OwningColumn;
			var ctl = (NumericUpDownEditingControl)DataGridView.EditingControl;
			ctl.DecimalPlaces = col.DecimalPlaces;
			ctl.Minimum = col.Minimum;
			ctl.Maximum = col.Maximum;
			ctl.Increment = col.Increment;
			object value = GetValue(rowIndex);
			decimal d = value == null || value is DBNull ? col.Minimum : Convert.ToDecimal(value);
			ctl.Value = Math.Max(col.Minimum, Math.Min(col.Maximum, d));
			ctl.EditingControlValueChanged = false;
			ctl.Visible = true;
		}

		/// <summary>
		/// Mono's base cell leaves its editing control as the grid's EditingControl when editing ends, and a check box
		/// cell edited next takes its value from that control and cannot commit; so it is dropped, as Mono's text box cell does.
		/// </summary>
		public override void DetachEditingControl()
		{
			base.DetachEditingControl();
			typeof(DataGridView).GetProperty("EditingControlInternal", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(DataGridView, null);
		}

		protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState,
			object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
		{
			bool selected = (cellState & DataGridViewElementStates.Selected) != 0;
			if ((paintParts & DataGridViewPaintParts.Background) != 0)
				using (var b = new SolidBrush(selected ? cellStyle.SelectionBackColor : cellStyle.BackColor))
					graphics.FillRectangle(b, cellBounds);
			if ((paintParts & DataGridViewPaintParts.Border) != 0)
				PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
			if ((paintParts & DataGridViewPaintParts.ContentForeground) != 0)
				TextRenderer.DrawText(graphics, formattedValue as string, cellStyle.Font, Rectangle.Inflate(cellBounds, -2, 0),
					selected ? cellStyle.SelectionForeColor : cellStyle.ForeColor,
					TextFormatFlags.Right | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
		}
	}

	internal class NumericUpDownEditingControl : NumericUpDown, IDataGridViewEditingControl
	{
		public DataGridView EditingControlDataGridView { get; set; }
		public int EditingControlRowIndex { get; set; }
		public bool EditingControlValueChanged { get; set; }
		public Cursor EditingPanelCursor { get { return Cursors.Default; } }
		public bool RepositionEditingControlOnValueChange { get { return false; } }

		/// <summary>Typed text is parsed first, so the value committed is the one shown.</summary>
		public object EditingControlFormattedValue
		{
			get { ValidateEditText(); return Value.ToString(CultureInfo.CurrentCulture); }
			set
			{
				decimal d;
				if (decimal.TryParse(Convert.ToString(value), NumberStyles.Number, CultureInfo.CurrentCulture, out d))
					Value = Math.Max(Minimum, Math.Min(Maximum, d));
			}
		}

		public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context) { return EditingControlFormattedValue; }

		public void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
		{
			Font = dataGridViewCellStyle.Font;
		}

		public bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
		{
			switch (keyData & Keys.KeyCode)
			{
				case Keys.Left:
				case Keys.Right:
				case Keys.Up:
				case Keys.Down:
				case Keys.Home:
				case Keys.End:
					return true;
			}
			return !dataGridViewWantsInputKey;
		}

		private bool m_selectAll;

		/// <summary>
		/// Mono focuses the control after this and loses the selection, then hands on the key that
		/// started editing; so the text is selected again at the first key and that key replaces it.
		/// </summary>
		public void PrepareEditingControlForEdit(bool selectAll)
		{
			m_selectAll = selectAll;
			if (selectAll) Select(0, Text.Length);
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			if (m_selectAll) Select(0, Text.Length);
			m_selectAll = false;
			base.OnKeyPress(e);
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			EditingControlValueChanged = true;
			EditingControlDataGridView?.NotifyCurrentCellDirty(true);
		}
	}
}

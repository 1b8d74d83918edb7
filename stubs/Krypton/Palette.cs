// Stand-in for the Krypton Toolkit (ComponentFactory.Krypton.Toolkit): the enums, the palette
// (colours, fonts) and the content values (text, images) that Strike's forms set on the controls.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ComponentFactory.Krypton.Toolkit
{
	#region Enums
	public enum HeaderStyle { Form, Secondary }
	public enum LabelStyle { NormalControl, NormalPanel, BoldPanel, GroupBoxCaption }
	public enum PaletteButtonStyle { ButtonSpec }
	/// <summary>Generic shows only the image; Context also shows a drop-down arrow when it has none.</summary>
	public enum PaletteButtonSpecStyle { Generic, Context, Next }
	[Flags]
	public enum PaletteDrawBorders { Top = 1, Bottom = 2, Left = 4, Right = 8 }
	public enum PaletteModeManager { SparkleBlue }
	public enum ColorScheme { None }
	public enum PaletteColorStyle { GlassTrackingFull }
	#endregion

	#region Palette
	/// <summary>
	/// Every setter calls back its owner, which applies the change (back colour, fore colour,
	/// header gradient). Color.Empty hands the colour back to the default.
	/// </summary>
	public class PaletteBack
	{
		private readonly Action m_changed;
		private Color m_color1, m_color2;
		private float m_colorAngle = 90f;

		internal PaletteBack(Action changed) { m_changed = changed; }

		public Color Color1 { get { return m_color1; } set { m_color1 = value; m_changed(); } }
		public Color Color2 { get { return m_color2; } set { m_color2 = value; m_changed(); } }
		public float ColorAngle { get { return m_colorAngle; } set { m_colorAngle = value; m_changed(); } }
		public PaletteColorStyle ColorStyle { get; set; }
	}

	public class PaletteBorder
	{
		public Color Color1 { get; set; }
		public Color Color2 { get; set; }
		public PaletteDrawBorders DrawBorders { get; set; }
	}

	public class PaletteText
	{
		private readonly Action m_changed;
		private Color m_color1;
		private Font m_font;

		internal PaletteText(Action changed) { m_changed = changed; }

		public Color Color1 { get { return m_color1; } set { m_color1 = value; m_changed(); } }
		public Font Font { get { return m_font; } set { m_font = value; m_changed(); } }
	}

	public class PaletteContent
	{
		internal PaletteContent(Action changed)
		{
			ShortText = new PaletteText(changed);
			LongText = new PaletteText(changed);
		}

		public PaletteText ShortText { get; }
		public PaletteText LongText { get; }
	}

	/// <summary>Back, border and content of one state of a control.</summary>
	public class PaletteTriple
	{
		internal PaletteTriple(Action changed)
		{
			Back = new PaletteBack(changed);
			Border = new PaletteBorder();
			Content = new PaletteContent(changed);
		}

		public PaletteBack Back { get; }
		public PaletteBorder Border { get; }
		public PaletteContent Content { get; }
	}

	public class PaletteComboBoxStates
	{
		internal PaletteComboBoxStates(Action changed) { ComboBox = new PaletteTriple(changed); }

		public PaletteTriple ComboBox { get; }
	}

	public class PaletteHeaderGroupStates
	{
		internal PaletteHeaderGroupStates(PaletteTriple headerPrimary) { HeaderPrimary = headerPrimary; }

		public PaletteTriple HeaderPrimary { get; }
	}
	#endregion

	#region Values
	/// <summary>Values.Text is the control's own Text: the same value both ways.</summary>
	public class ContentValues
	{
		private readonly Control m_owner;

		internal ContentValues(Control owner) { m_owner = owner; }

		public string Text { get { return m_owner.Text; } set { m_owner.Text = value; } }
	}

	public class ButtonValues : ContentValues
	{
		private readonly KryptonButton m_owner;
		private Image m_image;

		internal ButtonValues(KryptonButton owner) : base(owner)
		{
			m_owner = owner;
			ImageStates = new ButtonImageStates(owner.UpdateLook);
		}

		public Image Image { get { return m_image; } set { m_image = value; m_owner.UpdateLook(); } }
		public ButtonImageStates ImageStates { get; }
	}

	/// <summary>Images shown instead of Values.Image in the given state (checked or not, pressed, under the mouse).</summary>
	public class ButtonImageStates
	{
		private readonly Action m_changed;
		private Image m_normal, m_pressed, m_tracking, m_checkedNormal, m_checkedPressed, m_checkedTracking;

		internal ButtonImageStates(Action changed) { m_changed = changed; }

		public Image ImageNormal { get { return m_normal; } set { m_normal = value; m_changed(); } }
		public Image ImagePressed { get { return m_pressed; } set { m_pressed = value; m_changed(); } }
		public Image ImageTracking { get { return m_tracking; } set { m_tracking = value; m_changed(); } }
		public Image ImageCheckedNormal { get { return m_checkedNormal; } set { m_checkedNormal = value; m_changed(); } }
		public Image ImageCheckedPressed { get { return m_checkedPressed; } set { m_checkedPressed = value; m_changed(); } }
		public Image ImageCheckedTracking { get { return m_checkedTracking; } set { m_checkedTracking = value; m_changed(); } }
	}

	public class HeaderValues
	{
		private readonly Action m_changed;
		private string m_heading = "", m_description = "";
		private Image m_image;

		internal HeaderValues(Action changed) { m_changed = changed; }

		public string Heading { get { return m_heading; } set { m_heading = value ?? ""; m_changed(); } }
		public string Description { get { return m_description; } set { m_description = value ?? ""; m_changed(); } }
		public Image Image { get { return m_image; } set { m_image = value; m_changed(); } }
	}
	#endregion
}

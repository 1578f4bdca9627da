// Stand-in for the Infragistics WinForms library (Infragistics.Win): the appearance object, its
// font data and the styling enums that 011's designer files set. Plain properties; the controls of
// this stand-in read back only the colours, font size/bold and images they can show on WinForms.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    /// <summary>
    /// Values here are plain auto-properties: setting one raises no change notification, unlike the
    /// library's appearance objects, which tell their owner so the control repaints.
    /// </summary>
    public enum DefaultableBoolean { Default, True, False }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Etched, Inset, Raised, InsetSoft, RaisedSoft, Rounded1, Rounded1Etched, Rounded4, Rounded4Thick, TwoColor, WindowsVista }
    public enum UIElementButtonStyle { Default, Button, Button3D, Flat, FlatBorderless, Office2003ToolbarButton, Office2007RibbonButton, Office2010Button, ScenicRibbonButton, WindowsXPCommandButton, WindowsVistaButton, PopupSoft, Borderless, ButtonSoft }
    public enum GradientStyle { Default, None, Vertical, Horizontal, BackwardDiagonal, ForwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump, GlassTop50, GlassTop37, GlassBottom50, GlassBottom37 }
    public enum GradientAlignment { Default, Element, Client, Container, Form }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed, WindowsVista }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2003, Office2007, Office2010, VisualStudio2005, WindowsVista }
    public enum ScaleImage { Default, Never, OnlyWhenNeeded, Always }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum ButtonDisplayStyle { Always, OnMouseEnter, OnMouseEnterOrFocus, OnFocus, Never }
    public enum Corners { None = 0, TopLeft = 1, TopRight = 2, BottomLeft = 4, BottomRight = 8, All = 15 }
    public enum ScrollButton { Up, Down, Left, Right, PageUp, PageDown, PageLeft, PageRight, Top, Bottom }

    /// <summary>An integer that may be left at its default.</summary>
    public struct DefaultableInteger
    {
        public DefaultableInteger(int value) { Value = value; IsDefault = false; }
        public int Value { get; }
        public bool IsDefault { get; }
    }

    /// <summary>Font settings of an <see cref="Appearance"/>.</summary>
    public class FontData
    {
        public float SizeInPoints { get; set; }
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public string Name { get; set; }

        /// <summary>The font to show: <paramref name="baseFont"/> with the size and boldness set here.</summary>
        public Font Apply(Font baseFont)
        {
            if (baseFont == null || (SizeInPoints <= 0 && Bold == DefaultableBoolean.Default && string.IsNullOrEmpty(Name)))
                return baseFont;
            FontStyle style = baseFont.Style;
            // Italic and Underline are never applied, so text shows upright and without underline
            // however they are set, unlike in the library.
            if (Bold == DefaultableBoolean.True) style |= FontStyle.Bold;
            if (Bold == DefaultableBoolean.False) style &= ~FontStyle.Bold;
            return new Font(string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name,
                SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints, style, GraphicsUnit.Point);
        }
    }

    public abstract class AppearanceBase
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color ForeColor { get; set; }
        public Color BorderColor { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public object Image { get; set; }
        public Image ImageBackground { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public FontData FontData { get; } = new FontData();

        public string TextHAlignAsString
        {
            get { return TextHAlign.ToString(); }
            set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        }

        public string TextVAlignAsString
        {
            get { return TextVAlign.ToString(); }
            set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); }
        }

        /// <summary>The picture to show for this appearance: ImageBackground, else Image when it is one.</summary>
        public Image ShownImage
        {
            // An Image holding an image-list index or key gives null here, where the library looks
            // it up in the control's image list.
            get { return ImageBackground ?? Image as Image; }
        }
    }

    public class Appearance : AppearanceBase
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
    }
}

/*
 * Supplies default colours for ribbon group dropdown menus drawn in the scenic ribbon style.
 * InitAppearance fills each requested background or border property that the appearance has not
 * already set, using the scenic ribbon colour table, and removes that flag from the request. It
 * then lets the base class resolve whatever is still requested. Every other menu goes straight to
 * the base class.
 */
namespace Infragistics.Win.UltraWinToolbars
{
    /// <summary>
    /// A class which represents the <see cref="UIElement"/> for the <see cref="RibbonMenuControl"/>.
    /// </summary>
    public class RibbonMenuControlUIElement : PopupMenuControlUIElement
    {
        #region Constructor

        /// <summary>
        /// Accepts only a RibbonMenuControl, so this element exists only for that popup type.
        /// </summary>
        internal RibbonMenuControlUIElement(RibbonMenuControl popupControl) : base(popupControl)
        {
        }

        #endregion // Constructor

        #region Methods

        #region InitAppearance

        /// <summary>
        /// Raised when the UIElement prepares to draw to allow initialization of appearance structures.
        /// </summary>
        /// <param name="appearance"><see cref="AppearanceData"/> structure that requires initialization.</param>
        /// <param name="requestedProps"><see cref="AppearancePropFlags"/> flags to initialize.</param>
        protected override void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
        {
            // The defaults apply only when both conditions hold: the menu agent is a
            // RibbonGroupMenuAgent and the resolved toolbar style is ScenicRibbon.
            if (this.MenuAgent is RibbonGroupMenuAgent &&
                this.MenuAgent.ToolbarsManager.StyleResolved == ToolbarStyle.ScenicRibbon)
            {
                // Each of the four blocks follows the same rule. It fills the property only if the
                // property is requested and not already set in the structure, then clears its
                // flag.
                if ((requestedProps & AppearancePropFlags.BackColor) != 0 &&
                    !appearance.HasPropertyBeenSet(AppearancePropFlags.BackColor))
                {
                    appearance.BackColor = ScenicRibbonColorTable.Colors.RibbonGroupDropDownGradientLight;
                    // Clearing the flag means the base call below is no longer asked for
                    // BackColor, so it cannot replace the scenic colour.
                    requestedProps &= ~AppearancePropFlags.BackColor;
                }

                if ((requestedProps & AppearancePropFlags.BackColor2) != 0 &&
                    !appearance.HasPropertyBeenSet(AppearancePropFlags.BackColor2))
                {
                    appearance.BackColor2 = ScenicRibbonColorTable.Colors.RibbonGroupDropDownGradientDark;
                    requestedProps &= ~AppearancePropFlags.BackColor2;
                }

                if ((requestedProps & AppearancePropFlags.BackGradientStyle) != 0 &&
                    !appearance.HasPropertyBeenSet(AppearancePropFlags.BackGradientStyle))
                {
                    // Makes the background blend vertically from the light BackColor to the dark
                    // BackColor2 set above.
                    appearance.BackGradientStyle = GradientStyle.Vertical;
                    requestedProps &= ~AppearancePropFlags.BackGradientStyle;
                }

                if ((requestedProps & AppearancePropFlags.BorderColor) != 0 &&
                    !appearance.HasPropertyBeenSet(AppearancePropFlags.BorderColor))
                {
                    appearance.BorderColor = ScenicRibbonColorTable.Colors.RibbonGroupDropDownBorderColor;
                    requestedProps &= ~AppearancePropFlags.BorderColor;
                }

                // The base resolves every flag still left, such as those for text or images, which
                // this override never touches.
                base.InitAppearance(ref appearance, ref requestedProps);
            }
            else
            {
                // Non-scenic menus resolve all requested properties through the base.
                base.InitAppearance(ref appearance, ref requestedProps);
            }
        }

        #endregion // InitAppearance

        #endregion // Methods
    }
}

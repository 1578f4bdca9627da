// Stand-in for the Infragistics WinForms library (Infragistics.Win.UIAutomation): the UI Automation
// provider stub of a UI element. The stub answers the common properties (automation id, name,
// control type, orientation) and hands out the pattern interfaces the stub class implements; its
// children are the providers of the element's child elements that are UIA elements.
using System;
using System.Windows.Automation;
using System.Windows.Automation.Provider;

namespace Infragistics.Win.UIAutomation
{
    /// <summary>
    /// Providers here give only a few UIA properties and just the scroll and selection patterns,
    /// and they differ from the library's providers where noted below.
    /// </summary>
    public static class Utilities
    {
        /// <summary>The stub behind a provider handed out by a <see cref="Stubs.UIElementUIAProviderStub"/>.</summary>
        public static object GetStub(IRawElementProviderSimple provider)
        {
            return (provider as Stubs.UIElementUIAProviderStub.ElementProvider)?.Stub;
        }
    }
}

namespace Infragistics.Win.UIAutomation.Stubs
{
    public abstract class UIElementUIAProviderStub
    {
        private ElementProvider provider;

        protected UIElementUIAProviderStub(UIElement element)
        {
            UIElement = element;
        }

        public UIElement UIElement { get; }

        public IRawElementProviderFragment Provider
        {
            get { return provider ?? (provider = new ElementProvider(this)); }
        }

        protected virtual string CreateAutomationId() { return UIElement.GetType().Name; }
        public virtual ControlType GetControlType() { return ControlType.Custom; }
        protected virtual string GetDefaultName() { return string.Empty; }
        protected virtual bool GetIsKeyboardFocusable() { return false; }
        protected virtual OrientationType GetOrientation() { return OrientationType.None; }


        /// <summary>The provider of the first child element that is a UIA element.</summary>
        public IRawElementProviderFragment GetFirstChild()
        {
            UIElementsCollection children = UIElement.ChildElements;
            for (int i = 0; i < children.Count; i++)
                if (children[i].AutomationProvider != null)
                    return children[i].AutomationProvider;
            return null;
        }

        /// <summary>The provider of the last child element that is a UIA element.</summary>
        public IRawElementProviderFragment GetLastChild()
        {
            UIElementsCollection children = UIElement.ChildElements;
            for (int i = children.Count - 1; i >= 0; i--)
                if (children[i].AutomationProvider != null)
                    return children[i].AutomationProvider;
            return null;
        }

        internal sealed class ElementProvider : IRawElementProviderFragment, IRawElementProviderSimple
        {
            internal ElementProvider(UIElementUIAProviderStub stub) { Stub = stub; }

            internal UIElementUIAProviderStub Stub { get; }

            public ProviderOptions ProviderOptions { get { return ProviderOptions.ServerSideProvider; } }

            public object GetPatternProvider(int patternId)
            {
                if (patternId == ScrollPatternIdentifiers.Pattern.Id)
                    return Stub as IScrollProvider;
                if (patternId == SelectionPatternIdentifiers.Pattern.Id)
                    return Stub as ISelectionProvider;
                return null;
            }

            public object GetPropertyValue(int propertyId)
            {
                if (propertyId == AutomationElementIdentifiers.AutomationIdProperty.Id) return Stub.CreateAutomationId();
                if (propertyId == AutomationElementIdentifiers.NameProperty.Id) return Stub.GetDefaultName();
                if (propertyId == AutomationElementIdentifiers.ControlTypeProperty.Id) return Stub.GetControlType().Id;
                if (propertyId == AutomationElementIdentifiers.IsKeyboardFocusableProperty.Id) return Stub.GetIsKeyboardFocusable();
                if (propertyId == AutomationElementIdentifiers.OrientationProperty.Id) return Stub.GetOrientation();
                return null;
            }

            public IRawElementProviderSimple HostRawElementProvider { get { return null; } }

            public System.Windows.Rect BoundingRectangle
            {
                get
                {
                    System.Drawing.Rectangle r = Stub.UIElement.Rect;
                    // Rect is passed on in the control's client coordinates, while UI Automation
                    // expects screen coordinates, which the library's providers give.
                    return new System.Windows.Rect(r.X, r.Y, r.Width, r.Height);
                }
            }

            /// <summary>
            /// Null, whereas UI Automation wants each fragment to report its root, as the library's
            /// providers do.
            /// </summary>
            public IRawElementProviderFragmentRoot FragmentRoot { get { return null; } }

            public IRawElementProviderSimple[] GetEmbeddedFragmentRoots() { return null; }

            public int[] GetRuntimeId() { return new[] { AutomationInteropProvider.AppendRuntimeId, Stub.UIElement.GetHashCode() }; }

            public IRawElementProviderFragment Navigate(NavigateDirection direction)
            {
                switch (direction)
                {
                    case NavigateDirection.FirstChild: return Stub.GetFirstChild();
                    case NavigateDirection.LastChild: return Stub.GetLastChild();
                    case NavigateDirection.Parent:
                        for (UIElement p = Stub.UIElement.Parent; p != null; p = p.Parent)
                            if (p.AutomationProvider != null)
                                return p.AutomationProvider;
                        return null;
                    // NextSibling and PreviousSibling give null, so a UIA client cannot walk from
                    // a first child to the rest of the children.
                    default: return null;
                }
            }

            public void SetFocus() { }
        }
    }
}

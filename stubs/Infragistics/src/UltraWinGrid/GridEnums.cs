// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid): the grid's enums,
// event argument classes and delegates as 011 names them.
using System;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>
    /// Each event-argument class here only keeps the cell or layout handed to its constructor in a
    /// read-only property; the two click classes add nothing to CellEventArgs, and the cancelable
    /// row handler takes a plain CancelEventArgs.
    /// </summary>
    public enum ColumnStyle
    {
        Default, Edit, EditButton, CheckBox, TriStateCheckBox, DropDown, DropDownList, DropDownValidate, Button,
        DropDownCalendar, Date, DateWithoutDropDown, DateWithSpin, DateTime, DateTimeWithoutDropDown, DateTimeWithSpin,
        Color, Currency, CurrencyNonNegative, CurrencyPositive, Double, DoubleNonNegative, DoublePositive, DoubleWithSpin,
        Font, FormattedText, IntegerWithSpin, Image, Integer, IntegerNonNegative, IntegerPositive, Time, TimeWithSpin, URL
    }

    public enum ViewStyleBand { Horizontal, Vertical, OutlookGroupBy }
    public enum ScrollStyle { Deferred, Immediate }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum CellClickAction { Default, Edit, EditAndSelectText, RowSelect, CellSelect, ActivateOnly }
    public enum RowSelectorHeaderStyle { Default, None, ExtendFirstColumn, SeparateElement, ColumnChooserButton }
    public enum SupportDataErrorInfo { Default, None, RowsOnly, CellsOnly, RowsAndCells }
    public enum Scrollbars { Default, None, Horizontal, Vertical, Both, Automatic }
    public enum ButtonDisplayStyle { Always, OnMouseEnter, OnCellActivate, OnRowActivate, OnMouseEnterOrCellActivate }
    public enum SortIndicator { Default, None, Ascending, Descending, Disabled }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum RowSizing { Default, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum RowSelectorNumberStyle { Default, None, RowIndex, VisibleIndex, ListIndex }
    public enum LoadStyle { PreloadRows, LoadOnDemand }
    public enum AddNewBoxStyle { Full, Compact }
    public enum CellDisplayStyle { Default, FullEditorDisplay, FormattedText, PlainText }
    public enum SiblingRow { First, Last, Next, Previous }
    public enum UltraComboAction { Dropdown, CloseDropdown, NextRow, PrevRow, FirstRow, LastRow }

    /// <summary>Keyboard actions of the grid; 011 also passes EnterEditMode as the number 24.</summary>
    public enum UltraGridAction
    {
        AboveCell = 0, BelowCell = 1, NextCell = 2, PrevCell = 3, NextRow = 4, PrevRow = 5,
        FirstRowInGrid = 6, LastRowInGrid = 7, FirstCellInRow = 8, LastCellInRow = 9,
        ExitEditMode = 20, DropDownCell = 22, CloseDropDown = 23, EnterEditMode = 24, ToggleDropdown = 25,
        UndoCell = 26, CommitRow = 27, ExpandRow = 28, CollapseRow = 29, ToggleRowExpansion = 30,
    }

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }

    public class ClickCellEventArgs : CellEventArgs
    {
        public ClickCellEventArgs(UltraGridCell cell) : base(cell) { }
    }

    public class DoubleClickCellEventArgs : CellEventArgs
    {
        public DoubleClickCellEventArgs(UltraGridCell cell) : base(cell) { }
    }

    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }

    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public delegate void ClickCellEventHandler(object sender, ClickCellEventArgs e);
    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public delegate void CancelableRowEventHandler(object sender, CancelEventArgs e);
}

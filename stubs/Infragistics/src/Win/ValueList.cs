// Stand-in for the Infragistics WinForms library (Infragistics.Win): the value list a grid column
// picks its cell values from (011 hands UltraCombo objects as column ValueLists), and the shared
// selectable-item interface.
namespace Infragistics.Win
{
    public interface IValueList
    {
        int ItemCount { get; }
        object GetValue(int index);
        string GetText(int index);
    }
}

namespace Infragistics.Shared
{
    /// <summary>An item a user can select in a control (grid cells, rows, column headers).</summary>
    public interface ISelectableItem
    {
        bool IsSelectable { get; }
        bool Selected { get; set; }
    }
}

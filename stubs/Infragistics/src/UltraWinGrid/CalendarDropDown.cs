// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid): the drop-down
// calendar of a date cell (ColumnStyle.Date). Mono's MonthCalendar draws no day numbers here, so the
// month is a panel of day labels; labels take no focus, so the cell's editor keeps it while a day is
// picked.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    internal class CalendarDropDown : Panel
    {
        private const int CellW = 30, CellH = 22;
        private readonly Label title = new Label { TextAlign = ContentAlignment.MiddleCenter };
        private readonly Label[] days = new Label[42];
        private DateTime month;
        private DateTime value = DateTime.Today;

        public CalendarDropDown()
        {
            BorderStyle = BorderStyle.FixedSingle;
            BackColor = SystemColors.Window;
            Size = new Size(7 * CellW + 2, 2 * CellH + 6 * CellH + 2);
            Label prev = NavLabel("<", 0, -1);
            Label next = NavLabel(">", 6 * CellW, 1);
            title.Bounds = new Rectangle(CellW, 0, 5 * CellW, CellH);
            Controls.AddRange(new Control[] { prev, next, title });
            DayOfWeek first = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
            for (int c = 0; c < 7; c++)
                Controls.Add(new Label
                {
                    Text = CultureInfo.CurrentCulture.DateTimeFormat.GetShortestDayName((DayOfWeek)(((int)first + c) % 7)),
                    Bounds = new Rectangle(c * CellW, CellH, CellW, CellH),
                    TextAlign = ContentAlignment.MiddleCenter
                });
            for (int i = 0; i < days.Length; i++)
            {
                Label d = new Label { Bounds = new Rectangle(i % 7 * CellW, (2 + i / 7) * CellH, CellW, CellH), TextAlign = ContentAlignment.MiddleCenter };
                d.Click += (s, e) => Pick((DateTime)((Label)s).Tag);
                days[i] = d;
                Controls.Add(d);
            }
        }

        /// <summary>A day was clicked.</summary>
        public event EventHandler DatePicked;

        /// <summary>The marked (and, after a click, the picked) day; setting it shows its month.</summary>
        public DateTime Value
        {
            get { return value; }
            set { this.value = value.Date; ShowMonth(new DateTime(value.Year, value.Month, 1)); }
        }

        /// <summary>Picks <paramref name="day"/> as a click on it does.</summary>
        public void Pick(DateTime day)
        {
            Value = day;
            DatePicked?.Invoke(this, EventArgs.Empty);
        }

        private Label NavLabel(string text, int x, int step)
        {
            Label l = new Label { Text = text, Bounds = new Rectangle(x, 0, CellW, CellH), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            l.Click += (s, e) => ShowMonth(month.AddMonths(step));
            return l;
        }

        private void ShowMonth(DateTime first)
        {
            month = first;
            title.Text = first.ToString("Y", CultureInfo.CurrentCulture);
            int lead = ((int)first.DayOfWeek - (int)CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek + 7) % 7;
            DateTime day = first.AddDays(-lead);
            foreach (Label d in days)
            {
                d.Tag = day;
                d.Text = day.Day.ToString(CultureInfo.CurrentCulture);
                d.ForeColor = day.Month == first.Month ? SystemColors.WindowText : SystemColors.GrayText;
                d.BackColor = day == value ? SystemColors.Highlight : SystemColors.Window;
                if (day == value)
                    d.ForeColor = SystemColors.HighlightText;
                day = day.AddDays(1);
            }
        }
    }
}

/*
 * Drives ObsEntryControl inside a shown form as a user would. A code is picked by walking the
 * catalog tree by node texts, the quantity and clock editors are preset, and pending window
 * messages are run. The tests then check the built code and text, the ItemChanged and
 * ButtonClicked callbacks, OK by click or by Enter, and the clock range the clock editor keeps.
 * Each test binds the first catalog of the same loaded base with its start profile and calls
 * ShowReset before picking.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using TORLATIX.Data.Standards.UI;
using Xunit;

namespace TORLATIX.Data.Standards.Tests
{
    public class ObsEntryControlTests
    {
        /// <summary>
        /// Depth-first search for the first control of type T. Each child is tested itself before
        /// its own children are searched, and null comes back when none matches.
        /// </summary>
        static T Find<T>(Control parent) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                T found = c as T ?? Find<T>(c);
                if (found != null) return found;
            }
            return null;
        }

        /// <summary>
        /// Walks the tree one text per level, starting at the roots, and returns the last node
        /// found.
        /// </summary>
        static TreeNode Pick(TreeView tree, params string[] path)
        {
            TreeNode node = null;
            foreach (string text in path)
            {
                foreach (TreeNode n in node == null ? tree.Nodes : node.Nodes)
                    if (n.Text == text) { node = n; break; }
                // Every level is selected and expanded, not only the last, before the next text is
                // looked up among its children.
                tree.SelectedNode = node;
                node.Expand();
            }
            return node;
        }

        [Fact]
        public void PickingACodeAndFillingItsQuantities_RaisesItemChangedAndOkReportsTheObservation()
        {
            CatalogProfile profile;
            CatalogBase cb = Fixture.Load("obs_WRC_MSCC_3", false);
            Catalog cat = cb.CatalogByIndex(0);
            var changed = new List<ObsEntryTypeFlag>();
            ObsEntryCmd clicked = ObsEntryCmd.Unknown;
            using (Form form = new Form { ClientSize = new Size(900, 500) })
            {
                // Layout and base are set before Bind, and the form is shown so the controls have
                // window handles before any input.
                ObsEntryControl entry = new ObsEntryControl { Dock = DockStyle.Fill, CurrentLayout = ObsEntryLayout.Modern, CurrentBase = cb };
                form.Controls.Add(entry);
                form.Show();
                // Records every item the control reports as changed and ignores the value.
                entry.ItemChanged = (s, item, value) => changed.Add(item);
                entry.ButtonClicked = (s, e) => clicked = entry.CommandState;
                entry.Bind(cat, cat.StartProfile());
                entry.ShowReset();

                Pick(Find<TreeView>(entry), "Service defects", "Deposits settled", "Fine");
                entry.Quant1.Preset(20m);
                entry.Clock.Preset(new Point(6, 0));
                // Processes the window messages queued by the selection and presets before
                // anything is checked.
                Application.DoEvents();

                Assert.Equal("DESF", entry.ObservationCode.OriginalValue);
                Assert.Equal("Settled deposits fine, 20%, at 6 o'clock", entry.ObservationText.TextValue);
                // The indexer by column id returns the same editor object as the Quant1 property.
                Assert.Same(entry.Quant1, entry["COL_ID_QUANT1"]);
                Assert.Contains(ObsEntryTypeFlag.Extension1, changed);
                Assert.Contains(ObsEntryTypeFlag.Clock, changed);

                // PerformClick on the strip item, found by name among the nested items, reports OK
                // through CommandState.
                Find<ToolStrip>(entry).Items.Find("m_buttonOK", true)[0].PerformClick();
                Assert.Equal(ObsEntryCmd.OK, clicked);
            }
        }

        [Fact]
        public void AClickOnOkInTheCommandStrip_RaisesButtonClicked()
        {
            CatalogBase cb = Fixture.Load("obs_WRC_MSCC_3", false);
            Catalog cat = cb.CatalogByIndex(0);
            ObsEntryCmd clicked = ObsEntryCmd.Unknown;
            using (Form form = new Form { ClientSize = new Size(900, 500) })
            {
                ObsEntryControl entry = new ObsEntryControl { Dock = DockStyle.Fill, CurrentLayout = ObsEntryLayout.Modern, CurrentBase = cb };
                form.Controls.Add(entry);
                form.Show();
                entry.ButtonClicked = (s, e) => clicked = entry.CommandState;
                entry.Bind(cat, cat.StartProfile());
                entry.ShowReset();
                Pick(Find<TreeView>(entry), "Service defects", "Deposits settled", "Fine");
                // OK is enabled by a last change that checks out: the clock first, then the quantity.
                entry.Clock.Preset(new Point(6, 0));
                entry.Quant1.Preset(20m);
                Application.DoEvents();

                // The mouse moves, goes down and up at the middle of OK where the strip laid it out,
                // as the window system hands a click to the strip.
                ToolStrip strip = Find<ToolStrip>(entry);
                Rectangle ok = strip.Items.Find("m_buttonOK", true)[0].Bounds;
                // Centre of the button in strip coordinates: for Bounds X=10 and Width=24, the
                // point's x is 10 + 12 = 22.
                MouseEventArgs at = new MouseEventArgs(MouseButtons.Left, 1, ok.X + ok.Width / 2, ok.Y + ok.Height / 2, 0);
                // The protected handlers are invoked through reflection in the order a real click
                // produces them.
                foreach (string on in new[] { "OnMouseMove", "OnMouseDown", "OnMouseUp" })
                    typeof(ToolStrip).GetMethod(on, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(strip, new object[] { at });
                Application.DoEvents();

                Assert.Equal(ObsEntryCmd.OK, clicked);
            }
        }

        [Fact]
        public void EnterOnTheFormRunsOkOnceAndOnlyWhileOkIsEnabled()
        {
            CatalogBase cb = Fixture.Load("obs_WRC_MSCC_3", false);
            Catalog cat = cb.CatalogByIndex(0);
            int clicks = 0;
            using (Form form = new Form { ClientSize = new Size(900, 500) })
            {
                ObsEntryControl entry = new ObsEntryControl { Dock = DockStyle.Fill, CurrentLayout = ObsEntryLayout.Modern, CurrentBase = cb };
                form.Controls.Add(entry);
                form.Show();
                entry.ButtonClicked = (s, e) => clicks++;
                entry.Bind(cat, cat.StartProfile());
                entry.ShowReset();
                // The form hands its keys on after each activation.
                entry.KeyboardHandler(form);
                // The handler is attached twice, yet the last assertion expects one click per
                // Enter, so a second registration must not double it.
                entry.KeyboardHandler(form);
                MethodInfo keyDown = typeof(Form).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance);

                Pick(Find<TreeView>(entry), "Service defects", "Deposits settled", "Fine");
                // Enter with a code picked but no quantity or clock must not run OK.
                keyDown.Invoke(form, new object[] { new KeyEventArgs(Keys.Enter) });
                Assert.Equal(0, clicks);

                entry.Clock.Preset(new Point(6, 0));
                entry.Quant1.Preset(20m);
                Application.DoEvents();
                // With OK now enabled, one Enter gives exactly one ButtonClicked.
                keyDown.Invoke(form, new object[] { new KeyEventArgs(Keys.Enter) });
                Assert.Equal(1, clicks);
            }
        }

        [Fact]
        public void AClockSetAfterASingleHour_KeepsItsStartAndEnd()
        {
            CatalogBase cb = Fixture.Load("obs_WRC_MSCC_3", false);
            Catalog cat = cb.CatalogByIndex(0);
            using (Form form = new Form { ClientSize = new Size(900, 500) })
            {
                ObsEntryControl entry = new ObsEntryControl { Dock = DockStyle.Fill, CurrentLayout = ObsEntryLayout.Modern, CurrentBase = cb };
                form.Controls.Add(entry);
                form.Show();
                entry.Bind(cat, cat.StartProfile());
                entry.ShowReset();
                Pick(Find<TreeView>(entry), "Service defects", "Deposits settled", "Fine");

                // A single hour first, then a point with both a start and an end hour; the clock
                // editor's ClockSet must show the second preset unchanged.
                entry.Clock.Preset(new Point(6, 0));
                entry.Clock.Preset(new Point(3, 9));
                Assert.Equal(new Point(3, 9), Find<ObsClockControl>(entry).ClockSet);
            }
        }
    }
}

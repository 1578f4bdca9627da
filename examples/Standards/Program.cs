// Example for TORLATIX.Data.Standards: the jobs a caller (011) runs against the shipped catalog.
//   StandardsExample [load|rate|format|entry [seconds]]   (no argument: load, rate, format)
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using TORLATIX.Data.Standards;
using TORLATIX.Data.Standards.UI;

static class Program
{
    /// <summary>
    /// Catalog files are looked up in a Catalogs folder beside the program, whatever the working
    /// directory is.
    /// </summary>
    static readonly string CatalogDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Catalogs");

    /// <summary>
    /// Windows Forms needs a single-threaded apartment for the form that the entry job opens.
    /// </summary>
    [STAThread]
    static int Main(string[] args)
    {
        // Every error the catalog module reports is printed with its level. The handler never
        // assigns behavior, so the value it came in with stands.
        CatalogError.ModuleError = (object sender, CatalogError err, ref ErrorBehavior behavior) =>
            Console.WriteLine("  [catalog error, {0}] {1}", err.ErrLevel, err.Message);
        // With no argument the job is "all", which runs load, rate and format. The entry job runs
        // only when named and takes its seconds from the second argument, 3 if there is none;
        // int.Parse throws on text that is not a number.
        string job = args.Length > 0 ? args[0] : "all";
        if (job == "load" || job == "all") Load();
        if (job == "rate" || job == "all") Rate();
        if (job == "format" || job == "all") Format();
        if (job == "entry") Entry(args.Length > 1 ? int.Parse(args[1]) : 3);
        return 0;
    }

    /// <summary>
    /// Holds the base from the most recent Open call; Entry sets its memo directory and hands it to
    /// the control.
    /// </summary>
    static CatalogBase Base;

    /// <summary>
    /// Each call builds a new CatalogBase, stores it in Base and returns the first catalog with its
    /// start profile.
    /// </summary>
    static Catalog Open(string name, bool encrypted, out CatalogProfile profile)
    {
        CatalogBase cb = Base = new CatalogBase();
        cb.CatalogDirectory = CatalogDir;
        bool ok = cb.LoadFromFile(name, encrypted);
        Console.WriteLine("LoadFromFile({0}, {1}) = {2}, catalogs {3}, profiles {4}", name, encrypted, ok, cb.CatalogCount, cb.ProfileCount);
        // When the base holds no catalog, both cat and profile come back null.
        Catalog cat = cb.CatalogCount > 0 ? cb.CatalogByIndex(0) : null;
        profile = cat != null ? cat.StartProfile() : null;
        return cat;
    }

    // Load plain and encrypted, list the catalog; a missing file goes to the error handler.
    static void Load()
    {
        CatalogProfile profile;
        // The plain and encrypted files are listed in the same way, each against the profile from
        // its own Open call.
        foreach (bool encrypted in new[] { false, true })
        {
            Catalog cat = Open(encrypted ? "obs_WRC_MSCC_3_enc" : "obs_WRC_MSCC_3", encrypted, out profile);
            Console.WriteLine("Catalog {0}_{1}_{2}_{3}_{4} v{5}: {6}", cat.Country, cat.Language, cat.BaseType, cat.CustomType, cat.ObjecType, cat.Version, cat.Description);
            foreach (CatalogProfile p in cat.Profiles())
                Console.WriteLine(" profile {0} ({1})", p.Format, p.ExportType);
            foreach (CodeClass cc in cat.CodeClasses())
            {
                Console.WriteLine(" class {0}", cc.Item);
                foreach (BaseCode bc in cc.BaseCodes())
                {
                    Console.WriteLine("  {0,-5} {1}  \"{2}\"", bc.Code, bc.Item, bc.ObsText);
                    // Parameters of base codes and of their character extensions are printed
                    // against the same start profile.
                    PrintParams(bc.Params(), profile);
                    foreach (CharExt ce in bc.CharExts())
                    {
                        Console.WriteLine("   {0,-5} {1}  \"{2}\"", ce.Code, ce.Item, ce.ObsText);
                        PrintParams(ce.Params(), profile);
                    }
                }
            }
        }
        // The catalog returned here is not used; only the load line and any error from the handler
        // are printed.
        Open("obs_missing", false, out profile);
    }

    /// <summary>
    /// Prints each parameter's column, caption, type, flags in hex, range and unit, then the items
    /// of its list class when the profile yields one.
    /// </summary>
    static void PrintParams(Param[] ps, CatalogProfile profile)
    {
        foreach (Param p in ps)
        {
            Console.WriteLine("      param {0} \"{1}\" {2} flags 0x{3:X} {4}..{5}{6}{7}", p.Column_ID, p.Caption, p.DataType, p.TypeFlags,
                p.RangeForm, p.RangeTo, p.Unit, p.Mandatory ? " mandatory" : "");
            ListClass lc = p.ListClass(profile);
            // List items whose key is an empty Guid are skipped.
            if (lc != null)
                foreach (ListItem li in lc.ListItems())
                    if (li.Key != Guid.Empty) Console.WriteLine("        item {0} = {1}", li.ItemEx, li.Caption);
        }
    }

    // Rate one pipe with three defects by the catalog's WRC rules.
    static void Rate()
    {
        CatalogProfile profile;
        Catalog cat = Open("obs_WRC_MSCC_3", false, out profile);
        // The evaluator is bound to the catalog and profile before any record is made. The pipe is
        // pushed with all three defects before Rate runs.
        Evaluator ev = new Evaluator();
        ev.Bind(cat, profile);
        ObjectRecord pipe = ev.NewObjectRecord(Guid.NewGuid().ToString(), 42.0, 300, 42.0, 1, "", "", "", "", "", false, false, 0, 0);
        pipe.Push(ev.NewDefectRecord(Guid.NewGuid().ToString(), 3.2, "CC", 2, 5, "", "", null, null, null, null, null, null, false, "", "", 1));
        pipe.Push(ev.NewDefectRecord(Guid.NewGuid().ToString(), 12.5, "FL", 3, 0, "", "", null, null, null, null, null, null, false, "", "", 2));
        pipe.Push(ev.NewDefectRecord(Guid.NewGuid().ToString(), 20.0, "DESF", 6, 0, "", "", 20, null, null, null, null, null, false, "", "", 3));
        ev.Push(pipe);
        ev.Rate();
        // Scores and grades are read from each rated defect by column ID; the printout labels S as
        // structural and O as service.
        foreach (DefectRecord d in pipe.Defects)
            Console.WriteLine("Rated {0,-5} at {1,5}m: structural score {2} grade {3}, service score {4} grade {5}", d.Code, d.Distance,
                d["COL_ID_SCORE_S"], d["COL_ID_GRADE_S"], d["COL_ID_SCORE_O"], d["COL_ID_GRADE_O"]);
    }

    // Fill the placeholders of observation texts from quantities and clock positions.
    static void Format()
    {
        CatalogProfile profile;
        Catalog cat = Open("obs_WRC_MSCC_3", false, out profile);
        // CC's parameters are taken by index, so this relies on the catalog listing its two clock
        // parameters first.
        BaseCode cc = cat.BaseCodeByCode("CC");
        Param[] p = cc.Params();
        ParamFormatter f = new ParamFormatter(cc.ObsText, cat);
        Console.WriteLine("{0} -> {1}", cc.ObsText, f.FormatClock(p[0], 2, p[1], 5));
        CharExt des = cat.CharExtByCode("DESF");
        Param[] q = des.Params();
        f = new ParamFormatter(des.ObsText, cat);
        // DESF's parameters are found by column ID instead. FormatText fills the quantity 20, but
        // its result is not printed; the printed text is what FormatClock returns afterwards from
        // the same formatter.
        f.FormatText(Array.Find(q, x => x.Column_ID == "COL_ID_QUANT1"), 20, null);
        Console.WriteLine("{0} -> {1}", des.ObsText, f.FormatClock(Array.Find(q, x => x.Column_ID == "COL_ID_CLK1"), 6, null, null));
    }

    // The observation entry control in a form; a preset code, a quantity, then OK.
    static void Entry(int seconds)
    {
        CatalogProfile profile;
        Catalog cat = Open("obs_WRC_MSCC_3", false, out profile);
        Form form = new Form { Text = "ObsEntryControl", ClientSize = new Size(900, 500) };
        // The memo directory is set to the temp folder before the control receives the base.
        Base.MemoDirectory = Path.GetTempPath();
        // Layout and base are set before the control is added to the form; binding to the catalog
        // waits until the Shown event.
        ObsEntryControl entry = new ObsEntryControl { Dock = DockStyle.Fill, CurrentLayout = ObsEntryLayout.Modern, CurrentBase = Base };
        form.Controls.Add(entry);
        entry.ItemChanged = (sender, item, value) => Console.WriteLine("ItemChanged {0}: {1}", item, value is ObsQuantValue ? ((ObsQuantValue)value).TextValue : value);
        entry.ButtonClicked = (sender, e) => Console.WriteLine("ButtonClicked: {0}, code {1}, text \"{2}\"", entry.CommandState,
            entry.ObservationCode.OriginalValue, entry.ObservationText.TextValue);
        // Bind, reset, tree selection and presets run once the form is on screen.
        form.Shown += (s, e) =>
        {
            entry.Bind(cat, profile);
            entry.ShowReset();
            // Pick Service defects > Deposits settled > Fine in the code tree, as a user would.
            TreeView tree = Find<TreeView>(entry);
            TreeNode node = null;
            foreach (string text in new[] { "Service defects", "Deposits settled", "Fine" })
            {
                // Each name is looked up under the node found before it, starting at the tree's
                // roots. FindNode returns null for a missing name, and node.Expand would then
                // throw.
                node = FindNode(node == null ? tree.Nodes : node.Nodes, text);
                tree.SelectedNode = node;
                node.Expand();
            }
            // Quantity 20 and clock position 6 are preset, the same values the format job fills
            // in.
            entry.Quant1.Preset(20m);
            entry.Clock.Preset(new Point(6, 0));
            Console.WriteLine("Entry shows {0}: \"{1}\"", entry.ObservationCode.OriginalValue, entry.ObservationText.TextValue);
            // After the given number of seconds the timer stops itself, clicks the toolbar's
            // m_buttonOK item (the search includes nested items) and closes the form, which ends
            // Application.Run.
            Timer t = new Timer { Interval = seconds * 1000 };
            t.Tick += (s2, e2) => { t.Stop(); Find<ToolStrip>(entry).Items.Find("m_buttonOK", true)[0].PerformClick(); form.Close(); };
            t.Start();
        };
        Application.Run(form);
    }

    /// <summary>
    /// Depth-first search: each child is tested, then its own descendants, before moving to the
    /// next sibling. The first match is returned, or null if there is none.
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
    /// Only the given level is searched, and the text must match exactly.
    /// </summary>
    static TreeNode FindNode(TreeNodeCollection nodes, string text)
    {
        foreach (TreeNode n in nodes)
            if (n.Text == text) return n;
        return null;
    }
}

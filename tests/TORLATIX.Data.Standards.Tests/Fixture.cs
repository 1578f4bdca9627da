/*
 * Loads the sample catalog from the Catalogs folder beside the test binaries and gathers every
 * message the catalog's error handler reports into a shared list. The static constructor installs
 * the handler when the class is first used. Tests run one at a time, which keeps two tests from
 * writing to the list together.
 */
using System;
using System.Collections.Generic;
using System.IO;
using TORLATIX.Data.Standards;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace TORLATIX.Data.Standards.Tests
{
    /// <summary>Loads the shipped sample catalog and collects what the error handler reports.</summary>
    static class Fixture
    {
        public static readonly string CatalogDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Catalogs");
        public static readonly List<string> Errors = new List<string>();

        static Fixture()
        {
            // The handler only records the message and leaves the behavior argument as it was
            // passed in.
            CatalogError.ModuleError = (object sender, CatalogError err, ref ErrorBehavior behavior) => Errors.Add(err.Message);
        }

        public static CatalogBase Load(string name, bool encrypted)
        {
            CatalogBase cb = new CatalogBase();
            cb.CatalogDirectory = CatalogDir;
            cb.MemoDirectory = Path.GetTempPath();
            // The result of LoadFromFile is ignored here; a failed load returns a base without
            // catalogs, and the failure appears in Errors.
            cb.LoadFromFile(name, encrypted);
            return cb;
        }

        public static Catalog Catalog(out CatalogProfile profile)
        {
            Catalog cat = Load("obs_WRC_MSCC_3", false).CatalogByIndex(0);
            profile = cat.StartProfile();
            return cat;
        }
    }
}

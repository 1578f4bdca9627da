/*
 * Tests the standards catalog using the sample catalog obs_WRC_MSCC_3, loaded through Fixture. The
 * tests walk code classes, base codes, characterisations, parameters and list items. They check
 * that the encrypted copy loads the same content, that CatalogCrypto round-trips text and shortens
 * long text, how a missing file is reported, and that a directory path with a parent segment still
 * works. They also check that listing profiles and parameters keeps unsaved edits, and that
 * CatalogBrowser finds a directory entry by its keys.
 */
using System;
using System.IO;
using System.Linq;
using Xunit;

namespace TORLATIX.Data.Standards.Tests
{
    public class CatalogTests
    {
        [Fact]
        public void LoadFromFile_ListsClassesCodesCharacterisationsParamsAndListItems()
        {
            CatalogBase cb = Fixture.Load("obs_WRC_MSCC_3", false);
            Catalog cat = cb.CatalogByIndex(0);
            CatalogProfile profile = cat.StartProfile();

            // With true, CodeClasses returns the three classes in this order.
            Assert.Equal(new[] { "Structural defects", "Service defects", "Miscellaneous" }, cat.CodeClasses(true).Select(c => c.Item));
            BaseCode des = cat.BaseCodeByCode("DES");
            Assert.Equal(new[] { "DESF", "DESG" }, des.CharExts().Select(c => c.Code));
            // ListClass needs the profile, so the list items come from the profile the catalog
            // started.
            Param loc = cat.BaseCodeByCode("RF").Params().Single(p => p.Column_ID == "COL_ID_OTHER1");
            ListItem[] items = loc.ListClass(profile).ListItems();
            // The empty row LoadFromFile adds comes first; 011 skips index 0.
            Assert.Equal(Guid.Empty, items[0].Key);
            Assert.Equal(new[] { "at joint", "between joints" }, items.Skip(1).Select(i => i.Caption));
            // A lookup by key on the catalog base returns the same object as the lookup by code.
            Assert.Same(des, cb.BaseCodeByKey(des.Key));
            Assert.Equal(cat.Key, cb.StandardKey("UK_EN_WRC_MSCC3_SEC"));
        }

        [Fact]
        public void EncryptedCopy_LoadsToTheSameContentAsThePlainFile()
        {
            Catalog plain = Fixture.Load("obs_WRC_MSCC_3", false).CatalogByIndex(0);
            // The flag tells LoadFromFile to decrypt the file, and the comparisons below require
            // the same codes, classes, texts and rating scores in the same order as the plain
            // file.
            Catalog enc = Fixture.Load("obs_WRC_MSCC_3_enc", true).CatalogByIndex(0);

            Assert.Equal(plain.BaseCodes().Select(b => b.Code + b.Item + b.ObsText), enc.BaseCodes().Select(b => b.Code + b.Item + b.ObsText));
            Assert.Equal(plain.CodeClasses().Select(c => c.Item), enc.CodeClasses().Select(c => c.Item));
            Param p = enc.BaseCodeByCode("CC").Params()[0];
            // The semicolon in the prefix and the apostrophe in the suffix must survive
            // decryption.
            Assert.Equal("from;at", p.Prefix);
            Assert.Equal("o'clock", p.Suffix);
            Assert.Equal(plain.Ratings().Select(r => r.Score), enc.Ratings().Select(r => r.Score));
        }

        [Fact]
        public void CatalogCrypto_RoundTripsAndShortensLongText()
        {
            string text = "Wurzeleinwuchs ÄÖÜ, 12 Uhr";
            string hex = CatalogCrypto.EnCrypt(text);
            Assert.NotEqual(text, hex);
            // The encrypted form is lower-case hexadecimal only.
            Assert.Matches("^[0-9a-f]+$", hex);
            Assert.Equal(text, CatalogCrypto.DeCrypt(hex));

            string longText = new string('x', 200);
            // A 200-character text comes back as 123 characters followed by "..", which is 125
            // characters in all.
            Assert.Equal(new string('x', 123) + "..", CatalogCrypto.DeCrypt(CatalogCrypto.EnCrypt(longText)));
        }

        [Fact]
        public void MissingFile_IsReportedEachTimeAndNotRecordedAsLoaded()
        {
            string dir = Path.Combine(Path.GetTempPath(), "stdcat" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            CatalogBase cb = new CatalogBase();
            cb.CatalogDirectory = dir;
            // Errors is a static list shared by all tests, so it is cleared before counting.
            Fixture.Errors.Clear();

            Assert.False(cb.LoadFromFile("obs_WRC_MSCC_3", false));
            Assert.False(cb.LoadFromFile("obs_WRC_MSCC_3", false));
            // Each failed attempt reports the missing file again, so two attempts give two
            // messages.
            Assert.Equal(2, Fixture.Errors.Count(e => e.StartsWith("Catalog file not found")));

            // The schema is copied along with the catalog XML before the same base loads again.
            File.Copy(Path.Combine(Fixture.CatalogDir, "obs_WRC_MSCC_3.xml"), Path.Combine(dir, "obs_WRC_MSCC_3.xml"));
            File.Copy(Path.Combine(Fixture.CatalogDir, "VX_Catalog.xsd"), Path.Combine(dir, "VX_Catalog.xsd"));
            Assert.True(cb.LoadFromFile("obs_WRC_MSCC_3", false));
            // The second load succeeds, and the count of 1 shows that the failed attempts added no
            // catalog.
            Assert.Equal(1, cb.CatalogCount);
        }

        [Fact]
        public void LoadFromFile_FindsTheCatalogInADirectoryGivenWithAParentSegment()
        {
            string dir = Path.Combine(Path.GetTempPath(), "stdcat" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "sub"));
            File.Copy(Path.Combine(Fixture.CatalogDir, "obs_WRC_MSCC_3.xml"), Path.Combine(dir, "obs_WRC_MSCC_3.xml"));
            File.Copy(Path.Combine(Fixture.CatalogDir, "VX_Catalog.xsd"), Path.Combine(dir, "VX_Catalog.xsd"));
            CatalogBase cb = new CatalogBase();
            // The "sub/.." path points back to the folder that holds the files, and loading must
            // still find them.
            cb.CatalogDirectory = Path.Combine(dir, "sub", "..");

            Assert.True(cb.LoadFromFile("obs_WRC_MSCC_3", false));
            Assert.Equal(1, cb.CatalogCount);
        }

        [Fact]
        public void ListingProfilesAndParams_KeepsTheUnsavedEditsOfTheirLinkRows()
        {
            CatalogBase cb = Fixture.Load("obs_WRC_MSCC_3", false);
            Catalog cat = cb.CatalogByIndex(0);
            CatalogProfile profile = cat.StartProfile();
            // After the profile field is edited, none of the listing calls below may replace or
            // reload the row, so its state is still Modified at the end.
            profile["CPX_IsWinCan"] = true;
            cat.Profiles();
            cat.Profiles(CatalogSortOrder.ByCode);
            cat.StartProfile();
            cat.WinCanProfile();
            cb.Profiles();
            Assert.Equal(System.Data.DataRowState.Modified, profile.RowState);

            Param p = cat.BaseCodeByCode("CC").Params()[0];
            p["PX_Mandatory"] = true;
            cat.BaseCodeByCode("CC").Params();
            Assert.Equal(System.Data.DataRowState.Modified, p.RowState);
            // Takes the first characterisation that has parameters, across all base codes.
            CharExt ce = cat.BaseCodes().SelectMany(b => b.CharExts()).First(c => c.Params().Length > 0);
            ce.Params()[0]["PX_Mandatory"] = true;
            Assert.Equal(System.Data.DataRowState.Modified, ce.Params()[0].RowState);
        }

        [Fact]
        public void CatalogBrowser_FindsTheDirectoryEntryByCountryLanguageObjectBaseAndCustomType()
        {
            CatalogBrowser<CatalogDirectory> browser = new CatalogBrowser<CatalogDirectory>();
            browser.GetFromFile(Path.Combine(Fixture.CatalogDir, "obs_WRC_MSCC_3.xml"));

            // Finds nothing when the keys are given in a different order (last assert), so the
            // arguments are positional: country, language, object, base and custom type.
            CatalogDirectory[] found = browser.Find("UK", "EN", "SEC", "WRC", "MSCC3");
            Assert.Single(found);
            Assert.Equal("3.0.0.1", found[0].Version);
            Assert.Equal("Sample", found[0].Publiher);
            // The newer of two versions, part by part, as the priority load compares them.
            Assert.Equal(-1, Lib.CompareVersion(found[0].Version, "3.0.0.12"));
            Assert.Equal(1, Lib.CompareVersion("3.0.1.0", "3.0.0.12"));
            Assert.Empty(browser.Find("WRC", "MSCC3", "SEC", "UK", "EN"));
        }
    }
}

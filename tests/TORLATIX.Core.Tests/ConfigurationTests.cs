/*
 * Tests how clsConfiguration reads and writes INI documents. Each test works in its own folder
 * under the temp path: xUnit builds a new instance for each test, so the GUID field gives a new
 * folder every time, and Dispose removes it afterwards. The tests show that an .ini extension is
 * added when missing, that section and key names match without regard to case, how strings are
 * quoted, how the encoding of a new file is chosen, how files written by other programs are read,
 * and what a missing document returns.
 */
using System;
using System.IO;
using System.Text;
using TORLATIX.Core;
using Xunit;

namespace TORLATIX.Core.Tests
{
    public class ConfigurationTests : IDisposable
    {
        private readonly string m_Folder = Path.Combine(Path.GetTempPath(), "core-tests-" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            // Runs after each test and removes the folder together with any documents the test
            // created.
            if (Directory.Exists(m_Folder)) Directory.Delete(m_Folder, true);
        }

        [Fact]
        public void SetAndGet_LaserScanConfiguration()
        {
            // 004 saves a named scan configuration, then reads it back through a second instance
            clsConfiguration config = new clsConfiguration(m_Folder, "", "LaserScanConfigurations");
            config.Set("General", "FileVersion", 2);
            config.Set("Pipe 200", "Cameras", ";Cam A;");
            config.Set("Pipe 200", "Contrast", 12);
            config.Set("Pipe 300", "Contrast", 20);
            // The lower-case section and key overwrite "Pipe 200"/"Contrast". The read below
            // returns 15, and the section list still holds only two pipes, which shows the
            // matching ignores case.
            config.Set("pipe 200", "contrast", 15);

            // A name given with ".ini" opens the same document as the name given without it above.
            clsConfiguration again = new clsConfiguration(m_Folder, "", "LaserScanConfigurations.ini");
            Assert.Equal(Path.Combine(m_Folder, "LaserScanConfigurations.ini"), again.DocumentFullName);
            // With true, the list here contains the two pipe sections and not General.
            Assert.Equal(new[] { "Pipe 200", "Pipe 300" }, again.GetSectionNames(true));
            Assert.Equal(";Cam A;", again.GetString("Pipe 200", "Cameras", ""));
            Assert.Equal(15, again.GetInt("Pipe 200", "Contrast", 0));
            Assert.Equal(20, again.GetInt("Pipe 300", "Contrast", 0));
            Assert.Equal(2, again.GetInt("General", "FileVersion", 0));
        }

        [Fact]
        public void Set_QuotesStringsUnlessTold()
        {
            clsConfiguration config = new clsConfiguration(m_Folder, "", "quotes");
            config.Set("A", "Quoted", "x y");
            config.Set("A", "Number", 1.5);
            // Changing this option affects only the Set calls after it; "Quoted" was written
            // earlier and stays in quotation marks.
            config.DontEmbedStringsInQuotationMarks = true;
            config.Set("A", "Plain", "TRUE");

            string text = File.ReadAllText(config.DocumentFullName);
            // Strings are written inside double quotation marks, numbers are not, and each line
            // ends with CRLF; GetString returns the value without the marks.
            Assert.Contains("Quoted=\"x y\"\r\n", text);
            Assert.Contains("Number=1.5\r\n", text);
            Assert.Contains("Plain=TRUE\r\n", text);
            Assert.Equal("x y", config.GetString("A", "Quoted", ""));
        }

        [Fact]
        public void DeleteSection_RemovesOnlyThatSection()
        {
            clsConfiguration config = new clsConfiguration(m_Folder, "", "cfg");
            config.Set("One", "K", 1);
            config.Set("Two", "K", 2);
            config.Set("Three", "K", 3);

            // The lower-case name still deletes "Two", and the sections before and after it
            // remain.
            config.DeleteSection("two");

            Assert.Equal(new[] { "One", "Three" }, config.GetSectionNames(false));
            Assert.True(config.IsMissingOrEmpty("Two", "K"));
            Assert.Equal(3, config.GetInt("Three", "K", 0));
        }

        [Fact]
        public void Getters_ReadForeignFormatsAndFallBackToDefaults()
        {
            // a file written by another program: ANSI, decimal comma, comments
            Directory.CreateDirectory(m_Folder);
            // Written in code page 1252 with a comment line to imitate a file from another
            // program. Reads show that "12,5" becomes 12.5, "Süd" decodes correctly, GetStrings
            // splits on ';', "-1" reads as true, "abc" falls back to the default 7, and an empty
            // value counts as missing.
            File.WriteAllText(Path.Combine(m_Folder, "SCANCAM.ini"),
                "; comment\r\n[Programm1]\r\nKopf=12,5\r\nName=Kanal Süd\r\n[Kalibrierung]\r\n1=10;20;30\r\nLaser=-1\r\nEmpty=\r\nBad=abc\r\n",
                Encoding.GetEncoding(1252));
            clsConfiguration config = new clsConfiguration(m_Folder, "", "SCANCAM.ini");

            Assert.Equal(12.5, config.GetDouble("Programm1", "Kopf", 0.0));
            Assert.Equal("Kanal Süd", config.GetString("Programm1", "Name", ""));
            Assert.Equal(new[] { "10", "20", "30" }, config.GetStrings("Kalibrierung", "1", "", ';'));
            Assert.True(config.GetBool("Kalibrierung", "Laser", false));
            Assert.Equal(7, config.GetInt("Kalibrierung", "Bad", 7));
            Assert.True(config.IsMissingOrEmpty("Kalibrierung", "Empty"));
            Assert.False(config.IsMissingOrEmpty("Kalibrierung", "Laser"));
            // Both the section and the key are absent, so the default 3 is returned.
            Assert.Equal(3f, config.GetFloat("Nothing", "Here", 3));
        }

        [Fact]
        public void CreateANSIFile_ChoosesTheEncodingOfANewFile()
        {
            clsConfiguration ansi = new clsConfiguration(m_Folder, "", "ansi");
            // Set before CreateDocument, because the option chooses the encoding of a file when it
            // is created.
            ansi.CreateANSIFile = true;
            ansi.DontEmbedStringsInQuotationMarks = true;
            Assert.True(ansi.CreateDocument());
            Assert.True(ansi.IsDocumentWriteable);
            ansi.Set("Data", "Street", "Hauptstraße");
            clsConfiguration utf = new clsConfiguration(m_Folder, "", "utf");
            utf.DontEmbedStringsInQuotationMarks = true;
            utf.Set("Data", "Street", "Hauptstraße");

            byte[] ansiBytes = File.ReadAllBytes(ansi.DocumentFullName);
            byte[] utfBytes = File.ReadAllBytes(utf.DocumentFullName);
            // The ANSI file matches the code page 1252 bytes exactly, so it has no byte order
            // mark. The other file, created without the option, starts with the UTF-8 mark EF BB
            // BF.
            Assert.Equal(Encoding.GetEncoding(1252).GetBytes("[Data]\r\nStreet=Hauptstraße\r\n"), ansiBytes);
            Assert.Equal(new byte[] { 0xEF, 0xBB, 0xBF }, new[] { utfBytes[0], utfBytes[1], utfBytes[2] });
            Assert.Equal("Hauptstraße", utf.GetString("Data", "Street", ""));
        }

        [Fact]
        public void MissingDocument_ReadsDefaultsAndIsNotWriteable()
        {
            // The subfolder argument goes between the folder and the file name. Because nothing is
            // created, existence and writability are false and every read returns its default.
            clsConfiguration config = new clsConfiguration(m_Folder, "sub", "WINKANAL");

            Assert.False(config.DocumentExists);
            Assert.False(config.IsDocumentWriteable);
            Assert.Empty(config.GetSectionNames(true));
            Assert.Equal(0, config.GetInt("MACRO", "Handle", 0));
            Assert.Equal(Path.Combine(m_Folder, "sub", "WINKANAL.ini"), config.DocumentFullName);
        }
    }
}

/*
 * Checks how ParamFormatter fills the placeholders of a code's observation text from a fixture
 * catalog. Quantity and clock calls build up one text, two clock values use a range label, and
 * missing values drop their placeholder. A parameter that is no clock is ignored, and the
 * catalog's ShortText style changes how a number is joined.
 */
using System.Linq;
using Xunit;

namespace TORLATIX.Data.Standards.Tests
{
    public class FormatterTests
    {
        [Fact]
        public void Format_FillsQuantityAndClockPlaceholders()
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            CharExt des = cat.CharExtByCode("DESF");
            Param[] ps = des.Params();
            ParamFormatter f = new ParamFormatter(des.ObsText, cat);

            // The returned string is discarded, but the formatter keeps the filled quantity, so
            // the clock call's result already holds 20%.
            f.FormatText(ps.Single(p => p.Column_ID == "COL_ID_QUANT1"), 20, null);
            string text = f.FormatClock(ps.Single(p => p.Column_ID == "COL_ID_CLK1"), 6, null, null);

            Assert.Equal("Settled deposits fine, 20%, at 6 o'clock", text);
        }

        [Fact]
        public void FormatClock_UsesTheRangeLabelForTwoClocksAndDropsAMissingValue()
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            BaseCode cc = cat.BaseCodeByCode("CC");
            Param[] ps = cc.Params();

            Assert.Equal("Crack circumferential, from 2 o'clock to 5 o'clock", new ParamFormatter(cc.ObsText, cat).FormatClock(ps[0], 2, ps[1], 5));
            Assert.Equal("Crack circumferential", new ParamFormatter(cc.ObsText, cat).FormatClock(ps[0], null, ps[1], null));
        }

        [Fact]
        public void FormatClock_IgnoresAParameterThatIsNoClock()
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            BaseCode wl = cat.BaseCodeByCode("WL");
            ParamFormatter f = new ParamFormatter(wl.ObsText, cat);

            // An empty string comes back, and FormattedText still shows the @NUM placeholder
            // unfilled.
            Assert.Equal("", f.FormatClock(wl.Params()[0], 3, null, null));
            Assert.Equal("Water level @NUM", f.FormattedText);
        }

        [Fact]
        public void FormatText_ShortTextStyleJoinsNumbersWithAColon()
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            // Setting the style flag through the indexer takes effect for a formatter built
            // afterwards.
            cat["CAT_Style"] = cat.Style | (long)CatalogStyleFlag.ShortText;
            BaseCode wl = cat.BaseCodeByCode("WL");

            Assert.Equal("Water level: 30%", new ParamFormatter(wl.ObsText, cat).FormatText(wl.Params()[0], 30, null));
        }
    }
}

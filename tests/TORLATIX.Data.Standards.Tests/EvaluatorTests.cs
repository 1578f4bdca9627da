/*
 * Tests how Evaluator rates defects with the rules of the sample catalog. Bound binds the catalog
 * and its start profile, then creates one pipe record and pushes it onto the evaluator; Defect
 * builds a defect record from a position, code, first quantity, continuous-defect number and
 * order. The calls must come in this order: Bind, then creating and pushing the pipe, then pushing
 * defects onto the pipe, then Rate. After Rate each test reads score and grade columns from the
 * defect records, where the _S and _O columns hold separate results.
 */
using System;
using System.Linq;
using Xunit;

namespace TORLATIX.Data.Standards.Tests
{
    public class EvaluatorTests
    {
        static Evaluator Bound(out ObjectRecord pipe)
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            Evaluator ev = new Evaluator();
            ev.Bind(cat, profile);
            pipe = ev.NewObjectRecord(Guid.NewGuid().ToString(), 40, 300, 40, 1, "", "", "", "", "", false, false, 0, 0);
            ev.Push(pipe);
            return ev;
        }

        static DefectRecord Defect(Evaluator ev, double at, string code, object quant1, string contDefNo, int order)
        {
            return ev.NewDefectRecord(Guid.NewGuid().ToString(), at, code, 3, 0, "", contDefNo, quant1, null, null, null, null, null, false, "", "", order);
        }

        [Fact]
        public void Rate_GradesDefectsByTheCatalogRules()
        {
            ObjectRecord pipe;
            Evaluator ev = Bound(out pipe);
            // Push returns the record it was given, so the test keeps a reference and reads its
            // columns after Rate.
            DefectRecord cc = pipe.Push(Defect(ev, 3, "CC", null, "", 1));
            DefectRecord fl = pipe.Push(Defect(ev, 12, "FL", null, "", 2));
            DefectRecord des = pipe.Push(Defect(ev, 20, "DESF", 20, "", 3));

            ev.Rate();

            // Expected values: CC gets grade 2, FL gets score 40 and grade 3, and DESF with a
            // quantity of 20 gets score 20 and grade 5 in the _O columns.
            Assert.Equal(2.0, cc["COL_ID_GRADE_S"]);
            Assert.Equal(40.0, fl["COL_ID_SCORE_S"]);
            Assert.Equal(3.0, fl["COL_ID_GRADE_S"]);
            Assert.Equal(20.0, des["COL_ID_SCORE_O"]);
            Assert.Equal(5.0, des["COL_ID_GRADE_O"]);
        }

        [Fact]
        public void Rate_CombinesDefectsCloserThanATenthOfAMetre()
        {
            ObjectRecord pipe;
            Evaluator ev = Bound(out pipe);
            // The defects are 0.05 m apart, which is under 0.1 m. The earlier defect's count
            // column stays 0, and the later one carries the combined count of 50, compared with
            // the 40 that FL scores alone.
            DefectRecord cc = pipe.Push(Defect(ev, 5.00, "CC", null, "", 1));
            DefectRecord fl = pipe.Push(Defect(ev, 5.05, "FL", null, "", 2));

            ev.Rate();

            Assert.Equal(0.0, cc["COL_ID_SYS_SCORECOUNT_S"]);
            Assert.Equal(50.0, fl["COL_ID_SYS_SCORECOUNT_S"]);
            Assert.Equal(3.0, fl["COL_ID_SYS_GRADECOUNT_S"]);
        }

        [Fact]
        public void Rate_MovesAContinuousDefectsScoreToItsEnd()
        {
            ObjectRecord pipe;
            Evaluator ev = Bound(out pipe);
            // The shared continuous-defect number "1" makes these two records the start and end of
            // one defect, and the score is put on the end record.
            DefectRecord start = pipe.Push(Defect(ev, 10, "DESF", 30, "1", 1));
            DefectRecord end = pipe.Push(Defect(ev, 25, "DESF", 30, "1", 2));

            ev.Rate();

            Assert.Equal(0.0, start["COL_ID_SCORE_O"]);
            Assert.Equal(30.0, end["COL_ID_SCORE_O"]);
            Assert.Equal(5.0, end["COL_ID_GRADE_O"]);
        }

        [Fact]
        public void Rate_WeighsAClosedContinuousDefectWithItsLength()
        {
            ObjectRecord pipe;
            Evaluator ev = Bound(out pipe);
            pipe.Push(Defect(ev, 30, "DESF", 4, "1", 1));
            // The defect runs from 30 to 37.5, a length of 7.5 m. It scores 4, and its count
            // column holds 4 × 7.5 = 30.
            DefectRecord end = pipe.Push(Defect(ev, 37.5, "DESF", 4, "1", 2));

            ev.Rate();

            Assert.Equal(4.0, end["COL_ID_SCORE_O"]);
            Assert.Equal(30.0, end["COL_ID_SYS_SCORECOUNT_O"]);
        }

        [Fact]
        public void Rate_LeavesACodeWithoutRatingUnrated()
        {
            ObjectRecord pipe;
            Evaluator ev = Bound(out pipe);
            DefectRecord wl = pipe.Push(Defect(ev, 1, "WL", 10, "", 1));
            DefectRecord fl = pipe.Push(Defect(ev, 2, "FL", null, "", 2));
            var rated = new System.Collections.Generic.List<string>();
            // The callback is called once for each defect that is rated. Only FL is recorded, and
            // the unrated WL keeps a score of 0.
            ev.DefectCalculated = (sender, dr) => rated.Add(dr.Code);

            ev.Rate();

            Assert.Equal(new[] { "FL" }, rated);
            Assert.Equal(0.0, wl["COL_ID_SCORE_O"]);
        }

        [Fact]
        public void Rate_GradesTheDefectsOfADasCatalog()
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            // The style and the CC rule's grade are changed before Bind, and a DAS catalog must
            // then give CC the grade 3 from that rule.
            cat["CAT_Style"] = (long)CatalogStyle.RatingDAS;
            cat.Ratings().Single(r => (string)r["RAT_CodeMask"] == "CC")["RAT_Grade"] = "3";
            Evaluator ev = new Evaluator();
            ev.Bind(cat, profile);
            ObjectRecord pipe = ev.NewObjectRecord(Guid.NewGuid().ToString(), 40, 300, 40, 1, "", "", "", "", "", false, false, 0, 0);
            ev.Push(pipe);
            DefectRecord cc = pipe.Push(Defect(ev, 3, "CC", null, "", 1));

            ev.Rate();

            Assert.Equal(3.0, cc.Grade);
        }

        [Fact]
        public void Bind_ReportsACatalogWithoutRatings()
        {
            CatalogProfile profile;
            Catalog cat = Fixture.Catalog(out profile);
            // A style with only this flag must make Bind report through the error handler that the
            // catalog cannot rate. The shared error list is cleared first, so the message found is
            // the one from this Bind.
            cat["CAT_Style"] = (long)CatalogStyleFlag.EnglishType;
            Fixture.Errors.Clear();

            new Evaluator().Bind(cat, profile);

            Assert.Contains("This catalog has no rating capabilities!", Fixture.Errors);
        }
    }
}

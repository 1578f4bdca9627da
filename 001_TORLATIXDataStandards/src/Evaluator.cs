/*
 * Rates inspection defect records, grouped under object records, against the rating tables of a
 * bound catalog, then rolls the object results up into one system record. Bind loads the rating,
 * object, overall and parameter tables. Push queues object records. Rate runs RateObject on the
 * caller's thread, and RateBackground runs it on a worker thread. RateObject sends each
 * uncalculated object to the per-defect routine chosen by the catalog's style bits, then evaluates
 * the object-level formulas. It adds each object's length and length-weighted score to the system,
 * and finally evaluates the system-level formulas. Formula strings are split by Parse into a
 * FormulaParameter and computed by Evaluate, which can hand a raw number to TranslateByList to
 * look up score and grade in a profile list. The formula buffers, m_Conditions and INTERIM_SCORE
 * are instance state that every rating run overwrites, and Bind must come before any rating call.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Threading;
using System.Text.RegularExpressions;

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// Exposed to COM under a fixed GUID; ClassInterfaceType.None means no class interface is
    /// generated, so COM clients reach the members through IEvaluator.
    /// </summary>
    [Guid("333EA5A0-D0DB-46d3-8122-2BDCAEB0756E")]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class Evaluator : IEvaluator
    {
        /// <summary>
        /// Type keys for FormulaParameter.m_Type; they match the "S" and "G" cases of the
        /// ScoreAndGrade indexer, which compares them case-insensitively.
        /// </summary>
        private const string SCORE_TYPE = "S";
        /// <summary>
        /// Selects the grade slot of ScoreAndGrade; Evaluate writes there when the formula buffer
        /// carries this type.
        /// </summary>
        private const string GRADE_TYPE = "G";
        /// <summary>
        /// One list class ID per score-class index (0, 1, 2), used to turn a grade into a score or
        /// a score into a grade. RateWRCType overwrites entries 1 and 2 on every call, and the new
        /// values stay in this instance for all later runs.
        /// </summary>
        private string[] INTERIM_SCORE = { "LC_ID_RATING_IS", "LC_ID_RATING_IS", "LC_ID_RATING_IS" };
        /// <summary>
        /// List class IDs used by RateEN13508Type to turn the final adjusted score of each class
        /// into that class's grade.
        /// </summary>
        private string[] DEFINITE_SCORE = { "LC_ID_RATING_DS", "LC_ID_RATING_DS", "LC_ID_RATING_DS" };
        /// <summary>
        /// Record column names indexed by score-class index 0, 1 and 2, with suffixes H, S and O;
        /// they serve as indexer keys on DefectRecord and on condition list items. RateEN13508Type
        /// uses all three indices, and RateWRCType uses 1 and 2.
        /// </summary>
        private string[] SCORE_COLS = { "COL_ID_SCORE_H", "COL_ID_SCORE_S", "COL_ID_SCORE_O" };
        /// <summary>
        /// Per-class grade columns, indexed the same way as SCORE_COLS.
        /// </summary>
        private string[] GRADE_COLS = { "COL_ID_GRADE_H", "COL_ID_GRADE_S", "COL_ID_GRADE_O" };
        /// <summary>
        /// Per-class score-count columns. RateWRCType fills them with the score times the section
        /// length and merges them for defects at nearly the same distance.
        /// </summary>
        private string[] SCORE_CNT_COLS = { "COL_ID_SYS_SCORECOUNT_H", "COL_ID_SYS_SCORECOUNT_S", "COL_ID_SYS_SCORECOUNT_O" };
        /// <summary>
        /// Per-class grade-count columns, written by RateWRCType either with the plain grade or
        /// with the grade looked up from a merged score count.
        /// </summary>
        private string[] GRADE_CNT_COLS = { "COL_ID_SYS_GRADECOUNT_H", "COL_ID_SYS_GRADECOUNT_S", "COL_ID_SYS_GRADECOUNT_O" };
        /// <summary>
        /// List class IDs looked up in the profile by GetConditions. Each found item supplies extra
        /// per-class score values that RateEN13508Type adds to a defect's score.
        /// </summary>
        private const string BC_DRAIN_TYPE = "LC_ID_DRAIN_TYPE";
        private const string BC_WW_TYPE = "LC_ID_WW_TYPE";
        private const string BC_PROT_AREA = "LC_ID_PROT_AREA";
        private const string BC_SOIL_TYPE = "LC_ID_SOIL_TYPE";
        private const string BC_GROUND_WATER = "LC_ID_GROUND_WATER";
        /// <summary>
        /// RateEN13508Type looks up this list class with the fixed item keys "0309", "0903" and
        /// "1212".
        /// </summary>
        private const string BC_RADIAL_EXTENT = "LC_ID_RATING_CLK";
        /// <summary>
        /// Looked up with the fixed item key "AJ"; its values are added only for defects whose
        /// AtJoint flag is set.
        /// </summary>
        private const string BC_AT_JOINT = "LC_ID_RATING_AJ";

        /// <summary>
        /// The four rating tables stay null until Bind, and every rating path reads at least one of
        /// them, so no rating call may come before Bind.
        /// </summary>
        private Rating[] m_ratDefects = null;
        /// <summary>
        /// Object-level formulas, evaluated in array order against each object. A later formula can
        /// read a target column written by an earlier one, so the Special sort order from the
        /// catalog fixes the result.
        /// </summary>
        private RatingObject[] m_ratObjects = null;
        /// <summary>
        /// System-level formulas, run only for the DIN31051 and EN13508 styles, after all objects
        /// are done.
        /// </summary>
        private RatingOverall[] m_ratOverall = null;
        /// <summary>
        /// Named correction-factor formulas, searched by EvaluateParam.
        /// </summary>
        private RatingParam[] m_ratParams = null;

        /// <summary>
        /// A new instance is created on each Rate or RateBackground call, so sums from earlier runs
        /// are not carried over.
        /// </summary>
        private SystemRecord m_System = null;
        /// <summary>
        /// Objects waiting to be rated. They stay in the list after rating and are skipped on later
        /// runs because their IsCalculated flag is set.
        /// </summary>
        private List<ObjectRecord> m_Objects = new List<ObjectRecord>();
        /// <summary>
        /// Reused formula buffers. Parse sets only the fields the formula supplies, so each one is
        /// cleared before every Parse; otherwise leftover parameters from the previous defect would
        /// be read.
        /// </summary>
        private FormulaParameter m_defScore = new FormulaParameter(SCORE_TYPE);
        private FormulaParameter m_defGrade = new FormulaParameter(GRADE_TYPE);
        /// <summary>
        /// Its type is set on every RateObject pass: grade for the DIN12889 style, score for all
        /// others.
        /// </summary>
        private FormulaParameter m_objScore = new FormulaParameter("");
        /// <summary>
        /// Refilled for every object in RateEN13508Type, so the adjustments always come from the
        /// object being rated.
        /// </summary>
        private BasicCondition m_Conditions = new BasicCondition();
        private Catalog m_catalog = null;
        private CatalogProfile m_profile = null;
        /// <summary>
        /// Set only by RateBackground; Running and StopRating check it for null.
        /// </summary>
        private Thread m_bkgndThread = null;

        public Evaluator()
        {
        }

        /// <summary>
        /// Must run before any rating call. It stores the catalog and profile and copies the rating
        /// tables in Special order, which fixes both Select's first-match choice and the order of
        /// formula evaluation.
        /// </summary>
        public void Bind(Catalog catalog, CatalogProfile profile)
        {
            // The style field is a bit set; when the Rating bit is clear, the error is reported
            // through CatalogError._throw before any state is stored.
            if ((catalog.Style & (long)CatalogStyle.Rating) == 0)
                CatalogError._throw(this, "This catalog has no rating capabilities!", ErrorLevel.Medium);

            m_catalog = catalog;
            m_profile = profile;
            m_ratDefects = catalog.Ratings(CatalogSortOrder.Special);
            m_ratObjects = catalog.RatingObjects(CatalogSortOrder.Special);
            m_ratOverall = catalog.RatingOveralls(CatalogSortOrder.Special);
            m_ratParams = catalog.RatingParams(CatalogSortOrder.Special);
        }

        /// <summary>
        /// Empties only the object queue; m_System, the bound tables and the event handlers are
        /// kept.
        /// </summary>
        public void Clear()
        {
            m_Objects.Clear();
        }

        /// <summary>
        /// Returns the same record so a caller can chain calls. Duplicates are not filtered, but a
        /// second entry of the same record is skipped once the first pass has set its IsCalculated
        /// flag.
        /// </summary>
        public ObjectRecord Push(ObjectRecord rec)
        {
            m_Objects.Add(rec);
            return rec;
        }

        /// <summary>
        /// Runs synchronously. The returned record holds the system sums, plus the overall results
        /// for the styles that have them.
        /// </summary>
        public SystemRecord Rate()
        {
            m_System = new SystemRecord();
            RateObject();
            return m_System;
        }

        /// <summary>
        /// Rates one defect without queueing it. The defect is wrapped in a throwaway object record
        /// and only the per-defect routine runs, so no object, system or sum results are produced.
        /// The results are written into dr, which is returned; dr is returned unchanged when no
        /// style bit matches.
        /// </summary>
        public DefectRecord RateSingleDefect(DefectRecord dr, ConstructionType constrType)
        {
            // The throwaway object takes the defect's key, and its other constructor values are
            // zero.
            ObjectRecord or = new ObjectRecord(dr.Key, 0, 0, 0, 0);

            or.ConstructionType = (int)constrType;
            or.Push(dr);

            // The checks run in this order, so when several style bits are set, DIN31051 or
            // DIN12889 wins, then DAS, then WRC, then EN13508. DIN12889 shares the DIN31051
            // routine, which branches on that bit internally.
            if ((m_catalog.Style & (long)CatalogStyle.RatingDIN31051) != 0 || (m_catalog.Style & (long)CatalogStyle.RatingDIN12889) != 0)
                RateDIN31051Type(or);
            else if ((m_catalog.Style & (long)CatalogStyle.RatingDAS) != 0)
                RateDASType(or);
            else if ((m_catalog.Style & (long)CatalogStyle.RatingWRC) != 0)
                RateWRCType(or);
            else if ((m_catalog.Style & (long)CatalogStyle.RatingEN13508) != 0)
                RateEN13508Type(or);
            
            return dr;
        }

        /// <summary>
        /// Returns the new system record at once; the worker thread fills it in while it runs.
        /// Callers must poll Running or wait for SystemCalculated before reading results, and all
        /// events fire on the worker thread.
        /// </summary>
        public SystemRecord RateBackground()
        {
            m_System = new SystemRecord();

            m_bkgndThread = new Thread(new ThreadStart(RateObject));
            // A background thread does not keep the process alive, so a rating still running at
            // shutdown is dropped.
            m_bkgndThread.IsBackground = true;
            m_bkgndThread.Start();
            
            return m_System;
        }

        /// <summary>
        /// False before any background run and after the worker has finished or been aborted.
        /// </summary>
        public bool Running()
        {
            if (m_bkgndThread != null)
                return m_bkgndThread.IsAlive;
            else
                return false;
        }

        /// <summary>
        /// Aborts the worker thread. Objects already marked IsCalculated keep their results, and
        /// m_System keeps the sums added so far.
        /// </summary>
        public void StopRating()
        {
            if (m_bkgndThread != null)
                m_bkgndThread.Abort();
        }

        /// <summary>
        /// Calculates the rating results with the pushed objects records
        /// </summary>
        private void RateObject()
        {
            // Enumerates the live list, so a Push or Clear while a background run is active makes
            // the List enumerator throw InvalidOperationException on the worker thread.
            foreach (ObjectRecord or in m_Objects)
            {
                if (!or.IsCalculated)
                {
                    // Same style dispatch as RateSingleDefect; it fills the defect results of this
                    // object before the object formulas read them.
                    if ((m_catalog.Style & (long)CatalogStyle.RatingDIN31051) != 0 || (m_catalog.Style & (long)CatalogStyle.RatingDIN12889) != 0)
                        RateDIN31051Type(or);
                    else if ((m_catalog.Style & (long)CatalogStyle.RatingDAS) != 0)
                        RateDASType(or);
                    else if ((m_catalog.Style & (long)CatalogStyle.RatingWRC) != 0)
                        RateWRCType(or);
                    else if ((m_catalog.Style & (long)CatalogStyle.RatingEN13508) != 0)
                        RateEN13508Type(or);

                    // Chooses whether the object formulas below write their raw results into the
                    // grade slot or the score slot of the ScoreAndGrade that Evaluate returns.
                    if ((m_catalog.Style & (long)CatalogStyle.RatingDIN12889) != 0)
                    {
                        m_objScore.m_Type = GRADE_TYPE;
                    }
                    else
                    {
                        m_objScore.m_Type = SCORE_TYPE;
                    }

                    // Each object formula is parsed into the cleared shared buffer and evaluated
                    // for the Default class. The TargetType slot of the result is stored under the
                    // formula's Target_ID, where later formulas in the loop can read it.
                    foreach (RatingObject ro in m_ratObjects)
                    {
                        m_objScore.Clear();
                        Parse(ro.Formula, m_objScore);
                        or[ro.Target_ID] = Evaluate(ScoreClassType.Default, m_objScore, or)[ro.TargetType];

                        // Pauses 10 ms per formula, so each object takes at least 10 ms times the
                        // number of object formulas.
                        Thread.Sleep(10);
                    }

                    // Length-weighted sums: objects of length 20 and 30 with scores 2 and 4 give
                    // SysSumLength 50 and SysSumScore 2*20 + 4*30 = 160. The score used is
                    // whatever or.Score holds after the formulas above.
                    m_System.SysSumLength += or.SectionLength;
                    m_System.SysSumScore += (or.Score * or.SectionLength);

                    // Set before the event so a handler sees the finished object, and so later
                    // runs over the same list skip it.
                    or.IsCalculated = true;

                    if (m_objCalculated != null)
                        m_objCalculated(this, or);
                }
            }
            
            // System-level formulas run only for the DIN31051 and EN13508 styles; for the other
            // styles m_System holds just the two sums.
            if ((m_catalog.Style & (long)CatalogStyle.RatingDIN31051) != 0 || (m_catalog.Style & (long)CatalogStyle.RatingEN13508) != 0)
            {
                foreach (RatingOverall ro in m_ratOverall)
                {
                    // A fresh parameter object is built for each formula, with its type taken from
                    // the target, so no Clear is needed and the result lands in the slot read on
                    // the next lines.
                    FormulaParameter parameters = new FormulaParameter(ro.TargetType);

                    Parse(ro.Formula, parameters);
                    ScoreAndGrade seg = Evaluate(ScoreClassType.Default, parameters, m_System);

                    m_System[ro.Target_ID] = seg[ro.TargetType];
                    // Set inside the loop, so it stays false when there are no overall formulas or
                    // the style skips this block.
                    m_System.IsCalculated = true;
                }
            }

            // Raised once at the end of every run, even when no object needed rating.
            if (m_sysCalculated != null)
                m_sysCalculated(this, m_System);
        }

        /// <summary>
        /// Rates one object's defects for the DIN31051 and DIN12889 styles. Each defect gets a
        /// grade from its rating formula and a score from the formula or the interim list. The
        /// object keeps the worst score and grade and counts the graded defects, and a continuous
        /// defect (a start and an end record with the same number) counts once and adds its length.
        /// </summary>
        private void RateDIN31051Type(ObjectRecord or)
        {
            // Sorting by SortOrder puts the start record of a continuous defect ahead of its end
            // record; the pairing below takes the first record seen with a number as the start.
            // Equal SortOrder values compare as 1 in both directions, so their relative order is
            // not fixed.
            or.Defects.Sort(delegate(DefectRecord dr1, DefectRecord dr2) { return (dr1.SortOrder >= dr2.SortOrder) ? 1 : -1; });

            // DIN12889 tracks the smallest grade through Math.Min, so SysMaxGrade must start at 5
            // rather than 0; every other style tracks the largest grade from 0.
            or.SysMaxScore = 0;
            or.SysMaxGrade = 0;
            or.SysDefCount = 0;
            or.SysDefPeak = 0;
            if ((m_catalog.Style & (long)CatalogStyle.RatingDIN12889) != 0)
                or.SysMaxGrade = 5;

            // Holds start records of continuous defects whose end record has not been seen yet,
            // keyed by ContinuousDefectNo.
            Dictionary<string, DefectRecord> dicDefects = new Dictionary<string, DefectRecord>();
            ScoreAndGrade seg;

            foreach (DefectRecord dr in or.Defects)
            {
                // When no rating matches, the defect gets no score or grade but is still marked
                // calculated at the bottom of the loop.
                Rating rtn = Select(m_ratDefects, dr, or.ConstructionType);

                if (rtn != null)
                {
                    if (!string.IsNullOrEmpty(rtn.Grade) || !string.IsNullOrEmpty(rtn.Score))
                    {
                        m_defGrade.Clear();
                        // Only the grade formula is parsed. With grade type, Evaluate fills
                        // m_score only for F15 and F16, so the score usually comes from the
                        // interim list below.
                        Parse(rtn.Grade, m_defGrade);
                        seg = Evaluate(ScoreClassType.Default, m_defGrade, dr);

                        if ((m_catalog.Style & (long)CatalogStyle.RatingDIN12889) != 0)
                        {
                            // DIN12889 grades are turned around: a formula result of 1 becomes 5 -
                            // 1 = 4. This is why this style keeps the minimum grade.
                            dr.Grade = 5 - Lib.ToDouble(seg.m_grade);
                            // TranslateByList maps the grade to a score through the
                            // INTERIM_SCORE[0] list; for DIN12889 it also adds the interpolation
                            // of its range delegate.
                            if (seg.m_score == null)
                            {
                                // no specific formula to calculate the score from the grade,
                                // therefore we'll have to rely on the system wide list
                                seg = TranslateByList(dr.Grade, INTERIM_SCORE[0]);
                            }

                            dr.Score = Lib.ToDouble(seg.m_score);

                            or.SysMaxScore = Math.Max(or.SysMaxScore, dr.Score);
                            or.SysMaxGrade = Math.Min(or.SysMaxGrade, dr.Grade);
                        }
                        else
                        {
                            dr.Grade = Lib.ToDouble(seg.m_grade);
                            if (seg.m_score == null)
                            {
                                // dito
                                seg = TranslateByList(dr.Grade, INTERIM_SCORE[0]);
                            }

                            dr.Score = Lib.ToDouble(seg.m_score);

                            or.SysMaxScore = Math.Max(or.SysMaxScore, dr.Score);
                            or.SysMaxGrade = Math.Max(or.SysMaxGrade, dr.Grade);
                        }

                        // First record with a number: it is stored as the start and counted once
                        // when graded. Second record: it zeroes the start's score and grade, adds
                        // the span to SysDefLength when the end record is graded, and removes the
                        // key. With starts at 12.5 and ends at 30.0, SysDefLength grows by 17.5.
                        if (!string.IsNullOrEmpty(dr.ContinuousDefectNo))
                        {
                            DefectRecord previousZSTZ;

                            if (!dicDefects.TryGetValue(dr.ContinuousDefectNo, out previousZSTZ))
                            {
                                dicDefects.Add(dr.ContinuousDefectNo, dr);

                                // A start record is counted here, so the end record of the same
                                // pair is not counted again.
                                if (dr.Grade > 0)
                                    or.SysDefCount++;
                            }
                            else
                            {
                                // The start record's values are zeroed after SysMaxScore and
                                // SysMaxGrade have already taken them into account, so the maxima
                                // still reflect them.
                                previousZSTZ.Score = 0;
                                previousZSTZ.Grade = 0;

                                double sectZSTZ = dr.Distance - previousZSTZ.Distance;

                                if (dr.Grade > 0)
                                    or.SysDefLength += sectZSTZ;

                                // Removing the key lets a third record with the same number open a
                                // new pair.
                                dicDefects.Remove(dr.ContinuousDefectNo);
                            }
                        }
                        else if (dr.Grade > 0)
                        {
                            or.SysDefCount++;
                        }

                        // Raised for each rated defect on the thread doing the rating.
                        if (m_defCalculated != null)
                            m_defCalculated(this, dr);

                        Thread.Sleep(10);
                    }
                }
                // Set even for defects without a matching rating, so they are not picked up again.
                dr.IsCalculated = true;
            }
        }

        /// <summary>
        /// Rates defects for the DAS style. Only the grade formula is used. A single graded defect
        /// scores its grade, and a continuous pair scores grade times span on its end record.
        /// SysMaxScore is used here as a running sum, not a maximum.
        /// </summary>
        private void RateDASType(ObjectRecord or)
        {
            or.Defects.Sort(delegate(DefectRecord dr1, DefectRecord dr2) { return (dr1.SortOrder >= dr2.SortOrder) ? 1 : -1; });

            or.SysMaxScore = 0;
            or.SysMaxGrade = 0;
            or.SysDefCount = 0;
            // Unlike the DIN31051 routine, this one also resets SysDefLength, so repeated rating
            // of the same object does not grow it.
            or.SysDefLength = 0;

            Dictionary<string, DefectRecord> dicDefects = new Dictionary<string, DefectRecord>();
            
            foreach (DefectRecord dr in or.Defects)
            {
                Rating rtn = Select(m_ratDefects, dr, or.ConstructionType);

                if (rtn != null)
                {
                    if (!string.IsNullOrEmpty(rtn.Grade) || !string.IsNullOrEmpty(rtn.Score))
                    {
                        m_defGrade.Clear();
                        Parse(rtn.Grade, m_defGrade);
                        // rtn.Score is never parsed in this style; the score is derived from the
                        // grade below.
                        dr.Grade = Lib.ToDouble(Evaluate(ScoreClassType.Default, m_defGrade, dr).m_grade);

                        or.SysMaxGrade = Math.Max(or.SysMaxGrade, dr.Grade);

                        if (!string.IsNullOrEmpty(dr.ContinuousDefectNo))
                        {
                            DefectRecord previousDefect;

                            if (!dicDefects.TryGetValue(dr.ContinuousDefectNo, out previousDefect))
                            {
                                dicDefects.Add(dr.ContinuousDefectNo, dr);

                                if (dr.Grade > 0)
                                    or.SysDefCount++;
                            }
                            else
                            {
                                previousDefect.Score = 0;
                                previousDefect.Grade = 0;

                                // Span between the start and end records. Grade 3 with a start at
                                // 10 and an end at 14 gives span 4, Score 3 * 4 = 12, SysDefLength
                                // +4 and SysMaxScore +12.
                                double section = dr.Distance - previousDefect.Distance;

                                if (dr.Grade > 0)
                                {
                                    or.SysDefLength += section;
                                    dr.Score = dr.Grade * section;
                                    or.SysMaxScore += dr.Score;
                                }

                                dicDefects.Remove(dr.ContinuousDefectNo);
                            }

                        }
                        else if (dr.Grade > 0)
                        {
                            or.SysDefCount++;
                            // A single defect scores its grade; with grade 0 this branch is
                            // skipped and dr.Score keeps whatever value it had.
                            dr.Score = dr.Grade;
                            or.SysMaxScore += dr.Score;
                        }

                        if (m_defCalculated != null)
                            m_defCalculated(this, dr);

                        Thread.Sleep(10);
                    }
                }
                dr.IsCalculated = true;
            }
        }

        /// <summary>
        /// Rates defects for the WRC style over score-class indices 1 and 2 (structure and service,
        /// per the loop comment). Each defect gets a per-class score, grade, score count and grade
        /// count. A continuous end record copies its start's values scaled by the span, and defects
        /// closer than 0.1 in distance within a class merge their score counts.
        /// </summary>
        private void RateWRCType(ObjectRecord or)
        {
            or.Defects.Sort(delegate(DefectRecord dr1, DefectRecord dr2) { return (dr1.SortOrder >= dr2.SortOrder) ? 1 : -1; });

            // Zeroes the object's structure and service summary fields before the defect loop.
            or.StructCount = 0; or.StructGrade = 0; or.StructMean = 0; or.StructPeak = 0; or.StructTotal = 0;
            or.ServiceCount = 0; or.ServiceGrade = 0; or.ServiceMean = 0; or.ServicePeak = 0; or.ServiceTotal = 0;

            // Points the class-1 and class-2 interim lists at the grade lists used below. These
            // writes change the shared instance array, which later runs of any style also read.
            INTERIM_SCORE[1] = "LC_ID_STRUCT_GRADE";
            INTERIM_SCORE[2] = "LC_ID_SERVICE_GRADE";

            Dictionary<string, DefectRecord> dicDefects = new Dictionary<string, DefectRecord>();
            ScoreAndGrade ScoreAll, segS, segG;
            // For each class index, the last defect that got a valid score; it is used to find
            // defects at nearly the same distance.
            DefectRecord[] PreviousDefect = new DefectRecord[3] { null, null, null };
            bool continuousDefect;
            double orLength = 0;
            double score, grade;
            int indexClass;

            foreach (DefectRecord dr in or.Defects)
            {
                Rating rtn = Select(m_ratDefects, dr, or.ConstructionType);
                if (rtn != null)
                {
                    if (!string.IsNullOrEmpty(rtn.Grade) || !string.IsNullOrEmpty(rtn.Score))
                    {
                        // A factor of 1 makes the score count of a single or start record equal to
                        // its score.
                        orLength = 1;
                        continuousDefect = false;

                        if (!string.IsNullOrEmpty(dr.ContinuousDefectNo))
                        {
                            DefectRecord previousZSTZ;

                            if (!dicDefects.TryGetValue(dr.ContinuousDefectNo, out previousZSTZ))
                            {
                                dicDefects.Add(dr.ContinuousDefectNo, dr);
                            }
                            else
                            {
                                // The end record takes its start's per-class scores and grades.
                                // Its score counts are the start's counts times the span, so
                                // ScoreCountS 5 over a span of 3 becomes 15. The start record is
                                // zeroed, and the end record is not evaluated again.
                                orLength = dr.Distance - previousZSTZ.Distance;
                                dr.ScoreH = previousZSTZ.ScoreH;
                                dr.ScoreS = previousZSTZ.ScoreS;
                                dr.ScoreO = previousZSTZ.ScoreO;
                                dr.GradeH = previousZSTZ.GradeH;
                                dr.GradeS = previousZSTZ.GradeS;
                                dr.GradeO = previousZSTZ.GradeO;
                                // SCORE COUNT
                                dr.ScoreCountH = previousZSTZ.ScoreCountH * orLength;
                                dr.ScoreCountS = previousZSTZ.ScoreCountS * orLength;
                                dr.ScoreCountO = previousZSTZ.ScoreCountO * orLength;
                                // GRADE COUNT
                                dr.GradeCountH = previousZSTZ.GradeCountH;
                                dr.GradeCountS = previousZSTZ.GradeCountS;
                                dr.GradeCountO = previousZSTZ.GradeCountO;

                                previousZSTZ.ScoreH = previousZSTZ.ScoreS = previousZSTZ.ScoreO = 0;
                                previousZSTZ.GradeH = previousZSTZ.GradeS = previousZSTZ.GradeO = 0;
                                previousZSTZ.ScoreCountH = previousZSTZ.ScoreCountS = previousZSTZ.ScoreCountO = 0;
                                previousZSTZ.GradeCountH = previousZSTZ.GradeCountS = previousZSTZ.GradeCountO = 0;

                                dicDefects.Remove(dr.ContinuousDefectNo);
                                continuousDefect = true;
                            }
                        }

                        // Only single and start records evaluate formulas; end records keep the
                        // values copied above.
                        if (!continuousDefect)
                        {
                            m_defGrade.Clear(); Parse(rtn.Grade, m_defGrade);
                            m_defScore.Clear(); Parse(rtn.Score, m_defScore);

                            // indexClass 1 and 2 map to ScoreClassType values 2 and 3 through
                            // indexClass + 1, which Evaluate turns back into split indices 1 and
                            // 2.
                            for (indexClass = 1; indexClass < 3; indexClass++)    // Structure 1 / Service 2
                            {
                                // Valid means the formula produced a numeric constant or a class
                                // ID, or went through a list lookup. A raw result with no class ID
                                // is invalid and skips this class.
                                ScoreAll = Evaluate((ScoreClassType)(indexClass + 1), m_defScore, dr);

                                if (ScoreAll.m_isValid)
                                {
                                    // When both classes are valid, the later service class
                                    // overwrites this. F24 later uses ScoreClass to pick which
                                    // defects to aggregate.
                                    dr.ScoreClass = (ScoreClassType)(indexClass + 1);
                                    // SCORE
                                    score = Lib.ToDouble(ScoreAll.m_score);
                                    dr[SCORE_COLS[indexClass]] = score;
                                    // orLength is 1 inside this branch, so the score count equals
                                    // the score.
                                    score = score * orLength;
                                    dr[SCORE_CNT_COLS[indexClass]] = score;
                                    // GRADE
                                    segG = Evaluate((ScoreClassType)(indexClass + 1), m_defGrade, dr);
                                    // Without a grade from the formula, the grade comes from this
                                    // class's interim list, keyed by the score.
                                    if (segG.m_grade == null)
                                        segG = TranslateByList(Lib.ToDouble(dr[SCORE_COLS[indexClass]]), INTERIM_SCORE[indexClass]);
                                    grade = Lib.ToDouble(segG.m_grade);
                                    dr[GRADE_COLS[indexClass]] = grade;
                                    dr[GRADE_CNT_COLS[indexClass]] = grade;

                                    // Searching for a cross and substituting the previous defect
                                    if (PreviousDefect[indexClass] != null)
                                    {
                                        // The difference is signed, so any earlier-sorted defect
                                        // in the same class at a distance no more than 0.1 past
                                        // the current one counts. Counts 40 at 100.0 and 30 at
                                        // 100.05 make the current count 70 and the previous count
                                        // 0, and the grade count is looked up again for 70.
                                        if ((dr.Distance - PreviousDefect[indexClass].Distance) < 0.1)  // Example: 100 and 100.001
                                        {
                                            // SCORE COUNT
                                            dr[SCORE_CNT_COLS[indexClass]] = score + Lib.ToDouble(PreviousDefect[indexClass][SCORE_CNT_COLS[indexClass]]);

                                            PreviousDefect[indexClass][SCORE_CNT_COLS[indexClass]] = 0;
                                            // GRADE COUNT
                                            segS = TranslateByList(Lib.ToDouble(dr[SCORE_CNT_COLS[indexClass]]), INTERIM_SCORE[indexClass]);
                                            dr[GRADE_CNT_COLS[indexClass]] = Lib.ToDouble(segS.m_grade);
                                        }
                                    }

                                    // Becomes the comparison point for the next valid defect of
                                    // this class, whether or not a merge happened.
                                    PreviousDefect[indexClass] = dr;
                                }
                            }
                        }
                        if (m_defCalculated != null)
                            m_defCalculated(this, dr);

                        Thread.Sleep(10);
                    }
                    // Here IsCalculated is set only when a rating matched.
                    dr.IsCalculated = true;
                }
            }
        }

        /// <summary>
        /// Rates defects for the EN13508 style over all three classes. The formula score is raised
        /// by the object's basic-condition values, the radial-extent value and the at-joint value.
        /// The final score is then turned into the grade through DEFINITE_SCORE, and the object
        /// sums the highest class score of each defect.
        /// </summary>
        private void RateEN13508Type(ObjectRecord or)
        {
            or.Defects.Sort(delegate(DefectRecord dr1, DefectRecord dr2) { return (dr1.SortOrder >= dr2.SortOrder) ? 1 : -1; });

            or.SysMaxScore = 0;

            // Basic-condition list items for this object; GetConditions yields null for a missing
            // list or item, and a null item adds nothing below.
            m_Conditions.m_DrainSystemValue = GetConditions(BC_DRAIN_TYPE, or.BasicConditionDrainSystem);
            m_Conditions.m_WaterTypeValue = GetConditions(BC_WW_TYPE, or.BasicConditionWaterType);
            m_Conditions.m_ProtAreaValue = GetConditions(BC_PROT_AREA, or.BasicConditionProtectionArea);
            m_Conditions.m_SoilTypeValue = GetConditions(BC_SOIL_TYPE, or.BasicConditionSoilType);
            m_Conditions.m_GroundWaterValue = GetConditions(BC_GROUND_WATER, or.BasicConditionGroundWater);
            // Radial-extent and at-joint items use fixed item keys, so they are the same for every
            // object of a profile.
            m_Conditions.m_RadialExtent03To09 = GetConditions(BC_RADIAL_EXTENT, "0309");
            m_Conditions.m_RadialExtent09To03 = GetConditions(BC_RADIAL_EXTENT, "0903");
            m_Conditions.m_RadialExtent12To12 = GetConditions(BC_RADIAL_EXTENT, "1212");
            m_Conditions.m_AtJointValue = GetConditions(BC_AT_JOINT, "AJ");

            Dictionary<string, DefectRecord> dicDefects = new Dictionary<string, DefectRecord>();
            ScoreAndGrade seg, ScoreAll;
            bool continuousDefect;

            foreach (DefectRecord dr in or.Defects)
            {
                // The per-defect peak starts at 0 for every defect, so the Math.Max calls below
                // build it from this defect alone.
                dr.SysMaxScore = 0;

                Rating rtn = Select(m_ratDefects, dr, or.ConstructionType);
                if (rtn != null)
                {
                    if (!string.IsNullOrEmpty(rtn.Grade) || !string.IsNullOrEmpty(rtn.Score))
                    {
                        continuousDefect = false;

                        if (!string.IsNullOrEmpty(dr.ContinuousDefectNo))
                        {
                            DefectRecord previousDefect;

                            if (!dicDefects.TryGetValue(dr.ContinuousDefectNo, out previousDefect))
                            {
                                dicDefects.Add(dr.ContinuousDefectNo, dr);
                            }
                            else
                            {
                                // The end record copies its start's per-class values, and its peak
                                // is the largest class score times the span. ScoreH 2, ScoreS 5,
                                // ScoreO 1 over a span of 4 give 20, which is added to the object
                                // sum. The start record is then zeroed.
                                double orLength = dr.Distance - previousDefect.Distance;
                                dr.ScoreH = previousDefect.ScoreH;
                                dr.ScoreS = previousDefect.ScoreS;
                                dr.ScoreO = previousDefect.ScoreO;
                                dr.GradeH = previousDefect.GradeH;
                                dr.GradeS = previousDefect.GradeS;
                                dr.GradeO = previousDefect.GradeO;
                                dr.SysMaxScore = Math.Max(dr.SysMaxScore, dr.ScoreH * orLength);
                                dr.SysMaxScore = Math.Max(dr.SysMaxScore, dr.ScoreS * orLength);
                                dr.SysMaxScore = Math.Max(dr.SysMaxScore, dr.ScoreO * orLength);
                                or.SysMaxScore += dr.SysMaxScore;

                                previousDefect.ScoreH = previousDefect.ScoreS = previousDefect.ScoreO = 0;
                                previousDefect.GradeH = previousDefect.GradeS = previousDefect.GradeO = 0;
                                previousDefect.SysMaxScore = 0;

                                dicDefects.Remove(dr.ContinuousDefectNo);
                                continuousDefect = true;
                            }
                        }

                        if (!continuousDefect)
                        {
                            m_defGrade.Clear(); Parse(rtn.Grade, m_defGrade);
                            m_defScore.Clear(); Parse(rtn.Score, m_defScore);

                            // i 0 to 2 covers all three classes, evaluated as ScoreClassType
                            // values 1 to 3.
                            for (int i = 0; i <= 2; i++)
                            {
                                // The grade formula decides whether this class applies at all; a
                                // class with an invalid grade gets no score.
                                seg = Evaluate((ScoreClassType)(i + 1), m_defGrade, dr);
                                if (seg.m_isValid)
                                {
                                    dr[GRADE_COLS[i]] = Lib.ToDouble(seg.m_grade);

                                    ScoreAll = Evaluate((ScoreClassType)(i + 1), m_defScore, dr);
                                    // Without a score from the formula, the score comes from the
                                    // interim list, keyed by the grade just stored.
                                    if (ScoreAll.m_score == null)
                                        ScoreAll = TranslateByList(Lib.ToDouble(dr[GRADE_COLS[i]]), INTERIM_SCORE[i]);

                                    // Base score before adjustments. Base 10 with drain-system
                                    // value 2 and water-type value 1 for this class gives 13.
                                    double score = Lib.ToDouble(ScoreAll.m_score);

                                    // Basic Score handling

                                    if (m_Conditions.m_DrainSystemValue != null)
                                        score += Lib.ToDouble(m_Conditions.m_DrainSystemValue[SCORE_COLS[i]]);
                                    // Each present condition item adds the value it holds in this
                                    // class's score column.
                                    if (m_Conditions.m_WaterTypeValue != null)
                                        score += Lib.ToDouble(m_Conditions.m_WaterTypeValue[SCORE_COLS[i]]);
                                    if (m_Conditions.m_ProtAreaValue != null)
                                        score += Lib.ToDouble(m_Conditions.m_ProtAreaValue[SCORE_COLS[i]]);
                                    if (m_Conditions.m_SoilTypeValue != null)
                                        score += Lib.ToDouble(m_Conditions.m_SoilTypeValue[SCORE_COLS[i]]);
                                    if (m_Conditions.m_GroundWaterValue != null)
                                        score += Lib.ToDouble(m_Conditions.m_GroundWaterValue[SCORE_COLS[i]]);

                                    // Radial extent

                                    if (dr.Clock1 != 0 || dr.Clock2 != 0)
                                    {
                                        // Equal non-zero clock positions use the 12-to-12 item.
                                        // When that item is missing, equal positions fall through
                                        // to the ClockExtent tests that follow.
                                        if (m_Conditions.m_RadialExtent12To12 != null && dr.Clock1 == dr.Clock2)
                                        {
                                            score += Lib.ToDouble(m_Conditions.m_RadialExtent12To12[SCORE_COLS[i]]);
                                        }
                                        else if (m_Conditions.m_RadialExtent03To09 != null && !ClockExtent(dr.Clock1, dr.Clock2))
                                        {
                                            // ClockExtent chooses between the 03-to-09 item (when
                                            // false) and the 09-to-03 item (when true).
                                            score += Lib.ToDouble(m_Conditions.m_RadialExtent03To09[SCORE_COLS[i]]);
                                        }
                                        else if (m_Conditions.m_RadialExtent09To03 != null && ClockExtent(dr.Clock1, dr.Clock2))
                                        {
                                            score += Lib.ToDouble(m_Conditions.m_RadialExtent09To03[SCORE_COLS[i]]);
                                        }
                                    }

                                    // At joint
                                    if (m_Conditions.m_AtJointValue != null && dr.AtJoint)
                                        score += Lib.ToDouble(m_Conditions.m_AtJointValue[SCORE_COLS[i]]);

                                    // Final class score. The defect peak is the largest class
                                    // score, and SysDefPeak is the largest defect peak over the
                                    // whole object.
                                    dr[SCORE_COLS[i]] = score;
                                    dr.SysMaxScore = Math.Max(dr.SysMaxScore, score);
                                    or.SysDefPeak = Math.Max(or.SysDefPeak, dr.SysMaxScore);

                                    // The grade from the formula is replaced by the grade looked
                                    // up for the final adjusted score in this class's definite
                                    // list.
                                    seg = TranslateByList(score, DEFINITE_SCORE[i]);
                                    dr[GRADE_COLS[i]] = Lib.ToDouble(seg.m_grade);
                                }
                            }

                            // Pipe/Channel sums
                            if (string.IsNullOrEmpty(dr.ContinuousDefect))
                                or.SysMaxScore += dr.SysMaxScore;
                        }
                        if (m_defCalculated != null)
                            m_defCalculated(this, dr);

                        Thread.Sleep(10);
                    }
                }
                dr.IsCalculated = true;
            }
        }

        /// <summary>
        /// Returns the list item for listItem in class listId, or null when the lookup throws for
        /// any reason, including a missing class.
        /// </summary>
        private ListItem GetConditions(string listId, string listItem)
        {
            try
            {
                return m_profile.ListClassByClassID(listId).ListItemByItem(listItem);
            }
            catch (Exception) { }

            return null;
        }

        /// <summary>
        /// Takes the digit at positions clk1 and clk2 from each of two 13-character digit strings,
        /// sums each pair, and returns true when the first sum exceeds the second. Clock values
        /// must lie between 0 and 12, or Substring throws.
        /// </summary>
        private bool ClockExtent(int clk1, int clk2)
        {
            const string CLOCK = "0210000000123";
            const string GONIO = "0000123210000";

            int extent = Lib.ToInt(CLOCK.Substring(clk1, 1));

            extent += Lib.ToInt(CLOCK.Substring(clk2, 1));

            int axis = Lib.ToInt(GONIO.Substring(clk1, 1));

            axis += Lib.ToInt(GONIO.Substring(clk2, 1));

            return extent > axis;
        }

        /// <summary>
        /// Returns the first rating, in the order of the table, that fits the defect's code, part,
        /// construction type and memo, or null. The code class prefix is 3 characters for EN13508
        /// and 1 for the other styles, so shorter codes make Substring throw; a class of "*"
        /// matches any code.
        /// </summary>
        private Rating Select(Rating[] all, DefectRecord dr, int constructionType)
        {
            if (!string.IsNullOrEmpty(dr.Code))
            {
                Rating[] r = Array.FindAll(all, delegate(Rating r1)
                {
                    if ((m_catalog.Style & (long)CatalogStyle.RatingEN13508) != 0)
                        return r1.CodeClass == dr.Code.Substring(0, 3) || r1.CodeClass == "*";
                    else
                        return r1.CodeClass == dr.Code.Substring(0, 1) || r1.CodeClass == "*";
                });

                foreach (Rating rtn in r)
                {
                    // if this is WRC
                    if ((m_catalog.Style & (long)CatalogStyle.RatingWRC) != 0)
                    {
                        // WRC compares the whole code to CodeMask literally, ignoring case.
                        // Construction 0 accepts any construction type; otherwise the object's
                        // type must be positive and equal.
                        if (dr.Code.Equals(rtn.CodeMask, StringComparison.OrdinalIgnoreCase))
                        {
                            if (rtn.Construction == 0)
                            {
                                // CodeExtension is a case-insensitive regex tested against the
                                // memo. A null pattern becomes empty and matches any memo,
                                // including a missing one.
                                if (Regex.IsMatch(dr.Memo == null ? "" : dr.Memo, (rtn.CodeExtension == null ? "" : rtn.CodeExtension), RegexOptions.IgnoreCase))
                                    return rtn;
                            }
                            else if (constructionType > 0) 
                            {
                                if (constructionType == rtn.Construction)
                                {
                                    if (Regex.IsMatch(dr.Memo == null ? "" : dr.Memo, (rtn.CodeExtension == null ? "" : rtn.CodeExtension), RegexOptions.IgnoreCase))
                                        return rtn;
                                }
                            }
                        }
                    }
                    else if (Regex.IsMatch(dr.Code, rtn.CodeMask, RegexOptions.IgnoreCase))
                    {
                        if (Regex.IsMatch(dr.Part == null ? "" : dr.Part, (rtn.Part == null ? "" : rtn.Part), RegexOptions.IgnoreCase))
                        {
                            // The construction type must match only when both the object and the
                            // rating name a positive type; otherwise either side being 0 accepts
                            // the rating.
                            if (constructionType > 0 && rtn.Construction > 0)  // give the catalog a little freedom choose of construction styles
                            {
                                if (constructionType == rtn.Construction)
                                {
                                    if (Regex.IsMatch(dr.Memo == null ? "" : dr.Memo, (rtn.CodeExtension == null ? "" : rtn.CodeExtension), RegexOptions.IgnoreCase))
                                        return rtn;
                                }
                            }
                            else
                            {
                                if (Regex.IsMatch(dr.Memo == null ? "" : dr.Memo, (rtn.CodeExtension == null ? "" : rtn.CodeExtension), RegexOptions.IgnoreCase))
                                    return rtn;
                            }
                        }
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Splits a comma-separated formula string into the given buffer. A first token containing
        /// "$F" gives the formula code with spaces and '$' trimmed from its ends, then the class
        /// IDs and up to eight parameters; "$F01, L1||L3, COL_A, COL_B" gives F01, "L1||L3", COL_A
        /// and COL_B. Any other first token becomes constant formula "C" with that token as the
        /// value. Parse leaves unsupplied fields untouched.
        /// </summary>
        private void Parse(string formula, FormulaParameter parameters)
        {
            if (!string.IsNullOrEmpty(formula))
            {
                string[] split = formula.Split(',');
                if (split.Length > 0)
                {
                    if (split[0].Contains("$F"))
                    {
                        parameters.m_Formula = split[0].Trim(' ', '$');
                        if (split.Length > 1) parameters.m_ClassID = split[1].Trim();
                        if (split.Length > 2) parameters.m_Param1 = split[2].Trim();
                        if (split.Length > 3) parameters.m_Param2 = split[3].Trim();
                        if (split.Length > 4) parameters.m_Param3 = split[4].Trim();
                        if (split.Length > 5) parameters.m_Param4 = split[5].Trim();
                        if (split.Length > 6) parameters.m_Param5 = split[6].Trim();
                        if (split.Length > 7) parameters.m_Param6 = split[7].Trim();
                        if (split.Length > 8) parameters.m_Param7 = split[8].Trim();
                        if (split.Length > 9) parameters.m_Param8 = split[9].Trim();
                    }
                    else
                    {
                        // A constant keeps only the first token, so any further comma-separated
                        // parts are ignored.
                        parameters.m_Formula = "C";
                        parameters.m_Value = split[0].Trim();
                    }
                }
            }
        }

        /// <summary>
        /// Computes one formula for one record and score class. The result goes into the slot named
        /// by parameters.m_Type, or both slots come from a list. m_isValid is set when a usable
        /// class value was found. Unknown formula codes and F11 to F14 and F41 return an empty,
        /// invalid result.
        /// </summary>
        private ScoreAndGrade Evaluate(ScoreClassType scType, FormulaParameter parameters, RatingRecord record)
        {
            double first, second, third;
            ScoreAndGrade rating = new ScoreAndGrade();
            string[] bySplitClassID;
            object[] bySplitValue;
            int indexClass;
            double pResult = 0;
            ScoreByClass scClass = null;

            if (!string.IsNullOrEmpty(parameters.m_Formula))
            {
                // Appending "||" before splitting guarantees at least three entries, so split
                // indices 0 to 2 are always in range: "" gives three empty entries, and "A" gives
                // "A", "", "".
                bySplitClassID = (parameters.m_ClassID + "||").Split('|');
                bySplitValue = (parameters.m_Value + "||").Split('|');
                // ScoreClassType values 1 to 3 map to split indices 0 to 2.
                indexClass = (int)scType - 1; // easy to remember

                // Places pResult by the class ID. An empty ID stores the raw number and marks the
                // result invalid. A numeric ID is stored itself as the result, whatever pResult
                // is. Any other ID is treated as a list class, and pResult is rounded and looked
                // up there. The lambda captures the local struct, so its writes reach the returned
                // value.
                scClass = delegate(string classID)
                {
                    if (string.IsNullOrEmpty(classID))
                    {
                        rating[parameters.m_Type] = pResult;
                        rating.m_isValid = false;
                    }
                    else if (Lib.IsNumeric(classID))
                    {
                        rating[parameters.m_Type] = classID;
                        rating.m_isValid = true;
                    }
                    else
                    {
                        // The lookup replaces the whole result, filling both score and grade
                        // whatever the slot type. Math.Round rounds halves to even, so 2.5 looks
                        // up 2.
                        rating = TranslateByList(Math.Round(pResult), classID);
                        rating.m_isValid = true;
                    }
                };
                
                switch (parameters.m_Formula)
                {
                    case "C": // Value
                        // With value "3||5", the padded split gives "3", "", "5", so class index 2
                        // yields "5" (valid) and index 1 yields "" (invalid).
                        rating[parameters.m_Type] = bySplitValue[indexClass];
                        if (Lib.IsNumeric(bySplitValue[indexClass]))
                            rating.m_isValid = true;
                        break;
                    case "F00":
                        // Param1 holds one column name per class, separated by '|', with no
                        // padding, so it needs an entry at the class index; an empty entry leaves
                        // the result invalid.
                        string[] byClassID = parameters.m_Param1.Split('|');
                        if (byClassID[indexClass] != "")
                        {
                            rating[parameters.m_Type] = record[byClassID[indexClass]];
                            rating.m_isValid = true;
                        }
                        break;
                    case "F01": // O = param1 - param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first - second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F02": // O = + param1 + param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first + second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    // Double division, so a zero divisor gives Infinity or NaN instead of
                    // throwing, and that value is passed on to scClass.
                    case "F03": // O = param1 / param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first / second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F04": // O = * Param1 Param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first * second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F05":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        // Equal non-zero positions give 12. Otherwise the distance wraps past 12:
                        // first 10 and second 2 give |2 + 12 - 10| = 4, while first 2 and second
                        // 10 give 8.
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        if (first == second && first != 0)
                            pResult = 12;
                        else if (first > second)
                            pResult = Math.Abs(second + 12 - first);
                        else
                            pResult = second - first;

                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F11":
                    case "F12":
                    case "F13":
                    case "F14":
                        break;
                    // Raw difference placed by class, plus correction factors from Param3 to
                    // Param6, and from Param7 and Param8 when the object's defect-density and
                    // defect-length flags are set. The cast makes this formula usable only with
                    // object records.
                    case "F15":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first - second;
                        scClass(bySplitClassID[indexClass]);
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param3, record, SCORE_TYPE));
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param4, record, SCORE_TYPE));
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param5, record, SCORE_TYPE));
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param6, record, SCORE_TYPE));
                        if (((ObjectRecord)record).BasicConditionDefectDensity)
                            rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param7, record, SCORE_TYPE));
                        if (((ObjectRecord)record).BasicConditionDefectLength)
                            rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param8, record, SCORE_TYPE));
                        break;
                    // Like F15, but without the defect-length correction in Param8.
                    case "F16":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first - second;
                        scClass(bySplitClassID[indexClass]);

                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param3, record, SCORE_TYPE));
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param4, record, SCORE_TYPE));
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param5, record, SCORE_TYPE));
                        rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param6, record, SCORE_TYPE));
                        if (((ObjectRecord)record).BasicConditionDefectDensity)
                            rating.m_score = Lib.Add(rating.m_score, EvaluateParam(parameters.m_Param7, record, SCORE_TYPE));
                        break;
                    case "F32":	// O = param1 / param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first / second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F33": // O = 100 * param1 / param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = (100 * first / second);
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F34": // O = param1 * param2
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        pResult = first * second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F18":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        double amount = EvaluateParam(parameters.m_Param3, record, SCORE_TYPE);
                        double gradeFactor = EvaluateParam(parameters.m_Param4, record, SCORE_TYPE);
                        // With first 250, amount 2 and gradeFactor 1.5: linealExtent = 69 *
                        // (ceil(2.49) - 1) = 138, so the result is 250 + 300 + 200 + 138 = 888.
                        // The value of second is not used.
                        double linealExtent = 69 * (Math.Ceiling((first - 1) / 100) - 1);

                        pResult = first + (100 * amount * gradeFactor) + 200 + linealExtent;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F19":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        double leaks = EvaluateParam(parameters.m_Param3, record, SCORE_TYPE);      // Leaks
                        double corro = EvaluateParam(parameters.m_Param4, record, SCORE_TYPE);      // Corrosions
                        double cracks = EvaluateParam(parameters.m_Param5, record, SCORE_TYPE);     // Cracks

                        // A weighted sum: leaks 1, corrosions 2, cracks 0 and first 7 give 100000
                        // + 20000 + 0 + 7 = 120007.
                        pResult = (leaks * 100000) + (corro * 10000) + (cracks * 1000) + first;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F20": // O = 100 * param1 / param2, rounded
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        // Percentage rounded to two decimals: 3 of 8 gives 37.5.
                        pResult = Math.Round((100 * first / second), 2);
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F21":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        // first 99 gives 5 * log10(100) = 10; the value of second is not used.
                        pResult = 5 * Math.Round(Math.Log10(first + 1), 2);
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F24":
                        // The class entry is two digits: the first picks the aggregation and the
                        // second the score class. With "23", the result counts the defects of
                        // class 3 whose Param1 column is non-zero. Both digits are read with
                        // Substring, so the entry needs at least two characters.
                        int indfunf = Lib.ToInt(bySplitClassID[indexClass].Substring(0, 1));
                        int scclass = Lib.ToInt(bySplitClassID[indexClass].Substring(1, 1));
                        // Aggregates over the object's defects: 1 sums the column, 2 counts
                        // non-zero values, 3 and 5 take the maximum, and 4 adds nothing.
                        foreach (DefectRecord dr in ((ObjectRecord)record).Defects)
                        {
                            if ((int)dr.ScoreClass == scclass)
                            {
                                switch (indfunf)
                                {
                                    case 1:
                                        pResult += Lib.ToDouble(dr[parameters.m_Param1]);
                                        break;
                                    case 2:
                                        if (Lib.ToDouble(dr[parameters.m_Param1]) != 0)
                                            pResult += 1d;
                                        break;
                                    case 3:
                                        pResult = Math.Max(pResult, Lib.ToDouble(dr[parameters.m_Param1]));
                                        break;
                                    case 4:
                                        break;
                                    case 5:
                                        pResult = Math.Max(pResult, Lib.ToDouble(dr[parameters.m_Param1]));
                                        break;
                                }
                            }
                        }
                        // The aggregate is always stored as a raw number, so the result of F24 is
                        // never marked valid.
                        scClass("");
                        break;
                    case "F26":
                        first = Lib.ToDouble(record[parameters.m_Param1]);
                        second = Lib.ToDouble(record[parameters.m_Param2]);
                        third = Lib.ToDouble(record[parameters.m_Param3]);
                        // With first 30, second 2 and third 50 the ratio is 0.3, which becomes
                        // round(30 - 10) = 20, and adding second gives 22. Ratios of 0.1 or less
                        // give 0 and ratios above 0.5 give 40, each before second is added.
                        pResult = first / second / third;
                        pResult = (pResult <= 0.1) ? 0 :
                            (pResult > 0.5) ? 40 :
                            (pResult > 0.1 && pResult <= 0.5) ? Math.Round(pResult * 100 - 10) : pResult;
                        pResult += second;
                        scClass(bySplitClassID[indexClass]);
                        break;
                    case "F41":
                        break;
                }
            }
            return rating;
        }

        /// <summary>
        /// Finds the first RatingParam whose Parameter equals the name, evaluates its formula for
        /// the Default class, and returns the requested slot as a double; a name with no entry
        /// gives 0. It reads m_ratParams, so Bind must have run.
        /// </summary>
        private double EvaluateParam(string parameter, RatingRecord record, string targetType)
        {
            // search the corresponding formula to evaluate the correction factor of the given parameter
            RatingParam rp = Array.Find(m_ratParams, delegate(RatingParam r1) { return r1.Parameter == parameter; });

            if (rp != null)
            {
                FormulaParameter parameters = new FormulaParameter(targetType);
                Parse(rp.Formula, parameters);
                return Lib.ToDouble(Evaluate(ScoreClassType.Default, parameters, record)[targetType]);
            }

            return 0;
        }

        /// <summary>
        /// Maps a number to score and grade through a profile list. An empty class ID returns the
        /// number for both. Otherwise the first item, in default order, whose threshold satisfies
        /// its operator gives the Score and Grade. Any exception, such as a missing class, is
        /// swallowed, and no match leaves both values null.
        /// </summary>
        private ScoreAndGrade TranslateByList(double quant, string classID)
        {
            ScoreAndGrade sg = new ScoreAndGrade(null, null);

            if (string.IsNullOrEmpty(classID))
            {
                sg.m_score = sg.m_grade = quant;
            }
            else
            {
                ScoreByRange scRange = null;
                ListItem[] li;
                double item;

                try
                {
                    li = m_profile.ListClassByClassID(classID).ListItems(CatalogSortOrder.Default);

                    if (scRange == null)
                        scRange = delegate()
                        {
                            if ((m_catalog.Style & (long)CatalogStyle.RatingDIN12889) != 0)
                            {
                                double interpolatedScore = (quant - sg.m_lowerBound) * 33;
                                sg.m_score = Lib.Add(sg.m_score, interpolatedScore); // quant is grade
                            }
                        };

                    foreach (ListItem t in li)
                    {
                        // Items with an empty key are skipped and do not move the bounds.
                        if (t.Key != Guid.Empty)
                        {
                            item = Lib.ToDouble(t.ItemEx);
                            // ItemEx is the item's threshold; m_upperBound tracks the item being
                            // tested, and m_lowerBound the previous item's threshold.
                            sg.m_upperBound = item;

                            switch (t.Operator)
                            {
                                case "<":
                                    if (quant < item)
                                    {
                                        sg.m_score = t.Score;
                                        sg.m_grade = t.Grade;
                                        scRange();
                                        return sg;
                                    }
                                    break;
                                case ">":
                                    if (quant > item)
                                    {
                                        sg.m_score = t.Score;
                                        sg.m_grade = t.Grade;
                                        scRange();
                                        return sg;
                                    }
                                    break;
                                case "<=":
                                    if (quant <= item)
                                    {
                                        sg.m_score = t.Score;
                                        sg.m_grade = t.Grade;
                                        scRange();
                                        return sg;
                                    }
                                    break;
                                case ">=":
                                    if (quant >= item)
                                    {
                                        sg.m_score = t.Score;
                                        sg.m_grade = t.Grade;
                                        scRange();
                                        return sg;
                                    }
                                    break;
                                // Any operator other than the four comparisons is treated as
                                // equality.
                                default:
                                    if (quant == item)
                                    {
                                        sg.m_score = t.Score;
                                        sg.m_grade = t.Grade;
                                        scRange();
                                        return sg;
                                    }
                                    break;
                            }
                            // Only an item that did not match moves the lower bound, so the
                            // interpolation measures from the previous threshold.
                            sg.m_lowerBound = item;
                        }
                    }
                }
                catch (Exception) { }
            }
            return sg;
        }

        #region - EVENTS -

        /// <summary>
        /// Raised once per rated defect. The public property hands out the delegate and replaces it
        /// on set, so assigning a handler drops any handler set before.
        /// </summary>
        private event Evaluator_DefectCalculated m_defCalculated;
        /// <summary>
        /// Hidden from designer property grids and from data binding.
        /// </summary>
        [Browsable(false)]
        [Bindable(false)]
        public Evaluator_DefectCalculated DefectCalculated
        {
            get { return m_defCalculated; }
            set { m_defCalculated = value; }
        }

        /// <summary>
        /// Raised after an object's defects and formulas are finished and the object is marked
        /// calculated.
        /// </summary>
        private event Evaluator_ObjectCalculated m_objCalculated;
        [Browsable(false)]
        [Bindable(false)]
        public Evaluator_ObjectCalculated ObjectCalculated
        {
            get { return m_objCalculated; }
            set { m_objCalculated = value; }
        }

        /// <summary>
        /// Raised once at the end of each RateObject run, on the thread that ran it.
        /// </summary>
        private event Evaluator_SystemCalculated m_sysCalculated;
        [Browsable(false)]
        [Bindable(false)]
        public Evaluator_SystemCalculated SystemCalculated
        {
            get { return m_sysCalculated; }
            set { m_sysCalculated = value; }
        }

        #endregion

        #region - METHODS -

        /// <summary>
        /// Factory for COM callers that cannot build a DefectRecord directly; primary must parse as
        /// a Guid, or the Guid constructor throws FormatException.
        /// </summary>
        public DefectRecord NewDefectRecord(string primary, double distance, string code, int clock1, int clock2, string contDef, string contDefNo,
            object quant1, object quant2, object quant3, object other1, object other2, object other3, bool atJoint, string part, string memo, int sortOrder)
        {
            return new DefectRecord(new Guid(primary), distance, code, clock1, clock2, contDef, contDefNo,
                quant1, quant2, quant3, other1, other2, other3, atJoint, part, memo, sortOrder);
        }

        /// <summary>
        /// Factory for COM callers; construction type arrives as an int and is cast to
        /// ConstructionType without a range check.
        /// </summary>
        public ObjectRecord NewObjectRecord(string primary, double pipeLength, double objectDia, double objectLength, int sortOrder,
            string drainSystem, string waterType, string protArea, string soilType, string groundWater,
            bool defectDensity, bool defectLength, double hydraulicCoeff, int constructionType)
        {
            return new ObjectRecord(new Guid(primary), pipeLength, objectDia, objectLength, sortOrder,
                drainSystem, waterType, protArea, soilType, groundWater, defectDensity, defectLength, hydraulicCoeff, (ConstructionType)constructionType);
        }

        #endregion

        /// <summary>
        /// One parsed formula: its code, its constant value or pipe-separated class IDs, up to
        /// eight parameter columns, and the slot type the result goes into.
        /// </summary>
        private class FormulaParameter
        {
            public string m_Type;       // Specifies the calculated evaluator must be stored into Score or Grade
            public string m_Formula;    // $Fxx - Formula code in the database
            public string m_Value;      // Done formula
            public string m_ClassID;    // Lookup the rating score list with this ClassID
            public string m_Param1;     // Column in defect database to use as a parameter
            public string m_Param2;     // Column in defect database to use as a parameter
            public string m_Param3;     // Column in defect database to use as a parameter
            public string m_Param4;     // Column in defect database to use as a parameter
            public string m_Param5;     // Column in defect database to use as a parameter
            public string m_Param6;     // Column in defect database to use as a parameter
            public string m_Param7;     // Column in defect database to use as a parameter
            public string m_Param8;     // Column in defect database to use as a parameter

            /// <summary>
            /// Resets every field except m_Type, so a buffer keeps its score or grade role across
            /// uses.
            /// </summary>
            public void Clear()
            {
                m_Formula = m_Value = m_ClassID = "";
                m_Param1 = m_Param2 = m_Param3 = m_Param4 = m_Param5 = m_Param6 = m_Param7 = m_Param8 = "";
            }

            public FormulaParameter(string type)
            {
                Clear();
                m_Type = type;
            }

            /// <summary>
            /// Copies the given values straight in, with no Clear first.
            /// </summary>
            public FormulaParameter(string formula, string value, string classID, string objective, string param1, string param2,
                string param3, string param4, string param5, string param6, string param7, string param8)
            {
                m_Formula = formula;
                m_Value = value;
                m_ClassID = classID;
                m_Param1 = param1;
                m_Param2 = param2;
                m_Param3 = param3;
                m_Param4 = param4;
                m_Param5 = param5;
                m_Param6 = param6;
                m_Param7 = param7;
                m_Param8 = param8;
            }
        }

        /// <summary>
        /// Result of one evaluation or list lookup. It is a value type, so every assignment copies
        /// it; the range bounds matter only for the interpolation in TranslateByList.
        /// </summary>
        private struct ScoreAndGrade
        {
            public object m_score;
            public object m_grade;
            public double m_lowerBound;
            public double m_upperBound;
            public bool m_isValid;

            public ScoreAndGrade(object score, object grade)
            {
                m_score = score;
                m_grade = grade;
                m_lowerBound = m_upperBound = 0.0;
                m_isValid = false;
            }

            /// <summary>
            /// Case-insensitive access by type key: "s" or "S" gives the score and "g" or "G" the
            /// grade. Other keys read as null and are ignored on write; a null key throws from
            /// ToUpper.
            /// </summary>
            public object this[string id]
            {
                get
                {
                    switch (id.ToUpper())
                    {
                        case "S":
                            return m_score;
                        case "G":
                            return m_grade;
                        default:
                            return null;
                    }
                }
                set
                {
                    switch (id.ToUpper())
                    {
                        case "S":
                            m_score = value;
                            break;
                        case "G":
                            m_grade = value;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Condition list items resolved for the current object; a null field means that adjustment
        /// is skipped.
        /// </summary>
        private class BasicCondition
        {
            public ListItem m_DrainSystemValue;
            public ListItem m_WaterTypeValue;
            public ListItem m_ProtAreaValue;
            public ListItem m_SoilTypeValue;
            public ListItem m_GroundWaterValue;
            public ListItem m_RadialExtent03To09;
            public ListItem m_RadialExtent09To03;
            public ListItem m_RadialExtent12To12;
            public ListItem m_AtJointValue;

            public BasicCondition()
            {
                m_DrainSystemValue = null;
                m_WaterTypeValue = null;
                m_ProtAreaValue = null;
                m_SoilTypeValue = null;
                m_GroundWaterValue = null;
                m_RadialExtent03To09 = null;
                m_RadialExtent09To03 = null;
                m_RadialExtent12To12 = null;
                m_AtJointValue = null;
            }
        }

        /// <summary>
        /// Signature of Evaluate's class-placement lambda, which reads and writes Evaluate's
        /// locals.
        /// </summary>
        private delegate void ScoreByClass(string classID);

        /// <summary>
        /// Signature of the range-interpolation lambda in TranslateByList.
        /// </summary>
        private delegate void ScoreByRange();
    }
}

/*
 * Holds one observed defect as a row of named columns, which can be read and written through typed
 * properties or through a string-keyed indexer that maps column IDs onto the same fields. The
 * score, grade and count values live in fields inherited from RatingRecord. Several column IDs and
 * internal properties are aliases for one of those fields, so a write through any alias shows up
 * through all of them. The class is exposed to COM under a fixed GUID with no generated class
 * interface, so COM clients reach it through IDefectRecord.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace TORLATIX.Data.Standards
{
    [Guid("7C05A5A2-29B9-4f8a-BAD3-90D59FAC835F"), ClassInterface(ClassInterfaceType.None), ComVisible(true)]
    public class DefectRecord : RatingRecord, IDefectRecord
    {
        private double m_Distance;
        private string m_Code;
        /// <summary>
        /// Two clock positions. The short constructor sets both to 0, and indexer writes convert
        /// them through Lib.ToInt.
        /// </summary>
        private int m_Clock1, m_Clock2;

        /// <summary>
        /// Paired with m_ContDefNo; ContinuousDefectText joins the two into one string.
        /// </summary>
        private string m_ContDef;
        private string m_ContDefNo;

        /// <summary>
        /// The three quantity slots and the three other slots are untyped. The indexer stores
        /// whatever object it is given without conversion, so readers must cope with any boxed type
        /// or with null.
        /// </summary>
        private object m_Quant1;
        private object m_Quant2;
        private object m_Quant3;

        private object m_Other1;
        private object m_Other2;
        private object m_Other3;

        private bool m_AtJoint;
        private string m_Part;

        private string m_Memo;
       
        /// <summary>
        /// Starts as Undefined because neither constructor assigns it. Only the indexer and the
        /// internal ScoreClass setter change it afterwards.
        /// </summary>
        private ScoreClassType m_ScoreClass = ScoreClassType.Undefined;
   
        /// <summary>
        /// Short form that takes only the key, distance, code and sort order. The clocks become 0,
        /// the joint flag false, and every optional text and quantity slot null. m_Memo is not
        /// assigned here and keeps its default null.
        /// </summary>
        public DefectRecord(Guid primary,
                            double distance,
                            string code,                         
                            int sortOrder)
        {
            m_PrimaryKey = primary;
           

            m_Distance = distance;
            m_Code = code;
            m_Clock1 = 0;
            m_Clock2 = 0;

            m_ContDef = null;
            m_ContDefNo = null;

            m_Quant1 = null;
            m_Quant2 = null;
            m_Quant3 = null;

            m_Other1 = null;
            m_Other2 = null;
            m_Other3 = null;

            m_AtJoint = false;
            m_Part = null;

            m_SortOrder = sortOrder;
        }

        /// <summary>
        /// Full form for a row whose columns are already known. Values are stored exactly as given,
        /// so null strings stay null here, whereas indexer writes turn null into an empty string.
        /// </summary>
        public DefectRecord(Guid primary,
                            double distance,
                            string code,
                            int clock1,
                            int clock2,
                            string contDef,
                            string contDefNo,
                            object quant1,
                            object quant2,
                            object quant3,
                            object other1,
                            object other2,
                            object other3,
                            bool atJoint,
                            string part,
                            string memo,
                            int sortOrder)
        {
            m_PrimaryKey = primary;
            m_Distance = distance;
            m_Code = code;
            m_Clock1 = clock1;
            m_Clock2 = clock2;

            m_ContDef = contDef;
            m_ContDefNo = contDefNo;

            m_Quant1 = quant1;
            m_Quant2 = quant2;
            m_Quant3 = quant3;

            m_Other1 = other1;
            m_Other2 = other2;
            m_Other3 = other3;

            m_AtJoint = atJoint;
            m_Part = part;
            m_Memo = memo;
            m_SortOrder = sortOrder;
        }

        /// <summary>
        /// Maps a column ID to a field. The ID is upper-cased first, so 'col_id_code' and
        /// 'COL_ID_CODE' reach the same case. A null ID throws NullReferenceException at ToUpper.
        /// </summary>
        public override object this[string id]
        {
            get
            {
                switch (id.ToUpper())
                {
                    case "COL_ID_PRIMARY": return m_PrimaryKey;
                    case "COL_ID_DISTANCE": return m_Distance;
                    case "COL_ID_CODE": return m_Code;
                    case "COL_ID_CLK1": return m_Clock1;
                    case "COL_ID_CLK2": return m_Clock2;
                    case "COL_ID_CD": return m_ContDef;
                    case "COL_ID_CD_NO": return m_ContDefNo;
                    case "COL_ID_QUANT1": return m_Quant1;
                    case "COL_ID_QUANT2": return m_Quant2;
                    case "COL_ID_QUANT3": return m_Quant3;
                    case "COL_ID_OTHER1": return m_Other1;
                    case "COL_ID_OTHER2": return m_Other2;
                    case "COL_ID_OTHER3": return m_Other3;
                    case "COL_ID_AJ": return m_AtJoint;
                    case "COL_ID_NP": return m_Part;
                    case "COL_ID_MEMO": return m_Memo;
                                     
                    // COL_ID_COUNTER is readable here, but the setter has no case for it, so
                    // writing it reaches the setter's default branch.
                    case "COL_ID_COUNTER": return m_SortOrder;

                    // Each unsuffixed ID and its _H form read the same inherited field. The _S and
                    // _O IDs below address separate fields.
                    case "COL_ID_SCORE":
                    case "COL_ID_SCORE_H":
                        return m_Score;
                    case "COL_ID_GRADE":
                    case "COL_ID_GRADE_H":
                        return m_Grade;

                    case "COL_ID_SYS_SCORECOUNT":
                    case "COL_ID_SYS_SCORECOUNT_H":
                        return m_ScoreCount;

                    case "COL_ID_SYS_GRADECOUNT":
                    case "COL_ID_SYS_GRADECOUNT_H":
                        return m_GradeCount;

                    case "COL_ID_SCORE_S": return m_ScoreS;
                    case "COL_ID_GRADE_S": return m_GradeS;
                    case "COL_ID_SYS_SCORECOUNT_S": return m_ScoreCountS;
                    case "COL_ID_SYS_GRADECOUNT_S": return m_GradeCountS;

                    case "COL_ID_SCORE_O": return m_ScoreO;
                    case "COL_ID_GRADE_O": return m_GradeO;
                    case "COL_ID_SYS_SCORECOUNT_O": return m_ScoreCountO;
                    case "COL_ID_SYS_GRADECOUNT_O": return m_GradeCountO;

                    case "COL_ID_SYS_SCORE_CLASS": return m_ScoreClass;
                    // An unknown ID reads as null instead of failing, so a caller cannot tell an
                    // unknown column from a known column that holds null.
                    default: return null;
                }
            }

            set
            {
                switch (id.ToUpper())
                {
                    // The value is turned into text and parsed as a GUID, so both a Guid and its
                    // string form work. A null value throws at ToString, and text that is not a
                    // GUID throws FormatException.
                    case "COL_ID_PRIMARY": m_PrimaryKey = new Guid(value.ToString()); break;
                    case "COL_ID_DISTANCE": m_Distance = Lib.ToDouble(value); break;
                    // Appending an empty string turns null into "" and any other object into its
                    // ToString text; an int 42, for example, becomes "42". Text columns written
                    // this way therefore never hold null.
                    case "COL_ID_CODE": m_Code = value + ""; break;
                    case "COL_ID_CLK1": m_Clock1 = Lib.ToInt(value); break;
                    case "COL_ID_CLK2": m_Clock2 = Lib.ToInt(value); break;
                    case "COL_ID_CD": m_ContDef = value + ""; break;
                    case "COL_ID_CD_NO": m_ContDefNo = value + ""; break;
                    // Quantity and other slots keep the object exactly as passed.
                    case "COL_ID_QUANT1": m_Quant1 = value; break;
                    case "COL_ID_QUANT2": m_Quant2 = value; break;
                    case "COL_ID_QUANT3": m_Quant3 = value; break;
                    case "COL_ID_OTHER1": m_Other1 = value; break;
                    case "COL_ID_OTHER2": m_Other2 = value; break;
                    case "COL_ID_OTHER3": m_Other3 = value; break;
                    case "COL_ID_AJ": m_AtJoint = Lib.ToBool(value); break;
                    case "COL_ID_NP": m_Part = value + ""; break;
                    case "COL_ID_MEMO": m_Memo = value + ""; break;

                    case "COL_ID_SCORE":
                    case "COL_ID_SCORE_H":
                        m_Score = Lib.ToDouble(value); break;
                    case "COL_ID_GRADE":
                    case "COL_ID_GRADE_H": 
                        m_Grade = Lib.ToDouble(value); break;

                    case "COL_ID_SYS_SCORECOUNT":
                    case "COL_ID_SYS_SCORECOUNT_H": 
                        m_ScoreCount = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_GRADECOUNT":
                    case "COL_ID_SYS_GRADECOUNT_H": 
                        m_GradeCount = Lib.ToDouble(value); break;

                    case "COL_ID_SCORE_S": m_ScoreS = Lib.ToDouble(value); break;
                    case "COL_ID_GRADE_S": m_GradeS = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_SCORECOUNT_S": m_ScoreCountS = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_GRADECOUNT_S": m_GradeCountS = Lib.ToDouble(value); break;

                    case "COL_ID_SCORE_O": m_ScoreO = Lib.ToDouble(value); break;
                    case "COL_ID_GRADE_O": m_GradeO = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_SCORECOUNT_O": m_ScoreCountO = Lib.ToDouble(value); break;
                    case "COL_ID_SYS_GRADECOUNT_O": m_GradeCountO = Lib.ToDouble(value); break;

                    // This is a direct cast, so the boxed value must be a ScoreClassType or a
                    // boxed value of its underlying integer type. A string or any other type
                    // throws InvalidCastException.
                    case "COL_ID_SYS_SCORE_CLASS": m_ScoreClass = (ScoreClassType)value; break;
                    // '-' is accepted and ignored, so a placeholder column can be written without
                    // raising an error.
                    case "-": break;
                    // Any other ID, including COL_ID_COUNTER, is reported through
                    // CatalogError._throw at medium level rather than silently ignored.
                    default: CatalogError._throw(this, "Column ID '" + id + "' not found!", ErrorLevel.Medium); break;
                }
            }
        }

        public double Distance
        {
            get { return m_Distance; }
            set { m_Distance = value; }
        }

        public string Code
        {
            get { return m_Code; }
            set { m_Code = value; }
        }

        public int Clock1
        {
            get { return m_Clock1; }
            set { m_Clock1 = value; }
        }

        public int Clock2
        {
            get { return m_Clock2; }
            set { m_Clock2 = value; }
        }

        public string ContinuousDefect
        {
            get { return m_ContDef; }
            set { m_ContDef = value; }
        }

        public string ContinuousDefectNo
        {
            get { return m_ContDefNo; }
            set { m_ContDefNo = value; }
        }

        /// <summary>
        /// Concatenates the two continuous-defect parts, and a null part adds nothing. For example,
        /// "A" with "1" gives "A1", "A" with null gives "A", and two nulls give an empty string.
        /// </summary>
        [ReadOnly(true)]
        public string ContinuousDefectText
        {
            get { return m_ContDef + m_ContDefNo; }
        }

        public object Quant1
        {
            get { return m_Quant1; }
            set { m_Quant1 = value; }
        }

        public object Quant2
        {
            get { return m_Quant2; }
            set { m_Quant2 = value; }
        }

        public object Quant3
        {
            get { return m_Quant3; }
            set { m_Quant3 = value; }
        }

        public object Other1
        {
            get { return m_Other1; }
            set { m_Other1 = value; }
        }

        public object Other2
        {
            get { return m_Other2; }
            set { m_Other2 = value; }
        }

        public object Other3
        {
            get { return m_Other3; }
            set { m_Other3 = value; }
        }

        public bool AtJoint
        {
            get { return m_AtJoint; }
            set { m_AtJoint = value; }
        }

        public string Part
        {
            get { return m_Part; }
            set { m_Part = value; }
        }

        public string Memo
        {
            get { return m_Memo; }
            set { m_Memo = value; }
        }

        /// <summary>
        /// Anyone can read this, but it can change only through assembly code or the
        /// COL_ID_SYS_SCORE_CLASS indexer case.
        /// </summary>
        public ScoreClassType ScoreClass
        {
            get{ return m_ScoreClass; }
            internal set{ m_ScoreClass = value; }
        }

        /// <summary>
        /// SysMaxScore and SysMaxScoreH both read and write m_ScoreCount, the field behind
        /// COL_ID_SYS_SCORECOUNT and its _H alias. Setting any of these four changes all of them.
        /// </summary>
        internal double SysMaxScore
        {
            get { return m_ScoreCount; }
            set { m_ScoreCount = value; }
        }

        internal double SysMaxScoreH
        {
            get {return m_ScoreCount;}
            set {m_ScoreCount = value;}
        }

        /// <summary>
        /// The _S and _O variants each map to their own count field, matching the
        /// COL_ID_SYS_SCORECOUNT_S and _O indexer cases.
        /// </summary>
        internal double SysMaxScoreS
        {
            get {return m_ScoreCountS;}
            set {m_ScoreCountS = value;}
        }

        internal double SysMaxScoreO
        {
            get {return m_ScoreCountO;}
            set {m_ScoreCountO = value;}
        }


    }
}

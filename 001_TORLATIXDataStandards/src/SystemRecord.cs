/*
 * Exposes one system's rating values as a COM-visible record that callers read and write by string
 * column id. The indexer maps each id to a field: the plain and _H ids share fields, and the _S
 * and _O ids have their own. Both sum fields can be read through the indexer, but only the
 * internal properties can set them.
 */
using System;
using System.Runtime.InteropServices;

namespace TORLATIX.Data.Standards
{
	[ComVisible(true)]
	[GuidAttribute("E5339114-ABBA-43f8-97DA-47802C699A2A")]
	[ClassInterface(ClassInterfaceType.None)]
	public class SystemRecord : RatingRecord, ISystemRecord
	{
		/// <summary>
		/// Neither sum has a case in the indexer setter, so only code in this assembly can change
		/// them.
		/// </summary>
		private double m_sysSumLength = 0d;
		private double m_sysSumScore = 0d;

		public SystemRecord()
		{
		}

		/// <summary>
		/// The id is upper-cased before matching, so "col_id_score" and "COL_ID_SCORE" pick the
		/// same field; a null id throws.
		/// </summary>
		public override object this[string id]
		{
			get
			{
				switch (id.ToUpper())
				{
					// An unsuffixed id and its _H form read the same field, so COL_ID_SCORE and
					// COL_ID_SCORE_H always return the same value.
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

					case "COL_ID_SCORE_S":
						return m_ScoreS;
					case "COL_ID_GRADE_S":
						return m_GradeS;
					case "COL_ID_SYS_SCORECOUNT_S":
						return m_ScoreCountS;
					case "COL_ID_SYS_GRADECOUNT_S":
						return m_GradeCountS;

					case "COL_ID_SCORE_O":
						return m_ScoreO;
					case "COL_ID_GRADE_O":
						return m_GradeO;
					case "COL_ID_SYS_SCORECOUNT_O":
						return m_ScoreCountO;
					case "COL_ID_SYS_GRADECOUNT_O":
						return m_GradeCountO;

					case "COL_ID_SYS_SUM_LENGTH":
						return m_sysSumLength;
					case "COL_ID_SYS_SUM_SCORE":
						return m_sysSumScore;
				}

				// Unrecognised ids return null instead of throwing.
				return null;
			}

			set
			{
				// Assigning a sum id or any unknown id matches no case, so the value is ignored.
				switch (id.ToUpper())
				{
					case "COL_ID_SCORE":
					case "COL_ID_SCORE_H":
						m_Score = Lib.ToDouble(value);
						break;
					case "COL_ID_GRADE":
					case "COL_ID_GRADE_H":
						m_Grade = Lib.ToDouble(value);
						break;
					case "COL_ID_SYS_SCORECOUNT":
					case "COL_ID_SYS_SCORECOUNT_H":
						m_ScoreCount = Lib.ToDouble(value);
						break;
					case "COL_ID_SYS_GRADECOUNT":
					case "COL_ID_SYS_GRADECOUNT_H":
						m_GradeCount = Lib.ToDouble(value);
						break;

					case "COL_ID_SCORE_S":
						m_ScoreS = Lib.ToDouble(value);
						break;
					case "COL_ID_GRADE_S":
						m_GradeS = Lib.ToDouble(value);
						break;
					case "COL_ID_SYS_SCORECOUNT_S":
						m_ScoreCountS = Lib.ToDouble(value);
						break;
					case "COL_ID_SYS_GRADECOUNT_S":
						m_GradeCountS = Lib.ToDouble(value);
						break;

					case "COL_ID_SCORE_O":
						m_ScoreO = Lib.ToDouble(value);
						break;
					case "COL_ID_GRADE_O":
						m_GradeO = Lib.ToDouble(value);
						break;
					case "COL_ID_SYS_SCORECOUNT_O":
						m_ScoreCountO = Lib.ToDouble(value);
						break;
					case "COL_ID_SYS_GRADECOUNT_O":
						m_GradeCountO = Lib.ToDouble(value);
						break;
				}
			}
		}

		/// <summary>
		/// This is the only way to write the sum length that the indexer returns for
		/// COL_ID_SYS_SUM_LENGTH.
		/// </summary>
		internal double SysSumLength
		{
			get
			{
				return m_sysSumLength;
			}

			set
			{
				m_sysSumLength = value;
			}
		}

		internal double SysSumScore
		{
			get
			{
				return m_sysSumScore;
			}

			set
			{
				m_sysSumScore = value;
			}
		}

	}
}

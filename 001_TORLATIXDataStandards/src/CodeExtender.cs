/*
 * Builds a flat, searchable table of codes from two tables of the catalog's data set. The
 * constructor copies every BASECODE row and then every CHAREXT row into five columns, tagging each
 * row with its kind in the Type column. Select then filters the combined rows by a code prefix.
 */
using System;
using System.Data;

namespace TORLATIX.Data.Standards
{
    public class CodeExtender : DataTable
    {
        public const string FIELD_CODE = "Code";
        public const string FIELD_ITEM = "Item";
        public const string FIELD_TEXT = "Text";
        public const string FIELD_KEY = "Key";
        public const string FIELD_TYPE = "Type";          // 1 = BASECODE, 2 = CHAREXT, 3 = SUBCODE

        public CodeExtender(Catalog catalog)
        {
            this.TableName = "CodeExtender";
            this.Columns.Add(CodeExtender.FIELD_CODE, System.Type.GetType("System.String"));
            this.Columns.Add(CodeExtender.FIELD_ITEM, System.Type.GetType("System.String"));
            this.Columns.Add(CodeExtender.FIELD_TEXT, System.Type.GetType("System.String"));
            this.Columns.Add(CodeExtender.FIELD_KEY, System.Type.GetType("System.Guid"));
            this.Columns.Add(CodeExtender.FIELD_TYPE, System.Type.GetType("System.Int32"));

            DataRow row;
            // Each BASECODE row is read as a BaseCode, and its fields are copied under the shared
            // column names.
            foreach(BaseCode code in catalog.Table.DataSet.Tables["BASECODE"].Rows)
            {
                row = this.NewRow();
                row[CodeExtender.FIELD_CODE] = code.Code;
                row[CodeExtender.FIELD_ITEM] = code.Item;
                row[CodeExtender.FIELD_TEXT] = code.ObsText;
                row[CodeExtender.FIELD_KEY] = code.Key;
                row[CodeExtender.FIELD_TYPE] = (int)1;
                this.Rows.Add(row);
            }
            // Marks the copied rows as unchanged, so the table starts with no pending additions.
            this.AcceptChanges();

            foreach (CharExt code in catalog.Table.DataSet.Tables["CHAREXT"].Rows)
            {
                row = this.NewRow();
                row[CodeExtender.FIELD_CODE] = code.Code;
                row[CodeExtender.FIELD_ITEM] = code.Item;
                row[CodeExtender.FIELD_TEXT] = code.ObsText;
                row[CodeExtender.FIELD_KEY] = code.Key;
                // A CHAREXT row with an empty CharExt_REF gets type 2, and any other reference
                // gets type 3.
                row[CodeExtender.FIELD_TYPE] = code.CharExt_REF == Guid.Empty ? (int)2 : (int)3;
                this.Rows.Add(row);
            }
            this.AcceptChanges();
        }

        public virtual DataRow[] Select(string mask)
        {
            if (!String.IsNullOrEmpty(mask))
            {
                // Doubling single quotes escapes them in the filter expression, so the mask "AB'C"
                // gives the filter "Code Like 'AB''C%'", which matches codes starting with AB'C.
                string filter = FIELD_CODE + " Like '" + mask.Replace("'", "''") + "%'";    // ('*' è maschera non valida)

                // The matching rows come back sorted by Code.
                return this.Select(filter, FIELD_CODE);
            }
            else  // I codici estesi possono supportare solo una maschera
            {
                // An empty or null mask returns no rows at all rather than the whole table.
                return new DataRow[0];
            }
        }
    }
}

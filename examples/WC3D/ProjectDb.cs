/*
 * Creates a project folder with a SQLite file at DB/Project.mdb, runs the schema text from
 * Template.sql into it, and fills it with two sections, their inspections and observations, three
 * nodes and a drop. The template's own section, inspection and observation rows are updated in
 * place and their keys read back. The second section, its inspection and every added row get new
 * braced upper-case Guid keys. Each observation key is kept in Obs, which the example program uses
 * for lookups and queries. The constructor does all its work on one connection, while Execute and
 * Query each open their own.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Mono.Data.Sqlite;

namespace WC3D.Example
{
    /// <summary>
    /// A project folder with DB\Project.mdb made from the schema text (011_IxviTix/db/Template.sql,
    /// copied beside the program). Like a new project in 011, the template's project, section,
    /// inspection and first observation are filled in; a second section is added. Observations
    /// carry SO_BendAngleDeg 0 and SO_BendClockH 0 unless they are bends, as 011 writes them.
    ///   Section 1 "MH1-MH2": inspected with the flow ('D'), 20 m; bends at 5.5 m (30 deg,
    ///   3 o'clock) and 12 m (15 deg, 9 o'clock); at 8 m the junction of section 2 (45 deg, 2 o'clock).
    ///   Section 2 "SC1-J1": the lateral (satellite of section 1), inspected against the flow ('U'),
    ///   3 m, no bends.
    /// </summary>
    public class ProjectDb
    {
        public readonly string ProjectPath;
        public readonly string DbFile;
        /// <summary>
        /// All four hold braced upper-case keys: Section1 and Insp1 come from the template rows,
        /// Section2 and Insp2 from NewId.
        /// </summary>
        public string Section1, Section2, Insp1, Insp2;
        /// <summary>SO_ID of each observation, by "inspection number@position".</summary>
        public readonly Dictionary<string, string> Obs = new Dictionary<string, string>();

        public string ConnectionString
        {
            // Forward slashes become backslashes, giving a Windows-style data source path.
            get { return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + DbFile.Replace('/', '\\') + ";"; }
        }

        public ProjectDb(string projectPath)
        {
            ProjectPath = projectPath;
            DbFile = Path.Combine(projectPath, "DB", "Project.mdb");
            // Any earlier project folder is deleted with all its contents, so each run starts from
            // the template.
            if (Directory.Exists(projectPath)) Directory.Delete(projectPath, true);
            Directory.CreateDirectory(Path.GetDirectoryName(DbFile));
            string schema = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Template.sql"));

            using (SqliteConnection c = new SqliteConnection("Data Source=" + DbFile + ";Version=3;Journal Mode=Default"))
            {
                c.Open();
                // The whole schema text runs as a single command.
                Exec(c, schema);
                // There is no WHERE clause, so every row of P_T receives these values.
                Exec(c, "UPDATE P_T SET P_Name=?, P_Date=?, P_Path=?, P_Language=?, P_DefCatalogSection=?",
                    "Demo", "2024-05-14", projectPath, "en", "obs_WRC_MSCC_3.mdb");

                // These keys are read before anything is inserted, so the first row returned is
                // the template's.
                Section1 = Scalar(c, "SELECT S_ID FROM S_T");
                Insp1 = Scalar(c, "SELECT SI_ID FROM SI_T");
                Section2 = NewId();
                Insp2 = NewId();
                Exec(c, "UPDATE S_T SET S_Sectionname=?, S_StartNode=?, S_EndNode=?, S_PipeDia=?, S_PipeStart_Y=?, S_PipeEnd_Y=? WHERE S_ID=?",
                    "MH1-MH2", "MH1", "MH2", 300.0, 101.2, 101.0, Section1);
                // The template observation of inspection 1 becomes its start row. Its key is read
                // next, while SO_T still holds only that row.
                Exec(c, "UPDATE SO_T SET SO_OpCode=?, SO_Text=?, SO_ToGoMeter=?, SO_OpCode_TypeFlags=?, SO_BendAngleDeg=?, SO_BendClockH=? WHERE SO_Inspecs_ID=?",
                    "ST", "Start of survey", 20.0, 0, 0.0, 0.0, Insp1);
                Obs["1@0"] = Scalar(c, "SELECT SO_ID FROM SO_T");
                // Position plus distance to go always gives the 20 m length: 5.5 + 14.5, 8 + 12
                // and 12 + 8.
                AddObs(c, Insp1, "1@5.5", 2, 5.5, 14.5, "LR", "Line deviates right", 0, 30.0, 3.0, null);
                // The junction row links section 2 through its last argument, which is stored as
                // SO_Sat_ID.
                AddObs(c, Insp1, "1@8", 3, 8.0, 12.0, "JN", "Junction", 8, 45.0, 2.0, Section2);
                AddObs(c, Insp1, "1@12", 4, 12.0, 8.0, "LL", "Line deviates left", 0, 15.0, 9.0, null);
                AddObs(c, Insp1, "1@20", 5, 20.0, 0.0, "FH", "Finish node", 0, 0.0, 0.0, null);

                // INSERT … SELECT takes the project key from P_T and adds one row per project row;
                // S_Sat_ID points at section 1.
                Exec(c, "INSERT INTO S_T (S_ID, S_Project_ID, S_Sat_ID, S_Counter, S_Internal_Type, S_Sectionname, S_StartNode, S_EndNode, S_SectionFlow, S_PipeDia, S_AverageIncPct) " +
                    "SELECT ?, P_ID, ?, ?, ?, ?, ?, ?, ?, ?, ? FROM P_T", Section2, Section1, 2, 2, "SC1-J1", "SC1", "J1", "1", 150.0, 2.0);
                Exec(c, "INSERT INTO SI_T (SI_ID, SI_Section_ID, SI_Counter, SI_InspName, SI_InspectionDir) VALUES (?, ?, ?, ?, ?)",
                    Insp2, Section2, 1, "1", "U");
                // Section 2's rows also add up to its 3 m length: 0 + 3, 1.25 + 1.75 and 3 + 0.
                AddObs(c, Insp2, "2@0", 1, 0.0, 3.0, "ST", "Start of survey", 0, 0.0, 0.0, null);
                AddObs(c, Insp2, "2@1.25", 2, 1.25, 1.75, "CC", "Crack circumferential", 0, 0.0, 0.0, null);
                AddObs(c, Insp2, "2@3", 3, 3.0, 0.0, "FH", "Finish node", 0, 0.0, 0.0, null);

                // MH2's key is kept so the NE_T row can link it to section 1 with a drop of 0.4.
                string mh2 = NewId();
                Exec(c, "INSERT INTO N_T (N_ID, N_NodeName, N_ShaftShape, N_ChamberShape, N_DepthToInvert, N_ShaftDia, N_ChamberDia) VALUES (?, ?, ?, ?, ?, ?, ?)",
                    NewId(), "MH1", "C", "C", 2.5, 0.6, 1.0);
                Exec(c, "INSERT INTO N_T (N_ID, N_NodeName, N_ShaftShape, N_ChamberShape, N_DepthToInvert, N_ShaftHeigth, N_ChamberWidth, N_ChamberLength) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                    mh2, "MH2", "R", "R", 3.0, 1.2, 1.2, 1.5);
                Exec(c, "INSERT INTO N_T (N_ID, N_NodeName, N_DepthToInvert) VALUES (?, ?, ?)", NewId(), "SC1", 1.2);
                Exec(c, "INSERT INTO NE_T (NE_NODE_ID, NE_SECTION_ID, NE_Drop) VALUES (?, ?, ?)", mh2, Section1, 0.4);
            }
        }

        /// <summary>Runs one statement on the project database (values as parameters).</summary>
        public void Execute(string sql, params object[] values)
        {
            // Each call opens and closes its own connection.
            using (SqliteConnection c = new SqliteConnection("Data Source=" + DbFile + ";Version=3;Journal Mode=Default"))
            {
                c.Open();
                Exec(c, sql, values);
            }
        }

        /// <summary>The first column of the first row, as text.</summary>
        public string Query(string sql, params object[] values)
        {
            using (SqliteConnection c = new SqliteConnection("Data Source=" + DbFile + ";Version=3;Journal Mode=Default"))
            {
                c.Open();
                return Scalar(c, sql, values);
            }
        }

        /// <summary>The key without braces, as the program passes it (Guid.ToString()).</summary>
        public static string Bare(string id) { return id.Trim('{', '}').ToLowerInvariant(); }

        private void AddObs(SqliteConnection c, string insp, string key, int counter, double pos, double toGo, string code, string text,
            int typeFlags, double angle, double clockH, string satID)
        {
            // The key is stored under its name first, so the INSERT and later lookups use the same
            // value; a repeated name overwrites the entry.
            Obs[key] = NewId();
            Exec(c, "INSERT INTO SO_T (SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position, SO_ToGoMeter, SO_OpCode, SO_Text, SO_OpCode_TypeFlags, SO_BendAngleDeg, SO_BendClockH, SO_Sat_ID) " +
                "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", Obs[key], insp, counter, pos, toGo, code, text, typeFlags, angle, clockH, satID);
        }

        /// <summary>
        /// Produces braced upper-case Guid text, the same form Scalar gives to Guid results.
        /// </summary>
        private static string NewId() { return "{" + Guid.NewGuid().ToString().ToUpperInvariant() + "}"; }

        private static SqliteCommand Command(SqliteConnection c, string sql, object[] values)
        {
            SqliteCommand cmd = new SqliteCommand(sql, c);
            // Parameters are positional and follow the order of the ? marks; a null is sent as
            // DBNull so it is stored as NULL.
            foreach (object v in values) cmd.Parameters.Add(new SqliteParameter { Value = v ?? DBNull.Value });
            return cmd;
        }

        private static void Exec(SqliteConnection c, string sql, params object[] values)
        {
            using (SqliteCommand cmd = Command(c, sql, values)) cmd.ExecuteNonQuery();
        }

        private static string Scalar(SqliteConnection c, string sql, params object[] values)
        {
            using (SqliteCommand cmd = Command(c, sql, values))
            {
                object o = cmd.ExecuteScalar();
                // Guid results get braces and upper case to match NewId. Other values are
                // converted with the invariant culture, so 5.5 never prints as 5,5, and both a
                // missing row and a NULL give an empty string.
                return o is Guid ? "{" + o.ToString().ToUpperInvariant() + "}" : Convert.ToString(o, System.Globalization.CultureInfo.InvariantCulture);
            }
        }
    }
}

// Stand-in for the SQL Server database behind ALBEDEX's DAC (a server of its own, not to be had
// here): an ADO.NET provider whose tables live in a data file, a DataSet saved as XML with its
// schema. It runs the stored procedures the data jobs call:
//  - by the naming rule usp_<Table>_<Action>: GetByKey (the row), GetByKey_WithChildren or
//    GetByKeyFor... (the row and its children), SelectAll (every row) and By<Column> (the rows
//    whose column holds the first value; BySession/BySessionID: the rows of the open session's
//    user where the table has a UserAccountID, else every row while the session is open), each
//    list with one result set per child collection that the StandIn.Child table names, in its
//    Position order (each row led by CollectionName and ParentKey; a child's foreign key matches
//    the parent's key, or the parent's ParentColumn where named; without a foreign key the set is
//    empty); Insert, Update, Save and Delete with the values in the table's column order, the
//    key being the table's primary key where the data file names one, else its first column;
//    Update<Column>By<Key> sets the column to the second value in the rows that By<Key> finds.
//    Any other action is no procedure;
//  - by the StandIn.Procedure table: one result set per row of the name, each a select over one
//    table with a filter (DataTable expression with {n} for the n-th argument, matched as text,
//    and "IN (SELECT column FROM table WHERE filter)"), the columns to return (a name the table
//    lacks gives an empty column; aggregates such as Count(x) or Max(x) + 1 give one row) and a
//    sort; joins come from the StandIn.Relation and StandIn.Computed tables (DataColumn
//    expressions such as Parent(rel).FirstName, of the Type given or text). A row with an Action
//    runs that action of the naming rule on its table; one with Touch sets that column to the
//    current time in the rows its filter finds; one with a Form is a report (see Report), the
//    gmt and spm forms of a report name sharing its row;
//  - usp_GetPin (the lowest unused PIN of the length given), usp_Counters_Messages (messages
//    counted by the column the StandIn.Counter table gives for the type) and the reader access
//    reports usp_ReaderAccessReport[Master]_GetAll/_GetByKey (see ReaderAccess);
//  - plain queries: SELECT [TOP n] columns or count(*) FROM a table [ORDER BY sort];
//  - usp_Authenticate, which opens a session for a user name and password that match.
// The stand-in's own tables are named StandIn.<Name>, so that no class of the program meets them.
// The connection string is "Data Source=<path of the data file>", a relative path being taken
// from the program's folder.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace StandInDatabase
{
    public sealed class StandInFactory : DbProviderFactory
    {
        public static readonly StandInFactory Instance = new StandInFactory();

        public override DbConnection CreateConnection() { return new StandInConnection(); }
    }

    public sealed class StandInConnection : DbConnection
    {
        private static readonly Dictionary<string, DataSet> Files = new Dictionary<string, DataSet>();
        private ConnectionState m_State = ConnectionState.Closed;

        public override string ConnectionString { get; set; }

        internal string FilePath
        {
            get
            {
                var builder = new DbConnectionStringBuilder { ConnectionString = ConnectionString };
                return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, (string)builder["Data Source"]));
            }
        }

        public override string Database { get { return Path.GetFileNameWithoutExtension(FilePath); } }
        public override string DataSource { get { return FilePath; } }
        public override string ServerVersion { get { return "1.0"; } }
        public override ConnectionState State { get { return m_State; } }

        /// <summary>The tables of the data file, read once per process.</summary>
        internal DataSet Data
        {
            get
            {
                lock (Files)
                {
                    DataSet data;
                    if (!Files.TryGetValue(FilePath, out data))
                    {
                        data = new DataSet();
                        data.ReadXml(FilePath, XmlReadMode.ReadSchema);
                        Engine.AddJoins(data);
                        Files[FilePath] = data;
                    }
                    return data;
                }
            }
        }

        internal void Save()
        {
            lock (Files) Engine.WithoutJoins(Data, d => d.WriteXml(FilePath, XmlWriteMode.WriteSchema));
        }

        public override void Open()
        {
            if (!File.Exists(FilePath)) throw new FileNotFoundException("No data file", FilePath);
            m_State = ConnectionState.Open;
        }

        public override void Close() { m_State = ConnectionState.Closed; }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw new NotSupportedException(); }
        protected override DbCommand CreateDbCommand() { return new StandInCommand { Connection = this }; }
    }

    public sealed class StandInParameter : DbParameter
    {
        public override DbType DbType { get; set; }
        public override ParameterDirection Direction { get; set; }
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; }
        public override string SourceColumn { get; set; }
        public override bool SourceColumnNullMapping { get; set; }
        public override object Value { get; set; }
        public override int Size { get; set; }
        public override void ResetDbType() { DbType = DbType.String; }
    }

    public sealed class StandInParameterCollection : DbParameterCollection
    {
        private readonly List<DbParameter> m_List = new List<DbParameter>();

        public override int Count { get { return m_List.Count; } }
        public override object SyncRoot { get { return m_List; } }
        public override int Add(object value) { m_List.Add((DbParameter)value); return m_List.Count - 1; }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }
        public override void Clear() { m_List.Clear(); }
        public override bool Contains(object value) { return m_List.Contains((DbParameter)value); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)m_List).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return m_List.GetEnumerator(); }
        public override int IndexOf(object value) { return m_List.IndexOf((DbParameter)value); }
        public override int IndexOf(string parameterName) { return m_List.FindIndex(p => p.ParameterName == parameterName); }
        public override void Insert(int index, object value) { m_List.Insert(index, (DbParameter)value); }
        public override void Remove(object value) { m_List.Remove((DbParameter)value); }
        public override void RemoveAt(int index) { m_List.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { m_List.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return m_List[index]; }
        protected override DbParameter GetParameter(string parameterName) { return m_List[IndexOf(parameterName)]; }
        protected override void SetParameter(int index, DbParameter value) { m_List[index] = value; }
        protected override void SetParameter(string parameterName, DbParameter value) { m_List[IndexOf(parameterName)] = value; }
    }

    public sealed class StandInCommand : DbCommand
    {
        private readonly StandInParameterCollection m_Parameters = new StandInParameterCollection();

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbConnection DbConnection { get; set; }
        protected override DbParameterCollection DbParameterCollection { get { return m_Parameters; } }
        protected override DbTransaction DbTransaction { get; set; }

        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new StandInParameter(); }

        private List<DataTable> Run()
        {
            var connection = (StandInConnection)Connection;
            lock (connection.Data)
            {
                bool changed;
                List<DataTable> results = new Engine(connection.Data, m_Parameters).Execute(CommandText, out changed);
                if (changed) connection.Save();
                return results;
            }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            List<DataTable> results = Run();
            if (results.Count == 0) results.Add(new DataTable());
            return new DataTableReader(results.ToArray());
        }

        public override int ExecuteNonQuery()
        {
            Run();
            return 1;
        }

        public override object ExecuteScalar()
        {
            List<DataTable> results = Run();
            return results.Count > 0 && results[0].Rows.Count > 0 ? results[0].Rows[0][0] : null;
        }
    }

    /// <summary>Runs one "exec procedure arguments" command against the tables.</summary>
    internal sealed class Engine
    {
        private readonly DataSet m_Data;
        private readonly DbParameterCollection m_Parameters;

        public Engine(DataSet data, DbParameterCollection parameters)
        {
            m_Data = data;
            m_Parameters = parameters;
        }

        /// <summary>Adds the relations and computed columns that the StandIn.Relation and StandIn.Computed tables describe.</summary>
        public static void AddJoins(DataSet data)
        {
            if (data.Tables.Contains("StandIn.Relation"))
                foreach (DataRow r in data.Tables["StandIn.Relation"].Rows)
                    data.Relations.Add((string)r["Name"], data.Tables[(string)r["ParentTable"]].Columns[(string)r["ParentColumn"]],
                        data.Tables[(string)r["ChildTable"]].Columns[(string)r["ChildColumn"]], false);
            if (data.Tables.Contains("StandIn.Computed"))
                foreach (DataRow r in data.Tables["StandIn.Computed"].Rows)
                    data.Tables[(string)r["Table"]].Columns.Add((string)r["Column"],
                        Type.GetType("System." + (r["Type"] as string ?? "String")), (string)r["Expression"]);
        }

        /// <summary>Runs the action with the computed columns and relations taken off, then puts them back.</summary>
        public static void WithoutJoins(DataSet data, Action<DataSet> action)
        {
            var copy = data.Copy();
            if (data.Tables.Contains("StandIn.Computed"))
                foreach (DataRow r in copy.Tables["StandIn.Computed"].Rows.Cast<DataRow>().Reverse())
                    copy.Tables[(string)r["Table"]].Columns.Remove((string)r["Column"]);
            copy.Relations.Clear();
            action(copy);
        }

        public List<DataTable> Execute(string commandText, out bool changed)
        {
            changed = false;
            string text = commandText.Trim();
            if (text.StartsWith("exec ", StringComparison.OrdinalIgnoreCase)) text = text.Substring(5).Trim();
            int space = text.IndexOfAny(new[] { ' ', '\t' });
            string name = space < 0 ? text : text.Substring(0, space);
            List<object> args = ParseArguments(space < 0 ? "" : text.Substring(space + 1));

            if (name.Equals("SELECT", StringComparison.OrdinalIgnoreCase)) return new List<DataTable> { Query(text) };
            if (name.Equals("usp_Authenticate", StringComparison.OrdinalIgnoreCase))
            {
                changed = true;
                return Authenticate(args);
            }
            if (name.Equals("usp_GetPin", StringComparison.OrdinalIgnoreCase)) return new List<DataTable> { UnusedPin(args) };
            if (name.Equals("usp_Counters_Messages", StringComparison.OrdinalIgnoreCase)) return new List<DataTable> { Counters(args) };
            Match access = Regex.Match(name, "^usp_ReaderAccessReport(Master)?_(GetAll|GetByKey)$", RegexOptions.IgnoreCase);
            if (access.Success) return new List<DataTable> { ReaderAccess(args, access.Groups[1].Success, access.Groups[2].Value == "GetByKey") };
            string form = Regex.Match(name, "^usp_GetReportMessage_.*?(gmt|spm)?$").Groups[1].Value;
            DataRow[] procedure = m_Data.Tables["StandIn.Procedure"].Rows.Cast<DataRow>()
                .Where(r => (string)r["Name"] == name || (string)r["Name"] == name.Substring(0, name.Length - form.Length)).ToArray();
            if (procedure.Length > 0 && procedure[0]["Action"] is string)
                return Rule(m_Data.Tables[(string)procedure[0]["Table"]], (string)procedure[0]["Action"], args, out changed);
            if (procedure.Length > 0 && procedure[0]["Touch"] is string)
            {
                foreach (DataRow row in m_Data.Tables[(string)procedure[0]["Table"]].Select(Filter((string)procedure[0]["Filter"], args)))
                    row[(string)procedure[0]["Touch"]] = DateTime.Now;
                changed = true;
                return new List<DataTable>();
            }
            if (procedure.Length > 0 && procedure[0]["Form"] is string) return new List<DataTable> { Report(procedure[0], args, form) };
            if (procedure.Length > 0) return procedure.Select(r => Select(r, args)).ToList();

            string[] parts = name.Split(new[] { '_' }, 3);
            if (parts.Length < 3 || parts[0] != "usp" || !m_Data.Tables.Contains(parts[1]))
                throw new InvalidOperationException("No procedure " + name + " in the stand-in database.");
            return Rule(m_Data.Tables[parts[1]], parts[2], args, out changed);
        }

        private DataRow Find(string table, string column, object value)
        {
            return Matching(table, column, value).FirstOrDefault();
        }

        /// <summary>The rows of the table whose column holds the value, compared as text.</summary>
        private IEnumerable<DataRow> Matching(string table, string column, object value)
        {
            if (!m_Data.Tables.Contains(table)) return new DataRow[0];
            return m_Data.Tables[table].Rows.Cast<DataRow>()
                .Where(r => string.Equals(Convert.ToString(r[column]), Convert.ToString(value), StringComparison.OrdinalIgnoreCase));
        }

        private List<DataTable> Rule(DataTable table, string action, List<object> args, out bool changed)
        {
            changed = false;
            DataColumn key = Key(table);
            DataRow existing = args.Count > 0 ? Find(table.TableName, key.ColumnName, args[0]) : null;
            Match update = Regex.Match(action, "^Update(\\w+)By(\\w+)$");
            switch (action)
            {
                case "GetByKey":
                    return new List<DataTable> { Rows(table, existing == null ? new DataRow[0] : new[] { existing }) };
                case "SelectAll":
                    return WithChildren(table, table.Rows.Cast<DataRow>().ToArray());
                case "Insert":
                case "Update":
                case "Save":
                    existing = Find(table.TableName, key.ColumnName, args.ElementAtOrDefault(key.Ordinal));
                    if (action == "Insert" && existing != null) throw new InvalidOperationException("Duplicate key " + args[key.Ordinal]);
                    if (action == "Update" && existing == null) throw new InvalidOperationException("No row " + args[key.Ordinal]);
                    Store(table, existing, args);
                    changed = true;
                    return new List<DataTable>();
                case "Delete":
                    if (existing != null) table.Rows.Remove(existing);
                    changed = existing != null;
                    return new List<DataTable>();
                default:
                    if (action.StartsWith("GetByKey")) return WithChildren(table, existing == null ? new DataRow[0] : new[] { existing });
                    if (update.Success)
                    {
                        foreach (DataRow row in By(table, update.Groups[2].Value, args, action)) row[update.Groups[1].Value] = args.ElementAtOrDefault(1) ?? DBNull.Value;
                        changed = true;
                        return new List<DataTable>();
                    }
                    if (action.StartsWith("By")) return WithChildren(table, By(table, action.Substring(2), args, action));
                    throw new InvalidOperationException("No procedure usp_" + table.TableName + "_" + action + " in the stand-in database.");
            }
        }

        /// <summary>The rows whose column holds the first value; for a session, its user's rows (or all while it is open).</summary>
        private DataRow[] By(DataTable table, string column, List<object> args, string action)
        {
            string value = Convert.ToString(args.ElementAtOrDefault(0));
            if (column == "Session" || column == "SessionID")
            {
                DataRow session = Find("UserSession", "UserSessionID", value);
                if (session == null) return new DataRow[0];
                if (!table.Columns.Contains("UserAccountID")) return table.Rows.Cast<DataRow>().ToArray();
                column = "UserAccountID";
                value = Convert.ToString(session["UserAccountID"]);
            }
            if (!table.Columns.Contains(column)) throw new InvalidOperationException("No procedure usp_" + table.TableName + "_" + action + " in the stand-in database.");
            return Matching(table.TableName, column, value).ToArray();
        }

        private static void Store(DataTable table, DataRow row, List<object> values)
        {
            var stored = table.Columns.Cast<DataColumn>().Where(c => string.IsNullOrEmpty(c.Expression)).ToList();
            if (values.Count != stored.Count)
                throw new InvalidOperationException(table.TableName + " takes " + stored.Count + " values, not " + values.Count);
            DataRow target = row ?? table.NewRow();
            for (int i = 0; i < stored.Count; i++)
                target[stored[i]] = stored[i].DataType == typeof(bool) && values[i] is string ? (string)values[i] != "0" : values[i] ?? DBNull.Value;
            if (row == null) table.Rows.Add(target);
        }

        /// <summary>The key column: the table's primary key where the data file names one, else its first column.</summary>
        private static DataColumn Key(DataTable table)
        {
            return table.PrimaryKey.Length > 0 ? table.PrimaryKey[0] : table.Columns[0];
        }

        private static DataTable Rows(DataTable table, IEnumerable<DataRow> rows)
        {
            var result = new DataTable(table.TableName);
            foreach (DataColumn c in table.Columns) result.Columns.Add(c.ColumnName, c.DataType);
            foreach (DataRow r in rows) result.Rows.Add(r.ItemArray);
            return result;
        }

        /// <summary>The rows, then for each child collection of the table the child rows of those rows.</summary>
        private List<DataTable> WithChildren(DataTable table, DataRow[] parents)
        {
            var results = new List<DataTable> { Rows(table, parents) };
            if (!m_Data.Tables.Contains("StandIn.Child")) return results;
            foreach (DataRow child in m_Data.Tables["StandIn.Child"].Select("ParentTable = '" + table.TableName + "'", "Position"))
            {
                DataTable childTable = m_Data.Tables[(string)child["ChildTable"]];
                string foreignKey = Convert.ToString(child["ForeignKey"]);
                string parentColumn = Convert.ToString(child["ParentColumn"]);
                DataTable set = Rows(childTable, new DataRow[0]);
                set.Columns.Add("CollectionName", typeof(string)).SetOrdinal(0);
                set.Columns.Add("ParentKey", typeof(string)).SetOrdinal(1);
                foreach (DataRow parent in foreignKey == "" ? new DataRow[0] : parents)
                {
                    string parentKey = Convert.ToString(parent[Key(table)]);
                    string match = parentColumn == "" ? parentKey : Convert.ToString(parent[parentColumn]);
                    foreach (DataRow row in Matching(childTable.TableName, foreignKey, match))
                    {
                        var values = new List<object> { child["CollectionName"], parentKey };
                        values.AddRange(row.ItemArray);
                        set.Rows.Add(values.ToArray());
                    }
                }
                results.Add(set);
            }
            return results;
        }

        /// <summary>A select that the StandIn.Procedure table describes.</summary>
        private DataTable Select(DataRow procedure, List<object> args)
        {
            DataTable table = m_Data.Tables[(string)procedure["Table"]];
            string filter = Filter(Convert.ToString(procedure["Filter"]), args);
            string[] columns = Names(procedure["Columns"]);
            if (columns.Any(c => c.Contains("(")))
            {
                var totals = new DataTable(table.TableName);
                foreach (string c in columns) totals.Columns.Add(c, typeof(object));
                totals.Rows.Add(columns.Select(c => table.Compute(c, filter)).ToArray());
                return totals;
            }
            return Columns(table, table.Select(filter, Convert.ToString(procedure["Sort"])), columns);
        }

        /// <summary>The comma-separated names of a StandIn.Procedure table cell.</summary>
        private static string[] Names(object list)
        {
            return Convert.ToString(list).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(c => c.Trim()).ToArray();
        }

        /// <summary>The rows with the columns named (a name the table lacks gives an empty column), or all columns when none are named.</summary>
        private static DataTable Columns(DataTable table, IEnumerable<DataRow> rows, string[] columns)
        {
            if (columns.Length == 0) return Rows(table, rows);
            var result = new DataTable(table.TableName);
            foreach (string c in columns) result.Columns.Add(c, table.Columns.Contains(c) ? table.Columns[c].DataType : typeof(string));
            foreach (DataRow r in rows) result.Rows.Add(columns.Select(c => table.Columns.Contains(c) ? r[c] : DBNull.Value).ToArray());
            return result;
        }

        /// <summary>
        /// A report (ReportMessages and the other report searches): the arguments are the
        /// session, the sort field and order, then by the Form the period's start and end
        /// (Period and WorkHours; the gmt and spm forms read TimeStamp_GMT or TimeStamp_SPM, the
        /// others TimeStamp_Server), the number of rows (Top) or neither (List), then one value per
        /// column in Params (empty: any; else the row's value is one of its comma-separated
        /// values), and last, where given, the database, whose [Name].dbo.Table is read when the
        /// data file has it. WorkHours sorts and returns the work hours of the rows found.
        /// </summary>
        private DataTable Report(DataRow report, List<object> args, string form)
        {
            string[] filters = Names(report["Params"]);
            string kind = (string)report["Form"];
            int first = kind == "Top" ? 4 : kind == "List" ? 3 : 5;
            string archive = Convert.ToString(args.ElementAtOrDefault(first + filters.Length)) + ".dbo." + report["Table"];
            DataTable table = m_Data.Tables[m_Data.Tables.Contains(archive) ? archive : (string)report["Table"]];
            IEnumerable<DataRow> rows = table.Rows.Cast<DataRow>();
            if (kind == "Period" || kind == "WorkHours")
            {
                string time = form == "gmt" ? "TimeStamp_GMT" : form == "spm" ? "TimeStamp_SPM" : "TimeStamp_Server";
                DateTime start = ReportTime(args[3]), end = ReportTime(args[4]);
                rows = rows.Where(r => table.Columns.Contains(time) && r[time] is DateTime && (DateTime)r[time] >= start && (DateTime)r[time] <= end);
            }
            for (int i = 0; i < filters.Length; i++)
            {
                string column = filters[i];
                string[] values = Convert.ToString(args.ElementAtOrDefault(first + i)).Split(',').Select(v => v.Trim()).Where(v => v != "").ToArray();
                if (values.Length > 0) rows = rows.Where(r => values.Contains(Convert.ToString(r[column], CultureInfo.InvariantCulture), StringComparer.OrdinalIgnoreCase));
            }
            if (kind == "WorkHours")
            {
                table = WorkHours(rows);
                rows = table.Rows.Cast<DataRow>();
            }
            string sort = Convert.ToString(args.ElementAtOrDefault(1));
            if (table.Columns.Contains(sort))
                rows = string.Equals(Convert.ToString(args.ElementAtOrDefault(2)), "DESC", StringComparison.OrdinalIgnoreCase)
                    ? rows.OrderByDescending(r => r[sort]) : rows.OrderBy(r => r[sort]);
            int top;
            if (kind == "Top" && int.TryParse(Convert.ToString(args.ElementAtOrDefault(3)), out top) && top > 0) rows = rows.Take(top);
            return Columns(table, rows.ToList(), Names(report["Columns"]));
        }

        /// <summary>
        /// Work hours (report 256): per card holder and day, the holder's first and last message
        /// (swipe in, swipe out), the hours and the minutes between them, the card number and names.
        /// </summary>
        private static DataTable WorkHours(IEnumerable<DataRow> messages)
        {
            var result = new DataTable("WorkHour");
            foreach (string c in new[] { "WorkHourDay", "FirstSwipeIn", "LastSwipeOut" }) result.Columns.Add(c, typeof(DateTime));
            result.Columns.Add("WorkHours", typeof(decimal));
            result.Columns.Add("WorkMinute", typeof(int));
            result.Columns.Add("Cardnumber", typeof(long));
            foreach (string c in new[] { "LastName", "FirstName", "MiddleName", "CardHolderID" }) result.Columns.Add(c, typeof(string));
            var days = messages.Where(r => Convert.ToString(r["CardHolderID"]) != "" && r["TimeStamp_Server"] is DateTime)
                .OrderBy(r => (DateTime)r["TimeStamp_Server"])
                .GroupBy(r => new { Holder = (string)r["CardHolderID"], Day = ((DateTime)r["TimeStamp_Server"]).Date });
            foreach (var day in days)
            {
                DataRow first = day.First(), last = day.Last();
                TimeSpan span = (DateTime)last["TimeStamp_Server"] - (DateTime)first["TimeStamp_Server"];
                result.Rows.Add(day.Key.Day, first["TimeStamp_Server"], last["TimeStamp_Server"], Math.Round((decimal)span.TotalHours, 2),
                    (int)span.TotalMinutes, first["CardNumber"], first["LastName"], first["FirstName"], first["MiddleName"], day.Key.Holder);
            }
            return result;
        }

        /// <summary>
        /// usp_ReaderAccessReport_GetAll session, or _GetByKey session, reader: one row per card
        /// holder credential and reader that the levels of the holder's access group grant
        /// through their reader schedules, one per interval of the schedule, in the columns
        /// Report.vb reads. The Master forms take the reader schedules' master schedules.
        /// </summary>
        private DataTable ReaderAccess(List<object> args, bool master, bool byKey)
        {
            string schedules = master ? "MasterSchedule" : "Schedule", key = schedules + "ID";
            var result = new DataTable("ReaderAccess");
            foreach (string c in new[] { "GatewayDescription", "SPMDescription", "PanelDescription", "AccessGroupDescription", "AccessLevelDescription",
                "ReaderDescription", "First_Name", "Middle_Name", "Last_Name" }) result.Columns.Add(c, typeof(string));
            result.Columns.Add("CardNumber", typeof(long));
            foreach (string c in new[] { "ScheduleDescription", "ReaderID", "CardStatusDescription" }) result.Columns.Add(c, typeof(string));
            foreach (string c in new[] { "Time_Start", "Time_End" }) result.Columns.Add(c, typeof(int));
            string[] days = { "Mask_Sunday", "Mask_Monday", "Mask_Tuesday", "Mask_Wednesday", "Mask_Thursday", "Mask_Friday", "Mask_Saturday" };
            foreach (string c in days) result.Columns.Add(c, typeof(bool));
            result.Columns.Add("ScheduleMode", typeof(int));
            result.Columns.Add("Imprint", typeof(string));
            foreach (DataRow credential in m_Data.Tables["Credential"].Rows)
            {
                DataRow holder = Find("CardHolder", "CardHolderID", credential["CardHolderID"]);
                if (holder == null) continue;
                DataRow group = Find("AccessGroup", "AccessGroupID", holder["AccessGroupID"]);
                DataRow status = Find("CardStatus", "CardStatusID", credential["CardStatusID"]);
                foreach (DataRow link in Matching("AccessGroupAccessLevel", "AccessGroupID", holder["AccessGroupID"]))
                {
                    DataRow level = Find("AccessLevel", "AccessLevelID", link["AccessLevelID"]);
                    foreach (DataRow grant in Matching("AccessLevelReaderSchedule", "AccessLevelID", link["AccessLevelID"]))
                    {
                        DataRow schedule = Find(schedules, key, grant[key]), reader = Find("Reader", "ReaderID", grant["ReaderID"]);
                        if (schedule == null || reader == null || byKey && !Matching("Reader", "ReaderID", args.ElementAtOrDefault(1)).Contains(reader)) continue;
                        DataRow panel = Find("Panel", "PanelID", reader["PanelID"]);
                        DataRow spm = panel == null ? null : Find("SPM", "SPMID", panel["SPMID"]);
                        DataRow gateway = spm == null ? null : Find("Gateway", "GatewayID", spm["GatewayID"]);
                        foreach (DataRow interval in Matching(schedules + "Interval", key, grant[key]).DefaultIfEmpty())
                        {
                            var values = new List<object> { Value(gateway, "Description"), Value(spm, "Description"), Value(panel, "Description"),
                                Value(group, "Description"), Value(level, "Description"), reader["Description"], holder["First_Name"],
                                holder["Middle_Name"], holder["Last_Name"], credential["Cardnumber"], schedule["Description"], reader["ReaderID"],
                                Value(status, "Description"), Value(interval, "Time_Start"), Value(interval, "Time_End") };
                            values.AddRange(days.Select(d => Value(interval, d)));
                            values.Add(schedule["ScheduleMode"]);
                            values.Add(credential["Imprint"]);
                            result.Rows.Add(values.ToArray());
                        }
                    }
                }
            }
            return result;
        }

        private static object Value(DataRow row, string column)
        {
            return row == null ? DBNull.Value : row[column];
        }

        private static DateTime ReportTime(object value)
        {
            return DateTime.ParseExact(Convert.ToString(value), "yyyyMMdd HH:mm:ss", CultureInfo.InvariantCulture);
        }

        /// <summary>usp_GetPin length: the lowest PIN of that many digits that no card holder or credential holds.</summary>
        private DataTable UnusedPin(List<object> args)
        {
            int length = int.Parse(Convert.ToString(args.ElementAtOrDefault(0), CultureInfo.InvariantCulture));
            var used = new HashSet<string>(new[] { "CardHolder", "Credential" }.SelectMany(t => m_Data.Tables[t].Rows.Cast<DataRow>().Select(r => Convert.ToString(r["PIN"]))));
            var result = new DataTable("Pin");
            result.Columns.Add("PIN", typeof(string));
            for (long n = 0; n < (long)Math.Pow(10, length); n++)
            {
                string pin = n.ToString(CultureInfo.InvariantCulture).PadLeft(length, '0');
                if (!used.Contains(pin)) { result.Rows.Add(pin); break; }
            }
            return result;
        }

        /// <summary>
        /// usp_Counters_Messages database, type, sort on the count: the messages counted by the
        /// column the StandIn.Counter table gives for the type (the count, then the value), largest
        /// count first when sorted.
        /// </summary>
        private DataTable Counters(List<object> args)
        {
            DataRow counter = Find("StandIn.Counter", "Type", args.ElementAtOrDefault(1));
            if (counter == null) throw new InvalidOperationException("No counter of type " + args.ElementAtOrDefault(1) + " in the stand-in database.");
            DataTable messages = m_Data.Tables["Message"];
            DataColumn column = messages.Columns[(string)counter["Column"]];
            var result = new DataTable("Counters");
            result.Columns.Add("Quantity", typeof(int));
            result.Columns.Add(column.ColumnName, column.DataType);
            var groups = messages.Rows.Cast<DataRow>().Where(r => !(r[column] is DBNull)).GroupBy(r => r[column]);
            if (Convert.ToString(args.ElementAtOrDefault(2)) == "1") groups = groups.OrderByDescending(g => g.Count());
            foreach (var g in groups) result.Rows.Add(g.Count(), g.Key);
            return result;
        }

        /// <summary>
        /// The filter with its arguments in place, each matched as text (quotes doubled; in a LIKE
        /// pattern, the wildcard and bracket characters in brackets), and each
        /// IN (SELECT column FROM table WHERE filter) replaced by the list of values it finds.
        /// </summary>
        private string Filter(string filter, List<object> args)
        {
            filter = Regex.Replace(filter, @"\{(\d+)\}(%?)'", m =>
            {
                object arg = args.ElementAtOrDefault(int.Parse(m.Groups[1].Value));
                string text = Convert.ToString(arg is DateTime ? ((DateTime)arg).ToString("yyyy-MM-ddTHH:mm:ss.fffffff") : arg, CultureInfo.InvariantCulture).Replace("'", "''");
                if (m.Groups[2].Length > 0) text = Regex.Replace(text, @"[\[\]*%]", c => "[" + c.Value + "]");
                return text + m.Groups[2].Value + "'";
            });
            return Regex.Replace(filter, @"IN \(SELECT (\w+) FROM (\w+) WHERE (.+?)\)", m =>
            {
                var values = m_Data.Tables[m.Groups[2].Value].Select(m.Groups[3].Value)
                    .Select(r => "'" + Convert.ToString(r[m.Groups[1].Value]).Replace("'", "''") + "'").ToList();
                return "IN (" + (values.Count == 0 ? "''" : string.Join(", ", values)) + ")";
            });
        }

        /// <summary>
        /// A plain query: SELECT [TOP n] columns, or count(*), FROM a table [ORDER BY sort]. A
        /// database-qualified name such as [Archive].dbo.Message is the table of that whole name.
        /// </summary>
        private DataTable Query(string text)
        {
            Match query = Regex.Match(text, @"^SELECT\s+(?:TOP\s+(\d+)\s+)?(.+?)\s+FROM\s+(\S+)(?:\s+ORDER\s+BY\s+(.+))?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!query.Success) throw new InvalidOperationException("The stand-in database cannot run " + text);
            string name = Regex.Replace(query.Groups[3].Value, @"\[((?:[^\]]|\]\])*)\]", n => n.Groups[1].Value.Replace("]]", "]"));
            if (!m_Data.Tables.Contains(name)) throw new InvalidOperationException("No table " + name + " in the stand-in database.");
            DataTable table = m_Data.Tables[name];
            IEnumerable<DataRow> rows = table.Select("", query.Groups[4].Value);
            if (query.Groups[1].Success) rows = rows.Take(int.Parse(query.Groups[1].Value));
            string columns = query.Groups[2].Value.Trim();
            var result = new DataTable(name);
            if (columns.Equals("count(*)", StringComparison.OrdinalIgnoreCase))
            {
                result.Columns.Add("Count", typeof(int));
                result.Rows.Add(rows.Count());
                return result;
            }
            string[] names = columns.Split(',').Select(c => c.Trim()).ToArray();
            foreach (string c in names) result.Columns.Add(c, table.Columns[c].DataType);
            foreach (DataRow r in rows) result.Rows.Add(names.Select(c => r[c]).ToArray());
            return result;
        }

        /// <summary>
        /// The user's row when the name and password match (none otherwise), then the new
        /// session's ID, the user group's routes and the group's permission.
        /// </summary>
        private List<DataTable> Authenticate(List<object> args)
        {
            DataTable users = m_Data.Tables["UserAccount"];
            DataRow user = users.Rows.Cast<DataRow>().FirstOrDefault(r =>
                string.Equals(Convert.ToString(r["UserName"]), Convert.ToString(args.ElementAtOrDefault(0)), StringComparison.OrdinalIgnoreCase)
                && Convert.ToString(r["Password"]) == Convert.ToString(args.ElementAtOrDefault(1)));
            var results = new List<DataTable> { Rows(users, user == null ? new DataRow[0] : new[] { user }) };
            if (user == null) return results;

            string sessionId = Guid.NewGuid().ToString();
            m_Data.Tables["UserSession"].Rows.Add(sessionId, user["UserAccountID"], DateTime.Now, null, Convert.ToString(args.ElementAtOrDefault(2)));
            var session = new DataTable("Session");
            session.Columns.Add("SessionID", typeof(string));
            session.Rows.Add(sessionId);
            results.Add(session);

            string group = Convert.ToString(user["UserAccountGroupID"]).Replace("'", "''");
            var routes = new DataTable("Routes");
            routes.Columns.Add("RouteID", typeof(string));
            foreach (DataRow r in m_Data.Tables["RouteUserAccountGroup"].Select("UserAccountGroupID = '" + group + "'")) routes.Rows.Add(r["RouteID"]);
            results.Add(routes);
            var permission = new DataTable("Permission");
            permission.Columns.Add("GroupPermission", typeof(string));
            foreach (DataRow r in m_Data.Tables["UserAccountGroup"].Select("UserAccountGroupID = '" + group + "'")) permission.Rows.Add(r["GroupPermission"]);
            results.Add(permission);
            return results;
        }

        /// <summary>Reads a comma-separated argument list: 'text', numbers, NULL, @parameter.</summary>
        private List<object> ParseArguments(string text)
        {
            var args = new List<object>();
            int i = 0;
            while (i < text.Length)
            {
                while (i < text.Length && (char.IsWhiteSpace(text[i]) || text[i] == ',')) i++;
                if (i >= text.Length) break;
                if (text[i] == '\'')
                {
                    var value = new StringBuilder();
                    for (i++; i < text.Length; i++)
                    {
                        if (text[i] == '\'')
                        {
                            if (i + 1 < text.Length && text[i + 1] == '\'') { value.Append('\''); i++; }
                            else { i++; break; }
                        }
                        else value.Append(text[i]);
                    }
                    args.Add(value.ToString());
                    continue;
                }
                int end = text.IndexOf(',', i);
                if (end < 0) end = text.Length;
                string token = text.Substring(i, end - i).Trim();
                i = end;
                if (token.StartsWith("@"))
                {
                    object value = m_Parameters.Contains(token) ? m_Parameters[token].Value : null;
                    args.Add(value is DBNull ? null : value);
                }
                else if (token.Equals("NULL", StringComparison.OrdinalIgnoreCase)) args.Add(null);
                else args.Add(token);
            }
            return args;
        }
    }
}

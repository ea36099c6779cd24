// Stands in for DevExpress.Xpo.DB.SQLiteConnectionProvider: the store kept in a real SQLite file through Mono's
// Mono.Data.Sqlite (the system libsqlite3). Tables and columns come from the class metadata; criteria and sorting
// become SQL with parameters, and what has no column (calculated members, collection conditions) is left to the
// session to evaluate on the loaded objects.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata;
using Mono.Data.Sqlite;

namespace DevExpress.Xpo.DB
{
    public class SQLiteConnectionProvider : ConnectionProviderSql, IDisposable
    {
        public const string XpoProviderTypeString = "SQLite";

        public static string GetConnectionString(string database)
        {
            return "XpoProvider=" + XpoProviderTypeString + ";Data Source=" + database;
        }

        readonly SqliteConnection connection;

        internal SQLiteConnectionProvider(string database, AutoCreateOption autoCreateOption) : base(autoCreateOption)
        {
            if ((autoCreateOption == AutoCreateOption.None || autoCreateOption == AutoCreateOption.SchemaAlreadyExists) && !System.IO.File.Exists(database))
                throw new System.IO.FileNotFoundException("No database file", database);
            connection = new SqliteConnection("Data Source=" + database);
            connection.Open();
            Execute("PRAGMA busy_timeout = 30000");
        }

        public void Dispose() { connection.Dispose(); }

        static string Q(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }

        // Values as SQLite keeps them: dates as sortable text, flags and whole numbers as integers.
        static object Bind(object v)
        {
            v = ColumnInfo.ToStore(v);
            switch (v)
            {
                case null: return DBNull.Value;
                case DateTime d: return d.ToString(ColumnInfo.DateFormat, CultureInfo.InvariantCulture);
                case bool b: return b ? 1L : 0L;
                case decimal m: return m == decimal.Truncate(m) && m >= long.MinValue && m <= long.MaxValue ? (object)(long)m : (double)m;
            }
            return v;
        }

        SqliteCommand Command(string sql, IList<object> parameters)
        {
            var cmd = connection.CreateCommand();
            cmd.CommandText = sql;
            for (int i = 0; i < parameters.Count; i++) cmd.Parameters.Add(new SqliteParameter("@p" + i, Bind(parameters[i])));
            return cmd;
        }

        int Execute(string sql, params object[] parameters)
        {
            using (var cmd = Command(sql, parameters)) return cmd.ExecuteNonQuery();
        }

        internal override int DoExecuteSql(string sql) { return Execute(sql); }

        static string SqlType(ColumnInfo c)
        {
            if (c.DbTypeName != null) return c.DbTypeName;
            var t = Nullable.GetUnderlyingType(c.ClrType) ?? c.ClrType;
            if (t.IsEnum || t == typeof(int)) return "integer";
            if (t == typeof(bool)) return "bit";
            if (t == typeof(byte)) return "tinyint";
            if (t == typeof(short)) return "smallint";
            if (t == typeof(long)) return "bigint";
            if (t == typeof(sbyte) || t == typeof(ushort) || t == typeof(uint) || t == typeof(ulong)) return "numeric(20,0)";
            if (t == typeof(float)) return "real";
            if (t == typeof(double)) return "double";
            if (t == typeof(decimal)) return "numeric(28,8)";
            if (t == typeof(DateTime)) return "datetime";
            if (t == typeof(Guid)) return "char(36)";
            if (t == typeof(byte[])) return "blob";
            return c.Size > 0 && c.Size <= 4000 ? "nvarchar(" + c.Size + ")" : "text";
        }

        List<(string name, string type, bool key)> TableInfo(string table)
        {
            var list = new List<(string, string, bool)>();
            using (var cmd = Command("PRAGMA table_info(" + Q(table) + ")", new object[0]))
            using (var r = cmd.ExecuteReader())
                while (r.Read()) list.Add((Convert.ToString(r["name"]), Convert.ToString(r["type"]), Convert.ToInt64(r["pk"]) > 0));
            return list;
        }

        internal override void CreateOrUpdate(TableMap t)
        {
            var existing = TableInfo(t.Name);
            if (existing.Count == 0)
            {
                var defs = new List<string>();
                if (t.IsLink) defs.Add(Q("OID") + " integer PRIMARY KEY AUTOINCREMENT");
                else defs.Add(Q(t.Key.Name) + (t.AutoKey ? " integer PRIMARY KEY AUTOINCREMENT" : " " + SqlType(t.Key) + " PRIMARY KEY"));
                if (t.HasObjectType) defs.Add(Q(TableMapNames.ObjectType) + " integer");
                defs.AddRange(t.Columns.Select(c => Q(c.Name) + " " + SqlType(c)));
                if (t.IsLink) defs.Add("UNIQUE (" + string.Join(", ", t.Columns.Select(c => Q(c.Name))) + ")");
                Execute("CREATE TABLE " + Q(t.Name) + " (" + string.Join(", ", defs) + ")");
            }
            else
            {
                var have = new HashSet<string>(existing.Select(e => e.name), StringComparer.OrdinalIgnoreCase);
                if (t.HasObjectType && !have.Contains(TableMapNames.ObjectType)) Execute("ALTER TABLE " + Q(t.Name) + " ADD COLUMN " + Q(TableMapNames.ObjectType) + " integer");
                foreach (var c in t.Columns.Where(c => !have.Contains(c.Name)))
                    Execute("ALTER TABLE " + Q(t.Name) + " ADD COLUMN " + Q(c.Name) + " " + SqlType(c));
            }
            foreach (var c in t.Columns.Where(c => c.Indexed || c.RefClass != null))
                Execute("CREATE " + (c.Unique ? "UNIQUE " : "") + "INDEX IF NOT EXISTS " + Q("i" + c.Name + "_" + t.Name) + " ON " + Q(t.Name) + " (" + Q(c.Name) + ")");
        }

        public override DBTable[] GetStorageTables(params string[] tables)
        {
            lock (SyncRoot)
                return tables.Select(name =>
                {
                    var t = new DBTable(name);
                    foreach (var c in TableInfo(name))
                        t.Columns.Add(new DBColumn(c.name, c.key, DBColumn.TypeOfSql(c.type), 0));
                    return t;
                }).ToArray();
        }

        internal override List<object[]> DoSelect(Query q, out bool complete)
        {
            var pars = new List<object>();
            var sql = new StringBuilder("SELECT ");
            var cols = new List<string>();
            for (int i = 0; i < q.Tables.Count; i++)
            {
                var t = q.Tables[i];
                cols.Add("t" + i + "." + Q(t.Key.Name));
                if (t.HasObjectType) cols.Add("t" + i + "." + Q(TableMapNames.ObjectType));
                cols.AddRange(t.Columns.Select(c => "t" + i + "." + Q(c.Name)));
            }
            sql.Append(string.Join(", ", cols)).Append(" FROM ").Append(Q(q.Tables[0].Name)).Append(" t0");
            var key0 = "t0." + Q(q.Tables[0].Key.Name);
            for (int i = 1; i < q.Tables.Count; i++)
                sql.Append(q.Inner[i] ? " INNER" : " LEFT").Append(" JOIN ").Append(Q(q.Tables[i].Name)).Append(" t" + i)
                   .Append(" ON t" + i + "." + Q(q.Tables[i].Key.Name) + " = " + key0);
            var where = new List<string>();
            if (q.TypeIds != null)
                where.Add("t0." + Q(TableMapNames.ObjectType) + " IN (" + string.Join(", ", q.TypeIds.Select(id => Param(pars, id))) + ")");
            if (q.Link != null)
                where.Add(key0 + " IN (SELECT " + Q(q.LinkElement.Name) + " FROM " + Q(q.Link.Name) + " WHERE " + Q(q.LinkOwner.Name) + " = " + Param(pars, q.LinkOwnerKey) + ")");
            complete = true;
            string order = null;
            int baseParams = pars.Count;
            try
            {
                var translator = new SqlCriteria(this, q, pars, null);
                var criteria = q.Criteria == null ? null : translator.Of(q.Criteria);
                if (q.Sorting != null && q.Sorting.Length > 0)
                    order = string.Join(", ", q.Sorting.Select(s => translator.Column(s.PropertyName) + (s.Direction == SortingDirection.Descending ? " DESC" : "")));
                if (criteria != null) where.Add(criteria);
            }
            catch (NotSupportedException)
            {
                complete = false;
                order = null;
                pars.RemoveRange(baseParams, pars.Count - baseParams);
            }
            if (where.Count > 0) sql.Append(" WHERE ").Append(string.Join(" AND ", where));
            if (order != null) sql.Append(" ORDER BY ").Append(order);
            if (complete && q.Top > 0) sql.Append(" LIMIT ").Append(q.Top.ToString(CultureInfo.InvariantCulture));
            var rows = new List<object[]>();
            using (var cmd = Command(sql.ToString(), pars))
            using (var r = cmd.ExecuteReader())
                while (r.Read())
                {
                    var row = new object[r.FieldCount];
                    for (int i = 0; i < row.Length; i++) row[i] = Read(r, i);
                    rows.Add(row);
                }
            return rows;
        }

        // The provider turns typed columns into .NET values itself; a text it cannot read as its column's type is
        // taken as text.
        static object Read(SqliteDataReader r, int i)
        {
            if (r.IsDBNull(i)) return null;
            try { return r.GetValue(i); }
            catch (FormatException) { return r.GetString(i); }
            catch (InvalidCastException) { return r.GetString(i); }
        }

        static string Param(List<object> pars, object value) { pars.Add(value); return "@p" + (pars.Count - 1); }

        internal override object DoInsert(TableMap t, List<ColumnInfo> cols, List<object> values, object key)
        {
            var names = cols.Select(c => Q(c.Name)).ToList();
            var vals = values.ToList();
            if (key != null || !t.AutoKey) { names.Insert(0, Q(t.Key.Name)); vals.Insert(0, key); }
            Execute("INSERT INTO " + Q(t.Name) + " (" + string.Join(", ", names) + ") VALUES (" + string.Join(", ", vals.Select((v, i) => "@p" + i)) + ")", vals.ToArray());
            if (key != null || !t.AutoKey) return key;
            using (var cmd = Command("SELECT last_insert_rowid()", new object[0])) return cmd.ExecuteScalar();
        }

        internal override int DoUpdate(TableMap t, List<ColumnInfo> cols, List<object> values, object key)
        {
            var vals = values.ToList();
            vals.Add(key);
            var where = " WHERE " + Q(t.Key.Name) + " = @p" + (vals.Count - 1);
            if (cols.Count == 0)
                using (var cmd = Command("SELECT COUNT(*) FROM " + Q(t.Name) + where, vals)) return Convert.ToInt32(cmd.ExecuteScalar());
            return Execute("UPDATE " + Q(t.Name) + " SET " + string.Join(", ", cols.Select((c, i) => Q(c.Name) + " = @p" + i)) + where, vals.ToArray());
        }

        internal override void DoDelete(TableMap t, ColumnInfo column, object value)
        {
            Execute("DELETE FROM " + Q(t.Name) + " WHERE " + Q(column.Name) + " = @p0", value);
        }

        internal override void DoInsertLink(TableMap link, object[] values)
        {
            Execute("INSERT OR IGNORE INTO " + Q(link.Name) + " (" + string.Join(", ", link.Columns.Select(c => Q(c.Name))) + ") VALUES (@p0, @p1)", values);
        }

        internal override void DoDeleteLink(TableMap link, object[] values)
        {
            Execute("DELETE FROM " + Q(link.Name) + " WHERE " + Q(link.Columns[0].Name) + " = @p0 AND " + Q(link.Columns[1].Name) + " = @p1", values);
        }

        // Criteria to SQL over the query's table aliases; values go in as parameters. NotSupportedException marks a
        // criteria that has no SQL form here.
        sealed class SqlCriteria
        {
            readonly SQLiteConnectionProvider store;
            readonly Query q;
            readonly List<object> pars;
            readonly string alias;

            public SqlCriteria(SQLiteConnectionProvider store, Query q, List<object> pars, string alias)
            {
                this.store = store; this.q = q; this.pars = pars; this.alias = alias;
            }

            public string Column(string path)
            {
                var c = q.Resolve(path, out int table) ?? throw new NotSupportedException(path);
                return (alias ?? "t" + table) + "." + Q(c.Name);
            }

            // "[Keywords][cond]": an object of the association (through its link table, or by its reference column)
            // fits cond. Only element classes kept in one table have this SQL form.
            string Contains(ContainsOperator k)
            {
                var m = q.Class.FindMember(k.CollectionProperty.PropertyName);
                var partner = m?.AssociationPartner;
                var element = m?.CollectionElementType;
                if (partner == null || !m.IsAssociationList || element.Tables().Count != 1 || element.HasObjectType) throw new NotSupportedException(k.ToString());
                var sub = "s" + pars.Count;
                var cond = k.Condition == null ? "" : " AND " + new SqlCriteria(store, new Query(null, element, null, null, 0), pars, sub).Of(k.Condition);
                var outerKey = (alias ?? "t0") + "." + Q(q.Tables[0].Key.Name);
                var table = element.Tables()[0];
                if (!partner.IsCollection)
                {
                    var reference = element.FindColumn(partner.Name) ?? throw new NotSupportedException(partner.Name);
                    return "EXISTS (SELECT 1 FROM " + Q(table.Name) + " " + sub + " WHERE " + sub + "." + Q(reference.Name) + " = " + outerKey + cond + ")";
                }
                var link = TableMap.LinkOf(m, partner);
                store.Ensure(link);
                return "EXISTS (SELECT 1 FROM " + Q(link.Name) + " l" + sub + " INNER JOIN " + Q(table.Name) + " " + sub + " ON " + sub + "." + Q(table.Key.Name)
                    + " = l" + sub + "." + Q(link.LinkColumn(m).Name) + " WHERE l" + sub + "." + Q(link.LinkColumn(partner).Name) + " = " + outerKey + cond + ")";
            }

            string Operand(CriteriaOperator c)
            {
                if (c is OperandProperty p) return Column(p.PropertyName);
                if (c is OperandValue v) return Param(pars, v.Value);
                throw new NotSupportedException(c?.GetType().Name);
            }

            public string Of(CriteriaOperator c)
            {
                switch (c)
                {
                    case GroupOperator g:
                        if (g.Operands.Count == 0) return "1=1";
                        return "(" + string.Join(g.OperatorType == GroupOperatorType.And ? " AND " : " OR ", g.Operands.Select(Of)) + ")";
                    case UnaryOperator u:
                        return u.OperatorType == UnaryOperatorType.IsNull ? Operand(u.Operand) + " IS NULL" : "NOT (" + Of(u.Operand) + ")";
                    case ContainsOperator k:
                        return Contains(k);
                    case BinaryOperator b:
                        var left = b.LeftOperand;
                        var right = b.RightOperand;
                        if (right is OperandValue rv && ColumnInfo.ToStore(rv.Value) == null)
                        {
                            if (b.OperatorType == BinaryOperatorType.Equal) return Operand(left) + " IS NULL";
                            if (b.OperatorType == BinaryOperatorType.NotEqual) return Operand(left) + " IS NOT NULL";
                            return "0=1";
                        }
                        var op = b.OperatorType == BinaryOperatorType.Like ? "LIKE" : CriteriaText.Ops[(int)b.OperatorType];
                        return Operand(left) + " " + op + " " + Operand(right);
                }
                throw new NotSupportedException(c?.GetType().Name);
            }
        }
    }
}

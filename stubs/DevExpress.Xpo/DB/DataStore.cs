// Stands in for DevExpress.Xpo.DB: the schema description types (DBTable, DBColumn, DBColumnType), the options
// (AutoCreateOption, SortingDirection) and the store contract that the SQLite provider and the DataSet store fill:
// tables made from the class metadata, rows selected, inserted, updated and deleted, association links kept.
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.DB
{
    public enum AutoCreateOption { DatabaseAndSchema, SchemaOnly, None, SchemaAlreadyExists }

    public enum SortingDirection { Ascending, Descending }

    public enum DBColumnType { Boolean, Byte, SByte, Char, Decimal, Double, Single, Int32, UInt32, Int16, UInt16, Int64, UInt64, String, DateTime, Guid, TimeSpan, ByteArray, Unknown }

    public class DBColumn
    {
        public DBColumn(string name, bool isKey, DBColumnType type, int size) { Name = name; IsKey = isKey; ColumnType = type; Size = size; }
        public string Name { get; set; }
        public bool IsKey { get; set; }
        public DBColumnType ColumnType { get; set; }
        public int Size { get; set; }

        internal static DBColumnType TypeOf(Type t, string dbTypeName)
        {
            if (dbTypeName != null) return TypeOfSql(dbTypeName);
            t = Nullable.GetUnderlyingType(t) ?? t;
            if (t.IsEnum) return DBColumnType.Int32;
            if (t == typeof(byte[])) return DBColumnType.ByteArray;
            return Enum.TryParse(t.Name, out DBColumnType c) ? c : DBColumnType.Unknown;
        }

        // The column type that a stored type name stands for.
        internal static DBColumnType TypeOfSql(string sql)
        {
            sql = sql.ToLowerInvariant();
            if (sql.StartsWith("bigint")) return DBColumnType.Int64;
            if (sql.StartsWith("smallint")) return DBColumnType.Int16;
            if (sql.StartsWith("tinyint")) return DBColumnType.Byte;
            if (sql.StartsWith("int")) return DBColumnType.Int32;
            if (sql.StartsWith("bit")) return DBColumnType.Boolean;
            if (sql.StartsWith("numeric") || sql.StartsWith("decimal") || sql.StartsWith("money")) return DBColumnType.Decimal;
            if (sql.StartsWith("real") || sql.StartsWith("float")) return DBColumnType.Single;
            if (sql.StartsWith("double")) return DBColumnType.Double;
            if (sql.StartsWith("datetime")) return DBColumnType.DateTime;
            if (sql.Contains("char") || sql.StartsWith("text")) return DBColumnType.String;
            if (sql.StartsWith("blob") || sql.StartsWith("image")) return DBColumnType.ByteArray;
            return DBColumnType.Unknown;
        }
    }

    public class DBTable
    {
        public DBTable(string name) { Name = name; }
        public string Name { get; set; }
        public List<DBColumn> Columns { get; } = new List<DBColumn>();
        public DBColumn GetColumn(string columnName)
        {
            return Columns.FirstOrDefault(c => string.Equals(c.Name, columnName, StringComparison.OrdinalIgnoreCase));
        }
        public override string ToString() { return Name; }
    }

    public interface IDataStore
    {
    }

    // Every call runs under SyncRoot, so one store serves the sessions of several threads.
    public abstract class DataStoreBase : IDataStore
    {
        readonly HashSet<TableMap> ensured = new HashSet<TableMap>();
        internal readonly object SyncRoot = new object();

        protected DataStoreBase(AutoCreateOption autoCreateOption) { AutoCreateOption = autoCreateOption; }

        public AutoCreateOption AutoCreateOption { get; }

        // update: the table is compared with its class again, though it was already checked.
        internal void Ensure(TableMap t, bool update = false)
        {
            lock (SyncRoot)
            {
                if (ensured.Contains(t) && !update) return;
                if (AutoCreateOption == AutoCreateOption.DatabaseAndSchema || AutoCreateOption == AutoCreateOption.SchemaOnly) CreateOrUpdate(t);
                ensured.Add(t);
            }
        }

        internal List<object[]> Select(Query q, out bool complete) { lock (SyncRoot) return DoSelect(q, out complete); }
        internal object Insert(TableMap t, List<ColumnInfo> cols, List<object> values, object key) { lock (SyncRoot) return DoInsert(t, cols, values, key); }
        internal int Update(TableMap t, List<ColumnInfo> cols, List<object> values, object key) { lock (SyncRoot) return DoUpdate(t, cols, values, key); }
        internal void Delete(TableMap t, ColumnInfo column, object value) { lock (SyncRoot) DoDelete(t, column, value); }
        internal void InsertLink(TableMap link, object[] values) { lock (SyncRoot) DoInsertLink(link, values); }
        internal void DeleteLink(TableMap link, object[] values) { lock (SyncRoot) DoDeleteLink(link, values); }
        internal int ExecuteSql(string sql) { lock (SyncRoot) return DoExecuteSql(sql); }
        // SQL text as the caller wrote it; a store that holds no SQL database has none to run.
        internal virtual int DoExecuteSql(string sql) { throw new NotSupportedException("This store runs no SQL: " + sql); }

        internal abstract void CreateOrUpdate(TableMap t);
        // Rows hold, per table of the query, its key, its type column if any, then its columns. complete is false when
        // the store left the criteria, sorting or limit to the session.
        internal abstract List<object[]> DoSelect(Query q, out bool complete);
        internal abstract object DoInsert(TableMap t, List<ColumnInfo> cols, List<object> values, object key);
        internal abstract int DoUpdate(TableMap t, List<ColumnInfo> cols, List<object> values, object key);
        internal abstract void DoDelete(TableMap t, ColumnInfo column, object value);
        internal abstract void DoInsertLink(TableMap link, object[] values);
        internal abstract void DoDeleteLink(TableMap link, object[] values);
    }

    public abstract class ConnectionProviderSql : DataStoreBase
    {
        protected ConnectionProviderSql(AutoCreateOption autoCreateOption) : base(autoCreateOption) { }

        // The tables as the database has them, with each column's stored type.
        public abstract DBTable[] GetStorageTables(params string[] tables);
    }
}

// Stands in for DevExpress.Xpo.DB.DataSetDataStore: the store kept in a DataSet (one DataTable per table, which the
// caller reads from and writes to XML). Rows are matched by key here; criteria and sorting are left to the session.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.DB
{
    public class DataSetDataStore : DataStoreBase
    {
        readonly DataSet data;

        public DataSetDataStore(DataSet data, AutoCreateOption autoCreateOption = AutoCreateOption.DatabaseAndSchema) : base(autoCreateOption)
        {
            this.data = data;
        }

        static Type ColumnType(ColumnInfo c)
        {
            return c.ClrType == typeof(byte[]) ? typeof(byte[]) : ColumnInfo.StorageType(c.ClrType) ?? typeof(string);
        }

        internal override void CreateOrUpdate(TableMap t)
        {
            var table = data.Tables[t.Name] ?? data.Tables.Add(t.Name);
            var cols = new List<ColumnInfo>(t.Columns);
            if (t.Key != null) cols.Insert(0, t.Key);
            if (t.HasObjectType) cols.Insert(1, Query.ObjectTypeColumn);
            foreach (var c in cols.Where(c => !table.Columns.Contains(c.Name)))
                table.Columns.Add(c.Name, c == Query.ObjectTypeColumn ? typeof(long) : ColumnType(c));
        }

        DataTable Table(TableMap t) { return data.Tables[t.Name] ?? throw new InvalidOperationException("No table " + t.Name); }

        static object Cell(DataRow row, string column)
        {
            var v = row.Table.Columns.Contains(column) ? row[column] : null;
            return v is DBNull ? null : v;
        }

        static bool Same(object a, object b)
        {
            a = ColumnInfo.ToStore(a);
            b = ColumnInfo.ToStore(b);
            return a != null && b != null && CriteriaEvaluator.Compare(a, b) == 0;
        }

        IEnumerable<DataRow> Rows(TableMap t, string column, object value)
        {
            return Table(t).Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted && Same(Cell(r, column), value)).ToList();
        }

        internal override List<object[]> DoSelect(Query q, out bool complete)
        {
            complete = false;
            var others = q.Tables.Skip(1).Select(t => Table(t).Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted)
                .GroupBy(r => Convert.ToString(ColumnInfo.ToStore(Cell(r, t.Key.Name)))).ToDictionary(g => g.Key, g => g.First())).ToList();
            HashSet<string> linked = null;
            if (q.Link != null)
                linked = new HashSet<string>(Rows(q.Link, q.LinkOwner.Name, q.LinkOwnerKey).Select(r => Convert.ToString(ColumnInfo.ToStore(Cell(r, q.LinkElement.Name)))));
            var rows = new List<object[]>();
            foreach (DataRow r in Table(q.Tables[0]).Rows)
            {
                if (r.RowState == DataRowState.Deleted) continue;
                var key = Convert.ToString(ColumnInfo.ToStore(Cell(r, q.Tables[0].Key.Name)));
                if (linked != null && !linked.Contains(key)) continue;
                if (q.TypeIds != null && !q.TypeIds.Any(id => Same(id, Cell(r, TableMapNames.ObjectType)))) continue;
                var row = new List<object>();
                bool skip = false;
                for (int i = 0; i < q.Tables.Count && !skip; i++)
                {
                    var t = q.Tables[i];
                    DataRow src = r;
                    if (i > 0 && !others[i - 1].TryGetValue(key, out src)) { src = null; skip = q.Inner[i]; }
                    row.Add(src == null ? null : Cell(src, t.Key.Name));
                    if (t.HasObjectType) row.Add(src == null ? null : Cell(src, TableMapNames.ObjectType));
                    row.AddRange(t.Columns.Select(c => src == null ? null : Cell(src, c.Name)));
                }
                if (!skip) rows.Add(row.ToArray());
            }
            return rows;
        }

        static void Set(DataRow row, string column, object value)
        {
            value = ColumnInfo.ToStore(value);
            var type = row.Table.Columns[column].DataType;
            row[column] = value == null ? DBNull.Value : type.IsInstanceOfType(value) ? value : ColumnInfo.ConvertTo(value, type);
        }

        internal override object DoInsert(TableMap t, List<ColumnInfo> cols, List<object> values, object key)
        {
            var table = Table(t);
            if (key == null && t.AutoKey)
                key = table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted)
                    .Select(r => Convert.ToInt64(Cell(r, t.Key.Name) ?? 0L)).DefaultIfEmpty(0L).Max() + 1;
            var row = table.NewRow();
            Set(row, t.Key.Name, key);
            for (int i = 0; i < cols.Count; i++) Set(row, cols[i].Name, values[i]);
            table.Rows.Add(row);
            return key;
        }

        internal override int DoUpdate(TableMap t, List<ColumnInfo> cols, List<object> values, object key)
        {
            var rows = Rows(t, t.Key.Name, key).ToList();
            foreach (var row in rows)
                for (int i = 0; i < cols.Count; i++) Set(row, cols[i].Name, values[i]);
            return rows.Count;
        }

        internal override void DoDelete(TableMap t, ColumnInfo column, object value)
        {
            foreach (var row in Rows(t, column.Name, value)) row.Table.Rows.Remove(row);
        }

        IEnumerable<DataRow> LinkRows(TableMap link, object[] values)
        {
            return Rows(link, link.Columns[0].Name, values[0]).Where(r => Same(Cell(r, link.Columns[1].Name), values[1])).ToList();
        }

        internal override void DoInsertLink(TableMap link, object[] values)
        {
            if (LinkRows(link, values).Any()) return;
            var row = Table(link).NewRow();
            for (int i = 0; i < 2; i++) Set(row, link.Columns[i].Name, values[i]);
            Table(link).Rows.Add(row);
        }

        internal override void DoDeleteLink(TableMap link, object[] values)
        {
            foreach (var row in LinkRows(link, values)) row.Table.Rows.Remove(row);
        }
    }
}

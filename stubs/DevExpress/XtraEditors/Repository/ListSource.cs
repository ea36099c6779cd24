// Stands in for the DevExpress look-up editors' data-source reader: it reads the rows and field values of a data source
// (DataTable, DataView, IList, IListSource).
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.XtraEditors.Repository
{
    public static class ListSource
    {
        public static IList GetRows(object dataSource)
        {
            if (dataSource == null) return new object[0];
            var list = ListBindingHelper.GetList(dataSource) as IList;
            if (list != null) return list;
            var rows = new ArrayList();
            if (ListBindingHelper.GetList(dataSource) is IEnumerable e) foreach (var r in e) rows.Add(r);
            return rows;
        }

        public static PropertyDescriptorCollection GetProperties(object dataSource)
        {
            return ListBindingHelper.GetListItemProperties(dataSource);
        }

        public static object GetValue(object row, string field)
        {
            if (row == null || string.IsNullOrEmpty(field)) return row;
            if (row is System.Data.DataRow dr) return dr.Table.Columns.Contains(field) ? dr[field] : null;
            var p = TypeDescriptor.GetProperties(row).Find(field, true);
            return p?.GetValue(row);
        }

        public static bool ValuesEqual(object a, object b)
        {
            if (Equals(a, b)) return true;
            if (a == null || b == null || a is DBNull || b is DBNull) return false;
            if (a is IConvertible && b is IConvertible && !(a is string) && !(b is string))
                try { return Convert.ToDecimal(a) == Convert.ToDecimal(b); } catch (Exception) { return false; }
            return false;
        }
    }
}

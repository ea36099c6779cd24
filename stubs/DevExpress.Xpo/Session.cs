// Stands in for the DevExpress XPO Session, UnitOfWork, data layers and XpoDefault: a session keeps one object per
// stored row (by key), loads objects with criteria and sorting, saves each object's row in the tables of its class
// (inserting or updating, with new keys from the store), stores the links of its association collections, and
// deletes rows, links and aggregated parts. The rows live in the data layer's store (DB/*.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo
{
    public enum LockingOption { None, Optimistic }

    [Flags]
    public enum CollectionBindingBehavior { AllowNone = 0, AllowNew = 1, AllowRemove = 2, AllowNewAndRemove = 3 }

    public class SortProperty
    {
        public SortProperty(string propertyName, SortingDirection direction) { PropertyName = propertyName; Direction = direction; }
        public string PropertyName { get; set; }
        public SortingDirection Direction { get; set; }
    }

    public class SortingCollection : List<SortProperty>
    {
        public SortingCollection() { }
    }

    public interface IDataLayer
    {
        XPDictionary Dictionary { get; }
        IDataStore ConnectionProvider { get; }
    }

    public abstract class BaseDataLayer : IDataLayer, IDisposable
    {
        readonly Dictionary<Type, long> typeIds = new Dictionary<Type, long>();
        readonly Dictionary<long, Type> typesById = new Dictionary<long, Type>();

        protected BaseDataLayer(XPDictionary dictionary, IDataStore provider)
        {
            Dictionary = dictionary ?? new ReflectionDictionary();
            ConnectionProvider = provider ?? throw new ArgumentNullException(nameof(provider));
        }

        public XPDictionary Dictionary { get; }
        public IDataStore ConnectionProvider { get; }
        internal DataStoreBase Store { get { return (DataStoreBase)ConnectionProvider; } }
        public void Dispose() { (ConnectionProvider as IDisposable)?.Dispose(); }

        // The XPObjectType record of a class, made the first time the class is stored.
        // A change to a many-to-many collection, kept until either end is saved (in any session on this layer).
        internal sealed class PendingLink
        {
            public XPBaseObject Owner, Element;
            public XPMemberInfo Member;
            public bool Add;
        }

        readonly List<PendingLink> links = new List<PendingLink>();

        internal void AddLink(XPBaseObject owner, XPMemberInfo member, XPBaseObject element, bool add)
        {
            // The lists of a non-persistent object (021's editing copy of an image) are kept in memory only.
            if (!owner.ClassInfo.IsPersistent || !element.ClassInfo.IsPersistent) return;
            lock (links)
            {
                links.RemoveAll(p => p.Owner == owner && p.Member == member && p.Element == element);
                links.Add(new PendingLink { Owner = owner, Member = member, Element = element, Add = add });
            }
        }

        internal void DropLinks(XPBaseObject owner, XPMemberInfo member)
        {
            lock (links) links.RemoveAll(p => p.Owner == owner && p.Member == member);
        }

        internal List<PendingLink> TakeLinks(XPBaseObject o)
        {
            lock (links)
            {
                var mine = links.Where(p => SameRow(p.Owner, o) || SameRow(p.Element, o)).ToList();
                links.RemoveAll(mine.Contains);
                return mine;
            }
        }

        // The same object, or the same stored row loaded in another session.
        static bool SameRow(XPBaseObject a, XPBaseObject b)
        {
            if (a == b) return true;
            if (a.ClassInfo.Root != b.ClassInfo.Root || a.Session.IsNewObject(a) || b.Session.IsNewObject(b)) return false;
            return Equals(Session.KeyOf(a), Session.KeyOf(b));
        }

        internal long TypeId(XPClassInfo ci, Session session)
        {
            lock (typeIds)
            {
                if (typeIds.TryGetValue(ci.ClassType, out var id)) return id;
                var rec = (XPObjectType)session.FindObject(typeof(XPObjectType), new BinaryOperator("TypeName", ci.FullName));
                if (rec == null)
                {
                    rec = new XPObjectType(session) { TypeName = ci.FullName, AssemblyName = ci.ClassType.Assembly.GetName().Name };
                    session.Save(rec);
                }
                typesById[rec.Oid] = ci.ClassType;
                return typeIds[ci.ClassType] = rec.Oid;
            }
        }

        internal Type TypeById(long id, Session session)
        {
            lock (typeIds)
            {
                if (typesById.TryGetValue(id, out var t)) return t;
                var rec = (XPObjectType)session.GetObjectByKey(typeof(XPObjectType), id);
                t = rec == null ? null : AppDomain.CurrentDomain.GetAssemblies().Where(a => a.GetName().Name == rec.AssemblyName)
                    .Select(a => a.GetType(rec.TypeName)).FirstOrDefault(x => x != null);
                if (t != null) { typesById[id] = t; typeIds[t] = id; }
                return t;
            }
        }
    }

    public class SimpleDataLayer : BaseDataLayer
    {
        public SimpleDataLayer(IDataStore provider) : base(null, provider) { }
    }

    // Every store call runs under the store's lock, so sessions on several threads may share this layer.
    public class ThreadSafeDataLayer : BaseDataLayer
    {
        public ThreadSafeDataLayer(XPDictionary dictionary, IDataStore provider, params Assembly[] persistentObjectsAssemblies) : base(dictionary, provider) { }
    }

    public static class XpoDefault
    {
        public static IDataLayer DataLayer { get; set; }

        // Connection strings read "XpoProvider=SQLite;Data Source=<file>".
        public static IDataStore GetConnectionProvider(string connectionString, AutoCreateOption autoCreateOption)
        {
            string provider = null, source = null;
            foreach (var part in connectionString.Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq < 0) continue;
                var key = part.Substring(0, eq).Trim();
                var value = part.Substring(eq + 1).Trim();
                if (key.Equals("XpoProvider", StringComparison.OrdinalIgnoreCase)) provider = value;
                else if (key.Equals("Data Source", StringComparison.OrdinalIgnoreCase)) source = value;
            }
            if (provider != null && !provider.Equals(SQLiteConnectionProvider.XpoProviderTypeString, StringComparison.OrdinalIgnoreCase))
                throw new NotSupportedException("Provider not supported here: " + provider);
            return new SQLiteConnectionProvider(source, autoCreateOption);
        }

        public static IDataLayer GetDataLayer(string connectionString, AutoCreateOption autoCreateOption)
        {
            return new SimpleDataLayer(GetConnectionProvider(connectionString, autoCreateOption));
        }
    }

    public class Session : IDisposable, Helpers.ISessionProvider
    {
        static Session defaultSession;
        [ThreadStatic] internal static int ObjectsLoading;

        public static Session DefaultSession
        {
            get { lock (typeof(Session)) return defaultSession ?? (defaultSession = new Session()); }
            set { lock (typeof(Session)) defaultSession = value; }
        }

        // With this set, a reference to a row that is gone loads as Nothing instead of failing.
        public static bool GlobalSuppressExceptionOnReferredObjectAbsentInDataStore { get; set; }

        IDataLayer dataLayer;
        bool ownsLayer;
        readonly Dictionary<XPClassInfo, Dictionary<object, WeakReference>> identity = new Dictionary<XPClassInfo, Dictionary<object, WeakReference>>();
        readonly ReflectionDictionary dictionary = new ReflectionDictionary();

        public Session() { }
        public Session(IDataLayer layer) { dataLayer = layer; }

        public string ConnectionString { get; set; }
        public AutoCreateOption AutoCreateOption { get; set; } = AutoCreateOption.DatabaseAndSchema;
        public LockingOption LockingOption { get; set; } = LockingOption.Optimistic;
        public XPDictionary Dictionary { get { return dataLayer?.Dictionary ?? dictionary; } }
        Session Helpers.ISessionProvider.Session { get { return this; } }

        // The session's own connection string comes first, then XpoDefault.DataLayer.
        public void Connect()
        {
            if (dataLayer != null) return;
            if (!string.IsNullOrEmpty(ConnectionString))
            {
                dataLayer = XpoDefault.GetDataLayer(ConnectionString, AutoCreateOption);
                ownsLayer = true;
            }
            else dataLayer = XpoDefault.DataLayer ?? throw new InvalidOperationException("The session has no data layer: set its connection string or XpoDefault.DataLayer.");
        }

        // The session keeps the objects it has loaded, so they are updated, not inserted again, once it reconnects.
        public void Disconnect()
        {
            if (ownsLayer) (dataLayer as IDisposable)?.Dispose();
            ownsLayer = false;
            dataLayer = null;
            lock (ensured) ensured.Clear();
        }

        public void Dispose() { Disconnect(); }

        // Forgets the objects it has loaded, so the next load reads them from the store anew.
        public void DropIdentityMap() { lock (identity) identity.Clear(); }

        public int ExecuteNonQuery(string sql) { return Store.ExecuteSql(sql); }

        internal BaseDataLayer Layer { get { Connect(); return (BaseDataLayer)dataLayer; } }
        DataStoreBase Store { get { return Layer.Store; } }

        public XPClassInfo GetClassInfo(Type classType) { return XPClassInfo.Get(classType); }

        // Creates the tables of the persistent classes found in the assemblies that use XPO, and adds the columns that
        // the classes have and the tables lack, also to tables already in use.
        public void UpdateSchema() { foreach (var ci in AppClasses()) EnsureSchema(ci, true); }

        public void CreateObjectTypeRecords() { foreach (var ci in AppClasses()) Layer.TypeId(ci, this); }

        static IEnumerable<XPClassInfo> AppClasses()
        {
            var own = typeof(Session).Assembly.GetName().Name;
            return XPClassInfo.PersistentClasses(AppDomain.CurrentDomain.GetAssemblies()
                .Where(a => !a.IsDynamic && a.GetReferencedAssemblies().Any(r => r.Name == own))).ToList();
        }

        readonly HashSet<XPClassInfo> ensured = new HashSet<XPClassInfo>();

        internal void EnsureSchema(XPClassInfo ci, bool update = false)
        {
            lock (ensured) if (!ensured.Add(ci) && !update) return;
            if (!ci.IsPersistent) throw new InvalidOperationException(ci.FullName + " is not a persistent class.");
            foreach (var t in ci.Tables().Concat(ci.Descendants.SelectMany(d => d.Tables()))) Store.Ensure(t, update);
            if (ci.HasObjectType) EnsureSchema(XPClassInfo.Get(typeof(XPObjectType)), update);
        }

        internal static object KeyOf(XPBaseObject o)
        {
            var key = o.ClassInfo.Root.KeyProperty;
            return key == null ? null : ColumnInfo.ToStore(key.GetValue(o));
        }

        Dictionary<object, WeakReference> Map(XPClassInfo ci)
        {
            if (!identity.TryGetValue(ci.Root, out var m)) identity[ci.Root] = m = new Dictionary<object, WeakReference>();
            return m;
        }

        XPBaseObject Cached(XPClassInfo ci, object key)
        {
            lock (identity) return key != null && Map(ci).TryGetValue(key, out var w) ? w.Target as XPBaseObject : null;
        }

        void Register(XPBaseObject o, object key) { lock (identity) Map(o.ClassInfo)[key] = new WeakReference(o); }

        void Unregister(XPBaseObject o)
        {
            var key = KeyOf(o);
            lock (identity) if (key != null && Map(o.ClassInfo).TryGetValue(key, out var w) && w.Target == o) Map(o.ClassInfo).Remove(key);
        }

        // New = not the object this session holds for its key, so a copy made in code is stored as a new row.
        public bool IsNewObject(object theObject)
        {
            var o = (XPBaseObject)theObject;
            return Cached(o.ClassInfo, KeyOf(o)) != o;
        }

        public object GetObjectByKey(Type classType, object id) { return GetObjectByKey(classType, id, false); }

        public object GetObjectByKey(Type classType, object id, bool alwaysGoToDataStore)
        {
            var ci = XPClassInfo.Get(classType);
            var key = ColumnInfo.ToStore(id);
            if (key == null) return null;
            var cached = Cached(ci, key);
            if (cached != null && !alwaysGoToDataStore && ci.ClassType.IsInstanceOfType(cached)) return cached;
            var q = new Query(this, ci, new BinaryOperator(ci.Root.KeyProperty.Name, key), null, 0);
            return Load(q, alwaysGoToDataStore).FirstOrDefault();
        }

        public T GetObjectByKey<T>(object id) { return (T)GetObjectByKey(typeof(T), id); }

        public object FindObject(Type classType, CriteriaOperator criteria) { return FindObject(classType, criteria, false); }

        // Deleted rows are gone from the store here, so selectDeleted finds the same objects.
        public object FindObject(Type classType, CriteriaOperator criteria, bool selectDeleted)
        {
            return Load(new Query(this, XPClassInfo.Get(classType), criteria, null, 1), false).FirstOrDefault();
        }

        public T FindObject<T>(CriteriaOperator criteria) { return (T)FindObject(typeof(T), criteria); }

        internal List<XPBaseObject> Load(Query q, bool reloadExisting)
        {
            EnsureSchema(q.Class);
            var rows = Store.Select(q, out bool complete);
            var result = new List<XPBaseObject>();
            foreach (var row in rows)
            {
                var key = ColumnInfo.ToStore(row[0]);
                var type = q.Class.ClassType;
                if (q.ObjectTypeIndex >= 0 && row[q.ObjectTypeIndex] != null && !(row[q.ObjectTypeIndex] is DBNull))
                    type = Layer.TypeById(Convert.ToInt64(row[q.ObjectTypeIndex]), this) ?? type;
                var ci = XPClassInfo.Get(type);
                var o = Cached(ci, key);
                bool fill = o == null || reloadExisting;
                if (o == null)
                {
                    ObjectsLoading++;
                    try { o = (XPBaseObject)ci.CreateObject(this); }
                    finally { ObjectsLoading--; }
                    Register(o, key);
                }
                if (fill) Fill(o, ci, q, row);
                result.Add(o);
            }
            if (!complete)
            {
                IEnumerable<XPBaseObject> list = result.Where(o => CriteriaEvaluator.Fit(q.Criteria, o));
                foreach (var s in (q.Sorting ?? new SortProperty[0]).Reverse())
                    list = s.Direction == SortingDirection.Descending
                        ? list.OrderByDescending(o => XPClassInfo.GetPathValue(o, s.PropertyName), ValueComparer.Instance)
                        : list.OrderBy(o => XPClassInfo.GetPathValue(o, s.PropertyName), ValueComparer.Instance);
                if (q.Top > 0) list = list.Take(q.Top);
                result = list.ToList();
            }
            return result;
        }

        sealed class ValueComparer : IComparer<object>
        {
            public static readonly ValueComparer Instance = new ValueComparer();
            public int Compare(object a, object b) { return CriteriaEvaluator.Compare(a, b); }
        }

        void Fill(XPBaseObject o, XPClassInfo ci, Query q, object[] row)
        {
            o.loading++;
            try
            {
                o.RaiseLoading();
                for (int i = 0; i < q.Columns.Count; i++)
                {
                    var c = q.Columns[i];
                    if (c == null || !ci.IsAssignableTo(c.Owner)) continue;
                    var v = row[i] is DBNull ? null : row[i];
                    var delayed = c.RefClass != null && c.Path.Length == 1 ? c.Path[0].DelayedHolder(o) : null;
                    if (delayed != null)
                    {
                        var refType = c.RefClass.ClassType;
                        delayed.LoadLater(() => v == null ? null : GetObjectByKey(refType, v));
                    }
                    else if (c.RefClass != null)
                    {
                        var r = v == null ? null : GetObjectByKey(c.RefClass.ClassType, v);
                        if (v != null && r == null && !GlobalSuppressExceptionOnReferredObjectAbsentInDataStore)
                            throw new InvalidOperationException("Referred " + c.RefClass.FullName + " " + v + " is not in the store.");
                        c.Set(o, r);
                    }
                    else c.Set(o, ColumnInfo.ConvertTo(v, c.Path[c.Path.Length - 1].MemberType));
                }
                o.Collections.Clear();
                o.RaiseLoaded();
            }
            finally { o.loading--; }
        }

        public void Reload(object theObject)
        {
            var o = (XPBaseObject)theObject;
            if (IsNewObject(o)) return;
            GetObjectByKey(o.GetType(), KeyOf(o), true);
        }

        public virtual void Save(object theObject) { SaveCore((XPBaseObject)theObject, new HashSet<XPBaseObject>()); }

        internal void SaveCore(XPBaseObject o, HashSet<XPBaseObject> saving)
        {
            if (o.deleted || !saving.Add(o)) return;
            var ci = o.ClassInfo;
            EnsureSchema(ci);
            o.RaiseSaving();
            foreach (var m in ci.PersistentProperties.Where(m => m.ReferenceType != null))
                if (m.GetValue(o) is XPBaseObject r && !r.deleted && r.Session.IsNewObject(r)) r.Session.SaveCore(r, saving);
            bool isNew = IsNewObject(o);
            var root = ci.Root.Table;
            object key = isNew && root.AutoKey ? null : KeyOf(o);
            var store = Store;
            lock (store.SyncRoot)
            {
                foreach (var t in ci.Tables())
                {
                    var cols = t.Columns.Where(c => ci.IsAssignableTo(c.Owner)).ToList();
                    var vals = cols.Select(c => ColumnInfo.ToStore(c.Get(o))).ToList();
                    if (t.HasObjectType) { cols.Add(Query.ObjectTypeColumn); vals.Add(Layer.TypeId(ci, this)); }
                    if (!isNew && store.Update(t, cols, vals, key) > 0) continue;
                    var newKey = store.Insert(t, cols, vals, key);
                    if (key == null)
                    {
                        key = ColumnInfo.ToStore(newKey);
                        ci.Root.KeyProperty.SetValue(o, ColumnInfo.ConvertTo(newKey, ci.Root.KeyProperty.MemberType));
                    }
                }
            }
            Register(o, key);
            StoreLinks(o, saving);
            foreach (var c in o.Collections.Values.ToList()) c.Flush(saving);
            o.RaiseSaved();
        }

        public virtual void Delete(object theObject)
        {
            var o = (XPBaseObject)theObject;
            if (o.deleted) return;
            o.RaiseDeleting();
            var ci = o.ClassInfo;
            bool isNew = IsNewObject(o);
            var key = KeyOf(o);
            foreach (var m in ci.CollectionProperties)
            {
                var partner = m.AssociationPartner;
                if (partner == null) continue;
                if (partner.IsCollection)
                {
                    if (isNew) continue;
                    var link = TableMap.LinkOf(m, partner);
                    Store.Ensure(link);
                    Store.Delete(link, link.LinkColumn(partner), key);
                    continue;
                }
                foreach (XPBaseObject child in XPBaseCollection.Snapshot(o.GetCollectionOf(m)))
                {
                    if (m.IsAggregated) child.Delete();
                    else if (partner.GetValue(child) == o) { partner.SetValue(child, null); if (!child.Session.IsNewObject(child)) child.Session.Save(child); }
                }
            }
            if (!isNew)
                foreach (var t in Enumerable.Reverse(ci.Tables())) Store.Delete(t, t.Key, key);
            Unregister(o);
            Layer.TakeLinks(o);
            o.deleted = true;
            foreach (var m in ci.PersistentProperties.Where(m => m.ReferenceType != null && m.IsAggregated))
                (m.GetValue(o) as XPBaseObject)?.Delete();
            o.RaiseDeleted();
        }

        public void Delete(ICollection objects) { foreach (var o in objects.Cast<object>().ToList()) Delete(o); }

        // Deleted rows leave the store at once here, so only the session's table of dead entries is cleared.
        public void PurgeDeletedObjects()
        {
            lock (identity)
                foreach (var m in identity.Values)
                    foreach (var k in m.Where(p => !p.Value.IsAlive).Select(p => p.Key).ToList()) m.Remove(k);
        }

        // The objects of an association: many-to-many through the link table, one-to-many by the reference column.
        internal List<XPBaseObject> LoadAssociation(XPBaseObject owner, XPMemberInfo member)
        {
            var partner = member.AssociationPartner ?? throw new InvalidOperationException("No other end for association " + member.AssociationName);
            if (IsNewObject(owner)) return new List<XPBaseObject>();
            var element = member.CollectionElementType;
            if (!partner.IsCollection)
                return Load(new Query(this, partner.Owner.IsAssignableTo(element) ? partner.Owner : element, new BinaryOperator(partner.Name, owner), null, 0), false);
            var link = TableMap.LinkOf(member, partner);
            Store.Ensure(link);
            var q = new Query(this, element, null, null, 0) { Link = link, LinkElement = link.LinkColumn(member), LinkOwner = link.LinkColumn(partner), LinkOwnerKey = KeyOf(owner) };
            return Load(q, false);
        }

        // Writes the link changes that wait for this object, saving the other end first if it is new.
        void StoreLinks(XPBaseObject o, HashSet<XPBaseObject> saving)
        {
            foreach (var p in Layer.TakeLinks(o))
            {
                var partner = p.Member.AssociationPartner;
                var link = TableMap.LinkOf(p.Member, partner);
                Store.Ensure(link);
                if (p.Add)
                {
                    if (p.Owner.IsDeleted || p.Element.IsDeleted) continue;
                    foreach (var end in new[] { p.Owner, p.Element })
                        if (end.Session.IsNewObject(end)) end.Session.SaveCore(end, saving);
                    Store.InsertLink(link, LinkRow(link, p.Member, KeyOf(p.Element), KeyOf(p.Owner)));
                }
                else if (!p.Owner.Session.IsNewObject(p.Owner) && !p.Element.Session.IsNewObject(p.Element))
                    Store.DeleteLink(link, LinkRow(link, p.Member, KeyOf(p.Element), KeyOf(p.Owner)));
            }
        }

        static object[] LinkRow(TableMap link, XPMemberInfo member, object elementKey, object ownerKey)
        {
            return link.Columns.Select(c => c == link.LinkColumn(member) ? elementKey : ownerKey).ToArray();
        }
    }

    // Objects saved in a unit of work reach the store together, on CommitChanges.
    public class UnitOfWork : Session
    {
        readonly List<object> pending = new List<object>();

        public override void Save(object theObject) { if (!pending.Contains(theObject)) pending.Add(theObject); }

        public void CommitChanges()
        {
            var saving = new HashSet<XPBaseObject>();
            foreach (XPBaseObject o in pending.ToList()) SaveCore(o, saving);
            pending.Clear();
        }
    }

    // A select of one class: its tables joined on the key, the columns read, the criteria, sorting and limit, and
    // optionally the link table of a many-to-many association that the objects must be listed in.
    internal sealed class Query
    {
        internal static readonly ColumnInfo ObjectTypeColumn = new ColumnInfo { Name = TableMapNames.ObjectType, PathName = TableMapNames.ObjectType, ClrType = typeof(int) };

        public readonly XPClassInfo Class;
        public readonly List<TableMap> Tables = new List<TableMap>();
        public readonly List<bool> Inner = new List<bool>();
        public readonly List<ColumnInfo> Columns = new List<ColumnInfo>();
        public readonly List<int> ColumnTable = new List<int>();
        public readonly CriteriaOperator Criteria;
        public readonly SortProperty[] Sorting;
        public readonly int Top;
        public readonly int ObjectTypeIndex = -1;
        public readonly List<long> TypeIds;
        public TableMap Link;
        public ColumnInfo LinkElement, LinkOwner;
        public object LinkOwnerKey;

        public Query(Session session, XPClassInfo ci, CriteriaOperator criteria, SortProperty[] sorting, int top)
        {
            Class = ci;
            Criteria = criteria;
            Sorting = sorting;
            Top = top;
            foreach (var t in ci.Tables()) { Tables.Add(t); Inner.Add(true); }
            foreach (var t in ci.Descendants.SelectMany(d => d.Tables()).Distinct())
                if (!Tables.Contains(t)) { Tables.Add(t); Inner.Add(false); }
            for (int i = 0; i < Tables.Count; i++)
            {
                var t = Tables[i];
                Columns.Add(i == 0 ? t.Key : null);
                ColumnTable.Add(i);
                if (t.HasObjectType) { ObjectTypeIndex = Columns.Count; Columns.Add(null); ColumnTable.Add(i); }
                foreach (var c in t.Columns) { Columns.Add(c); ColumnTable.Add(i); }
            }
            if (ci.HasObjectType && ci.BaseClass != null)
                TypeIds = new[] { ci }.Concat(ci.Descendants).Select(c => session.Layer.TypeId(c, session)).ToList();
        }

        // The table index and column of a property path, or null when the path is no single stored column.
        public ColumnInfo Resolve(string path, out int table)
        {
            table = 0;
            var c = Class.FindColumn(path);
            if (c == null) return null;
            if (c == Tables[0].Key) return c;
            int i = Columns.IndexOf(c);
            if (i < 0) return null;
            table = ColumnTable[i];
            return c;
        }
    }
}

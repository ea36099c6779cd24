// Stands in for DevExpress.Xpo.Metadata: the class metadata that XPO reads from the persistent classes by reflection
// (a table per class, a column per persistent member, struct members spread over columns, references and
// associations), which the stand-in's session and stores work from.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using DevExpress.Xpo.DB;

namespace DevExpress.Xpo.Metadata
{
    public interface IXPClassInfoProvider
    {
        XPClassInfo ClassInfo { get; }
    }

    public abstract class XPTypeInfo
    {
        internal abstract ICustomAttributeProvider AttributeSource { get; }

        public bool HasAttribute(Type attributeType) { return FindAttributeInfo(attributeType) != null; }

        public Attribute FindAttributeInfo(Type attributeType)
        {
            return AttributeSource?.GetCustomAttributes(attributeType, true).OfType<Attribute>().FirstOrDefault();
        }
    }

    public abstract class XPDictionary
    {
        public XPClassInfo GetClassInfo(Type classType) { return XPClassInfo.Get(classType); }

        // The tables that the persistent classes of the assemblies map to.
        public DBTable[] GetDataStoreSchema(params Assembly[] assemblies)
        {
            return XPClassInfo.PersistentClasses(assemblies).SelectMany(c => c.Tables()).Distinct().Select(t => t.Describe()).ToArray();
        }
    }

    public class ReflectionDictionary : XPDictionary { }

    public class XPClassInfo : XPTypeInfo
    {
        static readonly Dictionary<Type, XPClassInfo> cache = new Dictionary<Type, XPClassInfo>();

        internal static XPClassInfo Get(Type type)
        {
            lock (cache)
            {
                if (cache.TryGetValue(type, out var ci)) return ci;
                ci = new XPClassInfo(type);
                cache[type] = ci;
                return ci;
            }
        }

        internal static IEnumerable<XPClassInfo> PersistentClasses(IEnumerable<Assembly> assemblies)
        {
            foreach (var a in assemblies)
            {
                Type[] types;
                try { types = a.GetTypes(); } catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
                foreach (var t in types)
                    if (typeof(XPBaseObject).IsAssignableFrom(t) && !t.ContainsGenericParameters && Get(t).IsPersistent) yield return Get(t);
            }
        }

        readonly Type type;
        List<XPMemberInfo> ownMembers, members;
        List<XPClassInfo> descendants;
        List<ColumnInfo> ownColumns;
        TableMap table;

        XPClassInfo(Type type)
        {
            this.type = type;
            bool standIn = type.Assembly == typeof(XPBaseObject).Assembly && type != typeof(XPObjectType);
            IsPersistent = typeof(XPBaseObject).IsAssignableFrom(type) && !standIn && !type.IsDefined(typeof(NonPersistentAttribute), false);
            for (var b = type.BaseType; b != null && b != typeof(XPBaseObject); b = b.BaseType)
                if (Get(b).IsPersistent) { BaseClass = Get(b); break; }
            var inherit = (MapInheritanceAttribute)Attribute.GetCustomAttribute(type, typeof(MapInheritanceAttribute), false);
            ParentTable = BaseClass != null && inherit != null && inherit.MapType == MapInheritanceType.ParentTable;
            var persistent = (PersistentAttribute)Attribute.GetCustomAttribute(type, typeof(PersistentAttribute), false);
            TableName = ParentTable ? BaseClass.TableName : persistent?.MapTo ?? type.Name;
        }

        internal override ICustomAttributeProvider AttributeSource { get { return type; } }
        public Type ClassType { get { return type; } }
        public string FullName { get { return type.FullName; } }
        public string TableName { get; }
        public bool IsPersistent { get; }
        public XPClassInfo BaseClass { get; }
        internal bool ParentTable { get; }
        internal XPClassInfo Root { get { return BaseClass == null ? this : BaseClass.Root; } }
        internal XPClassInfo TableOwner { get { return ParentTable ? BaseClass.TableOwner : this; } }

        public bool IsAssignableTo(XPClassInfo other) { return other.type.IsAssignableFrom(type); }

        public object CreateObject(Session session)
        {
            return Activator.CreateInstance(type, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { session }, null);
        }

        // Members declared by this class and by the non-persistent classes between it and its persistent base.
        // Metadata is worked out once, under one lock, so sessions on several threads share the same column objects.
        internal List<XPMemberInfo> OwnMembers
        {
            get { lock (cache) return ownMembers ?? (ownMembers = FindOwnMembers()); }
        }

        List<XPMemberInfo> FindOwnMembers()
        {
            var list = new List<XPMemberInfo>();
            var stop = BaseClass?.type ?? typeof(XPBaseObject);
            var chain = new List<Type>();
            for (var t = type; t != null && t != stop && t != typeof(object); t = t.BaseType) chain.Insert(0, t);
            foreach (var t in chain) list.AddRange(XPMemberInfo.Declared(t, this));
            return list;
        }

        public IList<XPMemberInfo> Members
        {
            get
            {
                lock (cache) return members ?? (members = (BaseClass?.Members ?? new XPMemberInfo[0]).Concat(OwnMembers)
                    .Concat(OwnMembers.Where(m => m.IsPersistent && m.IsStruct).SelectMany(m => m.SubMembers.Select(f => new XPMemberInfo(m, f)))).ToList());
            }
        }
        IList<XPMemberInfo> persistentProperties, collectionProperties;
        public IList<XPMemberInfo> PersistentProperties { get { lock (cache) return persistentProperties ?? (persistentProperties = Members.Where(m => m.IsPersistent).ToList()); } }
        public IList<XPMemberInfo> CollectionProperties { get { lock (cache) return collectionProperties ?? (collectionProperties = Members.Where(m => m.IsAssociationList).ToList()); } }
        public XPMemberInfo KeyProperty { get { return Members.FirstOrDefault(m => m.IsKey); } }

        public XPMemberInfo FindMember(string memberName)
        {
            return Members.FirstOrDefault(m => m.Name == memberName) ?? Members.FirstOrDefault(m => string.Equals(m.Name, memberName, StringComparison.OrdinalIgnoreCase));
        }

        public XPMemberInfo GetMember(string memberName)
        {
            return FindMember(memberName) ?? throw new ArgumentException("Member '" + memberName + "' not found in " + FullName);
        }

        // The persistent classes that derive from this one, at any depth, from the assemblies loaded.
        internal List<XPClassInfo> Descendants
        {
            get { lock (cache) return descendants ?? (descendants = FindDescendants()); }
        }

        List<XPClassInfo> FindDescendants()
        {
            var assemblies = AppDomain.CurrentDomain.GetAssemblies().Where(a => a == type.Assembly || a.GetReferencedAssemblies().Any(r => r.Name == type.Assembly.GetName().Name));
            return PersistentClasses(assemblies).Where(c => c != this && c.IsAssignableTo(this)).ToList();
        }

        internal bool HasObjectType { get { return Root.Descendants.Count > 0; } }

        internal List<ColumnInfo> OwnColumns
        {
            get
            {
                lock (cache)
                {
                    if (ownColumns != null) return ownColumns;
                    var list = new List<ColumnInfo>();
                    foreach (var m in OwnMembers.Where(m => m.IsPersistent)) ColumnInfo.Build(this, "", new List<XPMemberInfo> { m }, list);
                    return ownColumns = list;
                }
            }
        }

        // The table that holds this class's own columns; a root table carries the key, a derived one the same key.
        internal TableMap Table
        {
            get
            {
                if (TableOwner != this) return TableOwner.Table;
                lock (cache) return table ?? (table = BuildTable());
            }
        }

        TableMap BuildTable()
        {
            var key = Root.KeyProperty ?? throw new InvalidOperationException("No key member in " + Root.FullName);
            var keyColumn = Root.AllColumns().First(c => c.Path.Length == 1 && c.Path[0] == key);
            var t = new TableMap { Name = TableName, Key = keyColumn, AutoKey = BaseClass == null && key.IsAutoGenerate, HasObjectType = BaseClass == null && HasObjectType };
            var owners = new[] { this }.Concat(Descendants.Where(d => d.TableOwner == this));
            t.Columns.AddRange(owners.SelectMany(c => c.OwnColumns).Where(c => c != keyColumn));
            return t;
        }

        // The tables an object of this class is stored in, from the root down.
        internal List<TableMap> Tables()
        {
            var list = BaseClass?.Tables() ?? new List<TableMap>();
            if (!list.Contains(Table)) list.Add(Table);
            return list;
        }

        internal IEnumerable<ColumnInfo> AllColumns() { return (BaseClass?.AllColumns() ?? new ColumnInfo[0]).Concat(OwnColumns); }

        // The column a property path ("FullPath", "EXIF.Model", "ImageUsed", "ImageUsed.OID") is stored in, or null.
        Dictionary<string, ColumnInfo> columnsByPath;

        internal ColumnInfo FindColumn(string path)
        {
            lock (cache)
                if (columnsByPath == null)
                {
                    var map = new Dictionary<string, ColumnInfo>(StringComparer.OrdinalIgnoreCase);
                    foreach (var x in AllColumns().Concat(Descendants.SelectMany(d => d.OwnColumns)))
                        if (!map.ContainsKey(x.PathName)) map[x.PathName] = x;
                    columnsByPath = map;
                }
            if (columnsByPath.TryGetValue(path, out var c)) return c;
            int dot = path.LastIndexOf('.');
            if (dot < 0 || !columnsByPath.TryGetValue(path.Substring(0, dot), out c) || c.RefClass == null) return null;
            return string.Equals(c.RefClass.KeyProperty.Name, path.Substring(dot + 1), StringComparison.OrdinalIgnoreCase) ? c : null;
        }

        static readonly Dictionary<(Type, string), MemberInfo> pathMembers = new Dictionary<(Type, string), MemberInfo>();

        // Reads a property path on any object: persistent members, struct fields, references, plain properties.
        public static object GetPathValue(object obj, string path)
        {
            foreach (var part in path.Split('.'))
            {
                if (obj == null) return null;
                MemberInfo mi;
                var t = obj.GetType();
                lock (pathMembers)
                {
                    if (!pathMembers.TryGetValue((t, part), out mi))
                    {
                        const BindingFlags f = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.IgnoreCase;
                        for (var x = t; x != null && mi == null; x = x.BaseType)
                            mi = (MemberInfo)x.GetProperty(part, f | BindingFlags.DeclaredOnly) ?? x.GetField(part, f | BindingFlags.DeclaredOnly);
                        pathMembers[(t, part)] = mi ?? throw new ArgumentException("No member '" + part + "' in " + t.FullName);
                    }
                }
                obj = mi is PropertyInfo p ? p.GetValue(obj, null) : ((FieldInfo)mi).GetValue(obj);
            }
            return obj;
        }
    }

    public class XPMemberInfo : XPTypeInfo
    {
        readonly MemberInfo member;
        XPClassInfo referenceType;
        bool referenceResolved;
        List<XPMemberInfo> subMembers;
        readonly XPMemberInfo structMember;

        // A field of a struct member, listed among the class's members under its dotted name (Struct.Field); the
        // struct member itself is what is stored and copied.
        internal XPMemberInfo(XPMemberInfo structMember, XPMemberInfo field) : this(field.member, structMember.Owner)
        {
            this.structMember = structMember;
            IsPersistent = false;
        }

        internal XPMemberInfo(MemberInfo member, XPClassInfo owner)
        {
            this.member = member;
            Owner = owner;
            MemberType = member is PropertyInfo p ? p.PropertyType : ((FieldInfo)member).FieldType;
            var persistent = Attr<PersistentAttribute>();
            var key = Attr<KeyAttribute>();
            var association = Attr<AssociationAttribute>();
            AssociationName = association?.Name;
            AssociationElementType = association?.ElementType;
            IsKey = key != null;
            IsAutoGenerate = key != null && key.AutoGenerate;
            IsAggregated = Attr<AggregatedAttribute>() != null;
            IsCollection = typeof(XPBaseCollection).IsAssignableFrom(MemberType);
            IsReadOnly = member is PropertyInfo pr && pr.GetSetMethod(true) == null;
            MappingField = persistent?.MapTo ?? member.Name;
            var size = Attr<SizeAttribute>();
            MappingFieldSize = size?.Size ?? (MemberType == typeof(string) ? SizeAttribute.DefaultStringMappingFieldSize : 0);
            DbTypeName = Attr<DbTypeAttribute>()?.DbColumnTypeName;
            DelayedField = Attr<DelayedAttribute>()?.FieldName;
            var indexed = Attr<IndexedAttribute>();
            IsIndexed = indexed != null;
            IsUnique = indexed != null && indexed.Unique;
            bool storable = ColumnInfo.StorageType(MemberType) != null || IsStruct || typeof(XPBaseObject).IsAssignableFrom(MemberType);
            IsPersistent = storable && !IsCollection && Attr<NonPersistentAttribute>() == null && (persistent != null || member is FieldInfo || !IsReadOnly);
        }

        // The members XPO maps in a type: public fields and properties, and any member marked Persistent.
        internal static IEnumerable<XPMemberInfo> Declared(Type t, XPClassInfo owner)
        {
            const BindingFlags f = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly;
            foreach (var fi in t.GetFields(f))
                if ((fi.IsPublic || fi.IsDefined(typeof(PersistentAttribute), true)) && !fi.Name.Contains("<") && !typeof(Delegate).IsAssignableFrom(fi.FieldType))
                    yield return new XPMemberInfo(fi, owner);
            foreach (var pi in t.GetProperties(f))
                if (pi.GetIndexParameters().Length == 0 && (pi.GetGetMethod() != null || pi.IsDefined(typeof(PersistentAttribute), true)))
                    yield return new XPMemberInfo(pi, owner);
        }

        T Attr<T>() where T : Attribute { return (T)Attribute.GetCustomAttribute(member, typeof(T), true); }

        internal override ICustomAttributeProvider AttributeSource { get { return member; } }
        public string Name { get { return structMember == null ? member.Name : structMember.Name + "." + member.Name; } }
        public XPClassInfo Owner { get; }
        public Type MemberType { get; }
        public string MappingField { get; }
        public int MappingFieldSize { get; }
        public bool IsPersistent { get; }
        public bool IsKey { get; }
        public bool IsAutoGenerate { get; }
        public bool IsAggregated { get; }
        public bool IsCollection { get; }
        public bool IsReadOnly { get; }
        public bool IsAssociationList { get { return IsCollection && AssociationName != null; } }
        public bool IsIndexed { get; }
        internal bool IsUnique { get; }
        internal string AssociationName { get; }
        internal Type AssociationElementType { get; }
        internal string DbTypeName { get; }
        internal string DelayedField { get; }

        // The holder of a Delayed member's value, in the field that the attribute names.
        internal XPDelayedProperty DelayedHolder(object theObject)
        {
            if (DelayedField == null) return null;
            for (var t = member.DeclaringType; t != null; t = t.BaseType)
            {
                var f = t.GetField(DelayedField, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly);
                if (f != null) return f.GetValue(theObject) as XPDelayedProperty;
            }
            return null;
        }
        public bool IsStruct
        {
            get { return MemberType.IsValueType && !MemberType.IsPrimitive && !MemberType.IsEnum && ColumnInfo.StorageType(MemberType) == null && !MemberType.IsGenericType; }
        }

        public XPClassInfo ReferenceType
        {
            get
            {
                if (!referenceResolved)
                {
                    var ci = typeof(XPBaseObject).IsAssignableFrom(MemberType) ? XPClassInfo.Get(MemberType) : null;
                    referenceType = ci != null && ci.IsPersistent ? ci : null;
                    referenceResolved = true;
                }
                return referenceType;
            }
        }

        public XPClassInfo CollectionElementType
        {
            get { return AssociationElementType == null ? null : XPClassInfo.Get(AssociationElementType); }
        }

        // The fields of a struct member, each persistent unless marked otherwise.
        public IList<XPMemberInfo> SubMembers
        {
            get { return subMembers ?? (subMembers = IsStruct ? Declared(MemberType, null).ToList() : new List<XPMemberInfo>()); }
        }

        // The member on the other side of this association: a collection (many-to-many) or a reference (one-to-many).
        internal XPMemberInfo AssociationPartner
        {
            get
            {
                var other = IsCollection ? CollectionElementType : ReferenceType;
                return other?.Members.Concat(other.Descendants.SelectMany(d => d.OwnMembers))
                    .FirstOrDefault(m => m != this && m.AssociationName == AssociationName);
            }
        }

        public object GetValue(object theObject)
        {
            if (structMember != null) theObject = structMember.GetValue(theObject);
            return member is PropertyInfo p ? p.GetValue(theObject, null) : ((FieldInfo)member).GetValue(theObject);
        }

        // Read-only members (collections, calculated properties) keep their value.
        public void SetValue(object theObject, object theValue)
        {
            if (IsReadOnly || IsCollection || structMember != null) return;
            var v = ColumnInfo.ConvertTo(theValue, MemberType);
            if (member is PropertyInfo p) p.SetValue(theObject, v, null);
            else ((FieldInfo)member).SetValue(theObject, v);
        }

        public override string ToString() { return Name; }
    }
}

namespace DevExpress.Xpo.Metadata.Helpers
{
    // XPO's service columns; the stand-in keeps its type column inside its table maps instead.
    public class ServiceField : XPMemberInfo
    {
        ServiceField() : base((MemberInfo)null, null) { }
    }
}

namespace DevExpress.Xpo.Metadata
{
    // One stored column: a path of members from the persistent class down to a simple value (struct fields spread
    // over one column each, named by joining their mapping names) or to a reference, stored as the referred key.
    internal sealed class ColumnInfo
    {
        public string Name;
        public string PathName;
        public XPMemberInfo[] Path;
        public XPClassInfo Owner;
        public XPClassInfo RefClass;
        public Type ClrType;
        public int Size;
        public string DbTypeName;
        public bool Indexed, Unique;

        internal static void Build(XPClassInfo owner, string prefix, List<XPMemberInfo> path, List<ColumnInfo> into)
        {
            var m = path[path.Count - 1];
            var name = prefix + m.MappingField;
            if (m.ReferenceType == null && m.IsStruct)
            {
                foreach (var sub in m.SubMembers.Where(s => s.IsPersistent))
                    Build(owner, name, new List<XPMemberInfo>(path) { sub }, into);
                return;
            }
            var c = new ColumnInfo
            {
                Name = name, Path = path.ToArray(), PathName = string.Join(".", path.Select(p => p.Name)), Owner = owner,
                RefClass = m.ReferenceType, ClrType = m.MemberType, Size = m.MappingFieldSize, DbTypeName = m.DbTypeName,
                Indexed = m.IsIndexed, Unique = m.IsUnique,
            };
            if (c.RefClass != null) c.ClrType = c.RefClass.KeyProperty.MemberType;
            into.Add(c);
        }

        internal static ColumnInfo Link(string name, XPClassInfo refClass)
        {
            return new ColumnInfo { Name = name, PathName = name, RefClass = refClass, ClrType = refClass.KeyProperty.MemberType };
        }

        public object Get(object obj)
        {
            object v = obj;
            foreach (var m in Path) { if (v == null) return null; v = m.GetValue(v); }
            return RefClass != null && v is XPBaseObject o ? Session.KeyOf(o) : v;
        }

        public void Set(object obj, object value) { Set(obj, 0, value); }

        void Set(object target, int i, object value)
        {
            if (i == Path.Length - 1) { Path[i].SetValue(target, value); return; }
            var inner = Path[i].GetValue(target) ?? Activator.CreateInstance(Path[i].MemberType);
            Set(inner, i + 1, value);
            Path[i].SetValue(target, inner);
        }

        // The plain kind a value is kept as: long, decimal, double, bool, DateTime, string or byte[]; null if none.
        internal static Type StorageType(Type t)
        {
            t = Nullable.GetUnderlyingType(t) ?? t;
            if (t.IsEnum || t == typeof(byte) || t == typeof(sbyte) || t == typeof(short) || t == typeof(ushort) || t == typeof(int) || t == typeof(uint) || t == typeof(long)) return typeof(long);
            if (t == typeof(ulong) || t == typeof(decimal)) return typeof(decimal);
            if (t == typeof(float) || t == typeof(double)) return typeof(double);
            if (t == typeof(bool) || t == typeof(DateTime) || t == typeof(string) || t == typeof(byte[])) return t;
            if (t == typeof(char) || t == typeof(Guid)) return typeof(string);
            return null;
        }

        // A member or criteria value in its stored form; DateTime.MinValue is stored as null, as XPO does.
        internal static object ToStore(object v)
        {
            if (v is XPBaseObject o) v = Session.KeyOf(o);
            if (v == null || v is DBNull) return null;
            if (v is DateTime d) return d == DateTime.MinValue ? null : (object)d;
            var st = StorageType(v.GetType());
            if (st == null || st == v.GetType()) return v;
            if (st == typeof(long)) return Convert.ToInt64(v, CultureInfo.InvariantCulture);
            if (st == typeof(decimal)) return Convert.ToDecimal(v, CultureInfo.InvariantCulture);
            if (st == typeof(double)) return Convert.ToDouble(v, CultureInfo.InvariantCulture);
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss.fffffff";

        // A stored value back into a member's type; a null becomes the type's empty value.
        internal static object ConvertTo(object v, Type t)
        {
            if (v is DBNull) v = null;
            if (v == null) return t == typeof(DateTime) ? DateTime.MinValue : t.IsValueType && Nullable.GetUnderlyingType(t) == null ? Activator.CreateInstance(t) : null;
            if (t.IsInstanceOfType(v)) return v;
            t = Nullable.GetUnderlyingType(t) ?? t;
            if (t.IsEnum) return Enum.ToObject(t, v is string es ? long.Parse(es, CultureInfo.InvariantCulture) : Convert.ToInt64(v, CultureInfo.InvariantCulture));
            if (t == typeof(DateTime) && v is string ds)
                return DateTime.TryParseExact(ds, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d) ? d : DateTime.Parse(ds, CultureInfo.InvariantCulture);
            if (t == typeof(bool) && v is string bs) return bs == "1" || bool.Parse(bs);
            if (t == typeof(Guid)) return new Guid(v.ToString());
            if (t == typeof(string)) return Convert.ToString(v, CultureInfo.InvariantCulture);
            if (v is IConvertible) return Convert.ChangeType(v, t, CultureInfo.InvariantCulture);
            return v;
        }
    }

    internal sealed class TableMap
    {
        public string Name;
        public ColumnInfo Key;
        public bool AutoKey;
        public bool HasObjectType;
        public readonly List<ColumnInfo> Columns = new List<ColumnInfo>();
        public bool IsLink { get { return Key == null; } }

        public DBTable Describe()
        {
            var t = new DBTable(Name);
            if (Key != null) t.Columns.Add(new DBColumn(Key.Name, true, DBColumn.TypeOf(Key.ClrType, null), Key.Size));
            if (HasObjectType) t.Columns.Add(new DBColumn(TableMapNames.ObjectType, false, DBColumnType.Int32, 0));
            foreach (var c in Columns) t.Columns.Add(new DBColumn(c.Name, false, DBColumn.TypeOf(c.ClrType, c.DbTypeName), c.Size));
            return t;
        }

        // The table of a many-to-many association: one column per side, named after the collection that lists the
        // keys it holds (Keywords holds keyword keys, Images image keys).
        static readonly Dictionary<string, TableMap> links = new Dictionary<string, TableMap>();

        internal static TableMap LinkOf(XPMemberInfo collection, XPMemberInfo partner)
        {
            var sides = new[] { collection, partner }.OrderBy(m => m.Owner.TableName + "." + m.Name, StringComparer.Ordinal).ToArray();
            var name = collection.AssociationName + "_" + sides[0].Owner.TableName + "_" + sides[1].Owner.TableName;
            lock (links)
            {
                if (links.TryGetValue(name, out var t)) return t;
                t = new TableMap { Name = name };
                foreach (var side in sides) t.Columns.Add(ColumnInfo.Link(side.Name, side.CollectionElementType.Root));
                return links[name] = t;
            }
        }

        internal ColumnInfo LinkColumn(XPMemberInfo collection) { return Columns.First(c => c.PathName == collection.Name); }
    }

    internal static class TableMapNames
    {
        public const string ObjectType = "ObjectType";
    }
}

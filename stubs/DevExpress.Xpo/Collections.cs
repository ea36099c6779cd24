// Stands in for the DevExpress XPO collections: XPCollection (objects of a class that fit a criteria, sorted and
// limited, read from the store on first use; or the objects of an association, whose adds and removes are stored
// when the owner is saved; or a filtered view of another collection) and XPCursor. A collection binds to grids
// through IBindingList and ITypedList, with property paths such as "EXIF.Model".
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo
{
    public abstract class XPBaseCollection : Component, IBindingList, ITypedList, ISupportInitialize
    {
        List<object> items;
        Session session;
        XPClassInfo classInfo;
        CriteriaOperator criteria;
        SortingCollection sorting = new SortingCollection();
        readonly XPBaseObject owner;
        readonly XPMemberInfo ownerMember;
        readonly XPBaseCollection source;
        readonly List<XPBaseObject> changed = new List<XPBaseObject>();

        protected XPBaseCollection() { }

        protected XPBaseCollection(Session session, Type objectType, CriteriaOperator criteria, SortProperty[] sortProperties)
        {
            this.session = session;
            classInfo = objectType == null ? null : XPClassInfo.Get(objectType);
            this.criteria = criteria;
            if (sortProperties != null) sorting.AddRange(sortProperties.Where(p => p != null));
        }

        internal XPBaseCollection(XPBaseObject owner, XPMemberInfo member)
        {
            this.owner = owner;
            ownerMember = member;
            session = owner.Session;
            classInfo = member.CollectionElementType;
        }

        protected XPBaseCollection(XPBaseCollection source, CriteriaOperator filter)
        {
            this.source = source;
            session = source.session;
            classInfo = source.classInfo;
            criteria = filter;
        }

        public Session Session { get { return session ?? (session = Session.DefaultSession); } set { session = value; Reset(); } }
        public Type ObjectType { get { return classInfo?.ClassType; } set { classInfo = value == null ? null : XPClassInfo.Get(value); Reset(); } }
        public SortingCollection Sorting { get { return sorting; } set { sorting = value ?? new SortingCollection(); Reset(); } }
        public int TopReturnedObjects { get; set; }
        public string DisplayableProperties { get; set; }
        public bool LoadingEnabled { get; set; } = true;
        public CollectionBindingBehavior BindingBehavior { get; set; } = CollectionBindingBehavior.AllowNewAndRemove;

        void Reset()
        {
            if (owner != null) return;
            items = null;
            ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        public void Load()
        {
            if (items != null) return;
            items = new List<object>();
            if (owner != null)
                items.AddRange(owner.Session.LoadAssociation(owner, ownerMember));
            else if (source != null)
                items.AddRange(source.Cast<object>().Where(o => CriteriaEvaluator.Fit(criteria, o)));
            else if (classInfo != null && LoadingEnabled)
                items.AddRange(Session.Load(new Query(Session, classInfo, criteria, sorting.ToArray(), TopReturnedObjects), false));
        }

        // Reads the objects again; an association collection drops its unsaved adds and removes.
        public void Reload()
        {
            items = null;
            changed.Clear();
            if (owner != null) owner.Session.Layer.DropLinks(owner, ownerMember);
            Load();
            ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        List<object> Items { get { Load(); return items; } }

        public int Count { get { return Items.Count; } }
        public object this[int index] { get { return Items[index]; } set { throw new NotSupportedException(); } }
        public object Object(int index) { return Items[index]; }

        public int Add(object newObject) { return BaseAdd(newObject); }
        public void Remove(object theObject) { BaseRemove(theObject); }

        public virtual int BaseAdd(object newObject)
        {
            int i = Items.IndexOf(newObject);
            if (i >= 0) return i;
            if (owner != null)
            {
                var o = (XPBaseObject)newObject;
                var partner = ownerMember.AssociationPartner;
                if (partner.IsCollection) owner.Session.Layer.AddLink(owner, ownerMember, o, true);
                else { partner.SetValue(o, owner); if (!changed.Contains(o)) changed.Add(o); }
            }
            items.Add(newObject);
            ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.ItemAdded, items.Count - 1));
            return items.Count - 1;
        }

        public virtual bool BaseRemove(object theObject)
        {
            int i = Items.IndexOf(theObject);
            if (i < 0) return false;
            if (owner != null)
            {
                var o = (XPBaseObject)theObject;
                var partner = ownerMember.AssociationPartner;
                if (partner.IsCollection) owner.Session.Layer.AddLink(owner, ownerMember, o, false);
                else { if (partner.GetValue(o) == owner) partner.SetValue(o, null); if (!changed.Contains(o)) changed.Add(o); }
            }
            items.RemoveAt(i);
            ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.ItemDeleted, i));
            return true;
        }

        // Called when the owner is saved: the objects whose reference to it changed are saved too. (Links of
        // many-to-many associations wait in the data layer until either end is saved.)
        internal void Flush(HashSet<XPBaseObject> saving)
        {
            var list = changed.ToList();
            changed.Clear();
            foreach (var o in list) if (!o.IsDeleted) o.Session.SaveCore(o, saving);
        }

        internal static List<object> Snapshot(IEnumerable e) { return e == null ? new List<object>() : e.Cast<object>().ToList(); }

        // Enumerates a copy, so callers may remove objects while they walk the collection.
        public IEnumerator GetEnumerator() { return Items.ToList().GetEnumerator(); }

        public int IndexOf(object value) { return Items.IndexOf(value); }
        public bool Contains(object value) { return Items.Contains(value); }
        public void Clear() { foreach (var o in Items.ToList()) BaseRemove(o); }
        public void RemoveAt(int index) { BaseRemove(Items[index]); }
        void IList.Insert(int index, object value) { BaseAdd(value); }
        public bool IsReadOnly { get { return false; } }
        public bool IsFixedSize { get { return false; } }
        public void CopyTo(Array array, int index) { ((ICollection)Items).CopyTo(array, index); }
        public bool IsSynchronized { get { return false; } }
        public object SyncRoot { get { return this; } }

        public event ListChangedEventHandler ListChanged;
        public bool AllowNew { get { return false; } }
        public bool AllowEdit { get { return true; } }
        public bool AllowRemove { get { return (BindingBehavior & CollectionBindingBehavior.AllowRemove) != 0; } }
        public bool SupportsChangeNotification { get { return true; } }
        public bool SupportsSearching { get { return false; } }
        public bool SupportsSorting { get { return false; } }
        public bool IsSorted { get { return false; } }
        public PropertyDescriptor SortProperty { get { return null; } }
        public ListSortDirection SortDirection { get { return ListSortDirection.Ascending; } }
        public object AddNew() { throw new NotSupportedException(); }
        public void AddIndex(PropertyDescriptor property) { }
        public void RemoveIndex(PropertyDescriptor property) { }
        public void ApplySort(PropertyDescriptor property, ListSortDirection direction) { throw new NotSupportedException(); }
        public void RemoveSort() { }
        public int Find(PropertyDescriptor property, object key) { return -1; }

        public void BeginInit() { }
        public void EndInit() { }

        public string GetListName(PropertyDescriptor[] listAccessors) { return classInfo?.ClassType.Name ?? ""; }

        // The DisplayableProperties paths, or else every member with the fields of its struct members.
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            IEnumerable<string> paths;
            if (!string.IsNullOrEmpty(DisplayableProperties)) paths = DisplayableProperties.Split(';').Where(p => p != "");
            else if (classInfo != null) paths = MemberPaths(classInfo);
            else paths = new string[0];
            var type = classInfo?.ClassType ?? typeof(object);
            return new PropertyDescriptorCollection(paths.Select(p => (PropertyDescriptor)new PathDescriptor(type, p)).ToArray());
        }

        internal static IEnumerable<string> MemberPaths(XPClassInfo ci)
        {
            return ci.Members.Where(m => !m.IsCollection && !m.Name.Contains("."))
                .SelectMany(m => new[] { m.Name }.Concat(m.ReferenceType == null ? m.SubMembers.Select(s => m.Name + "." + s.Name) : new string[0]));
        }

        protected override void Dispose(bool disposing) { base.Dispose(disposing); }

        internal sealed class PathDescriptor : PropertyDescriptor
        {
            readonly Type component, type;

            public PathDescriptor(Type component, string path) : base(path, null)
            {
                this.component = component;
                type = typeof(object);
                var t = component;
                foreach (var part in path.Split('.'))
                {
                    const System.Reflection.BindingFlags f = System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic;
                    var mi = (System.Reflection.MemberInfo)t?.GetProperty(part, f) ?? t?.GetField(part, f);
                    t = mi is System.Reflection.PropertyInfo p ? p.PropertyType : (mi as System.Reflection.FieldInfo)?.FieldType;
                }
                if (t != null) type = t;
            }

            public override Type ComponentType { get { return component; } }
            public override Type PropertyType { get { return type; } }
            // A dotted path is written where it is a stored column: a field of a struct member.
            public override bool IsReadOnly { get { return Name.Contains(".") && StructColumn == null; } }
            ColumnInfo StructColumn
            {
                get { var c = typeof(XPBaseObject).IsAssignableFrom(component) ? XPClassInfo.Get(component).FindColumn(Name) : null; return c?.RefClass == null ? c : null; }
            }
            public override bool CanResetValue(object c) { return false; }
            public override void ResetValue(object c) { }
            public override bool ShouldSerializeValue(object c) { return false; }

            public override object GetValue(object c)
            {
                try { return XPClassInfo.GetPathValue(c, Name); } catch (ArgumentException) { return null; }
            }

            public override void SetValue(object c, object value)
            {
                if (Name.Contains(".")) StructColumn?.Set(c, value);
                else (c as XPBaseObject)?.ClassInfo.FindMember(Name)?.SetValue(c, value);
                OnValueChanged(c, EventArgs.Empty);
            }
        }
    }

    public class XPCollection : XPBaseCollection
    {
        public XPCollection() { }
        public XPCollection(Type objectType) : base(null, objectType, null, null) { }
        public XPCollection(Type objectType, CriteriaOperator theCriteria, params SortProperty[] sortProperties) : base(null, objectType, theCriteria, sortProperties) { }
        public XPCollection(Session session, Type objectType) : base(session, objectType, null, null) { }
        public XPCollection(Session session, Type objectType, CriteriaOperator theCriteria, params SortProperty[] sortProperties) : base(session, objectType, theCriteria, sortProperties) { }
        public XPCollection(XPBaseCollection originalCollection, CriteriaOperator filter) : base(originalCollection, filter) { }
        internal XPCollection(XPBaseObject owner, XPMemberInfo member) : base(owner, member) { }
    }

    // The objects of a class that fit a criteria, walked once; PageSize is kept for callers that set it.
    public class XPCursor : IEnumerable
    {
        readonly XPCollection objects;
        public XPCursor(Session session, Type objectType, CriteriaOperator criteria, params SortProperty[] sortProperties)
        {
            objects = new XPCollection(session, objectType, criteria, sortProperties);
        }
        public int PageSize { get; set; } = 100;
        public IEnumerator GetEnumerator() { return objects.GetEnumerator(); }
    }
}

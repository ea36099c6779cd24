// Stands in for the DevExpress XPO persistent base classes (XPBaseObject, XPLiteObject, XPCustomObject, XPObject),
// the type records (XPObjectType) and the delayed-property holder: objects save, delete and reload themselves through
// their Session, and hand out their association collections.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo
{
    public interface IXPSimpleObject : IXPClassInfoProvider, ISessionProvider { }

    // Binding, grids and reports see the persistent fields (and the fields of struct members, as "IPTC.Caption")
    // as properties, beside the class's own properties.
    public abstract class XPBaseObject : IXPSimpleObject, ICustomTypeDescriptor
    {
        static readonly Dictionary<Type, PropertyDescriptorCollection> descriptors = new Dictionary<Type, PropertyDescriptorCollection>();

        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties() { return ((ICustomTypeDescriptor)this).GetProperties(null); }
        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties(Attribute[] attributes)
        {
            lock (descriptors)
            {
                if (descriptors.TryGetValue(GetType(), out var list)) return list;
                var own = TypeDescriptor.GetProperties(this, attributes, true).Cast<PropertyDescriptor>().ToList();
                own.AddRange(XPBaseCollection.MemberPaths(ClassInfo).Where(p => own.All(d => d.Name != p))
                    .Select(p => new XPBaseCollection.PathDescriptor(GetType(), p)));
                return descriptors[GetType()] = new PropertyDescriptorCollection(own.ToArray(), true);
            }
        }
        AttributeCollection ICustomTypeDescriptor.GetAttributes() { return TypeDescriptor.GetAttributes(this, true); }
        string ICustomTypeDescriptor.GetClassName() { return TypeDescriptor.GetClassName(this, true); }
        string ICustomTypeDescriptor.GetComponentName() { return TypeDescriptor.GetComponentName(this, true); }
        TypeConverter ICustomTypeDescriptor.GetConverter() { return TypeDescriptor.GetConverter(this, true); }
        EventDescriptor ICustomTypeDescriptor.GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(this, true); }
        PropertyDescriptor ICustomTypeDescriptor.GetDefaultProperty() { return TypeDescriptor.GetDefaultProperty(this, true); }
        object ICustomTypeDescriptor.GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(this, editorBaseType, true); }
        EventDescriptorCollection ICustomTypeDescriptor.GetEvents() { return TypeDescriptor.GetEvents(this, true); }
        EventDescriptorCollection ICustomTypeDescriptor.GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(this, attributes, true); }
        object ICustomTypeDescriptor.GetPropertyOwner(PropertyDescriptor pd) { return this; }

        readonly Session session;
        readonly Dictionary<string, object> values = new Dictionary<string, object>();
        // Kept beside the object, not in a field, so a MemberwiseClone copy starts with collections of its own.
        static readonly System.Runtime.CompilerServices.ConditionalWeakTable<XPBaseObject, Dictionary<string, XPBaseCollection>> collectionTable =
            new System.Runtime.CompilerServices.ConditionalWeakTable<XPBaseObject, Dictionary<string, XPBaseCollection>>();
        internal Dictionary<string, XPBaseCollection> Collections { get { return collectionTable.GetValue(this, o => new Dictionary<string, XPBaseCollection>()); } }
        internal int loading;
        internal bool deleted;

        protected XPBaseObject(Session session)
        {
            this.session = session ?? Session.DefaultSession;
            if (Session.ObjectsLoading == 0) AfterConstruction();
        }

        public Session Session { get { return session; } }
        public XPClassInfo ClassInfo { get { return XPClassInfo.Get(GetType()); } }
        public bool IsLoading { get { return loading > 0; } }
        public bool IsDeleted { get { return deleted; } }

        // Called for objects made in code, not for objects loaded from the store.
        public virtual void AfterConstruction() { }
        protected virtual void OnLoading() { }
        protected virtual void OnLoaded() { }
        protected virtual void OnSaving() { }
        protected virtual void OnSaved() { }
        protected virtual void OnDeleting() { }
        protected virtual void OnDeleted() { }
        protected virtual void OnChanged(string propertyName, object oldValue, object newValue) { }
        protected void OnChanged() { OnChanged(null, null, null); }

        internal void RaiseLoading() { OnLoading(); }
        internal void RaiseLoaded() { OnLoaded(); }
        internal void RaiseSaving() { OnSaving(); }
        internal void RaiseSaved() { OnSaved(); }
        internal void RaiseDeleting() { OnDeleting(); }
        internal void RaiseDeleted() { OnDeleted(); }

        public virtual void Save() { session.Save(this); }
        public virtual void Delete() { session.Delete(this); }
        public void Reload() { session.Reload(this); }

        // The collection of an association property, read from the store on first use.
        protected XPCollection GetCollection(string propertyName)
        {
            var collections = Collections;
            if (!collections.TryGetValue(propertyName, out var c))
                collections[propertyName] = c = new XPCollection(this, ClassInfo.GetMember(propertyName));
            return (XPCollection)c;
        }

        internal XPCollection GetCollectionOf(XPMemberInfo member) { return GetCollection(member.Name); }

        // Values of properties that keep no field of their own.
        protected object GetPropertyValue(string propertyName)
        {
            values.TryGetValue(propertyName, out var v);
            return v;
        }
        protected bool SetPropertyValue(string propertyName, object newValue)
        {
            var old = GetPropertyValue(propertyName);
            if (Equals(old, newValue)) return false;
            values[propertyName] = newValue;
            OnChanged(propertyName, old, newValue);
            return true;
        }
        protected bool SetPropertyValue<T>(string propertyName, T newValue) { return SetPropertyValue(propertyName, (object)newValue); }
    }

    public abstract class XPLiteObject : XPBaseObject
    {
        protected XPLiteObject(Session session) : base(session) { }
    }

    public abstract class XPCustomObject : XPBaseObject
    {
        protected XPCustomObject(Session session) : base(session) { }
    }

    public abstract class XPObject : XPCustomObject
    {
        int oid;
        protected XPObject(Session session) : base(session) { }

        [Key(AutoGenerate = true), Persistent("OID")]
        public int Oid { get { return oid; } set { oid = value; } }
    }

    // The record of a stored class, referred to by the ObjectType column of tables that hold more than one class.
    [Persistent("XPObjectType")]
    public sealed class XPObjectType : XPBaseObject
    {
        public XPObjectType(Session session) : base(session) { }
        [Key(AutoGenerate = true), Persistent("OID")] public int Oid;
        [Size(254)] public string TypeName;
        [Size(254)] public string AssemblyName;
    }

    // Holds the value of a Delayed property: a loaded object keeps the stored key here and reads the referred
    // object on first use.
    public class XPDelayedProperty
    {
        object value;
        Func<object> loader;

        public object Value
        {
            get { if (loader != null) { value = loader(); loader = null; } return value; }
            set { this.value = value; loader = null; }
        }
        internal void LoadLater(Func<object> load) { loader = load; value = null; }
    }
}

namespace DevExpress.Xpo.Helpers
{
    public interface ISessionProvider
    {
        DevExpress.Xpo.Session Session { get; }
    }
}

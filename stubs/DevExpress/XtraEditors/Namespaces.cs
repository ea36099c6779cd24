// The callers import these DevExpress namespaces without using their types; each holds one empty type so that
// the namespace exists.
namespace DevExpress.XtraEditors.ViewInfo { public class BaseEditViewInfo { } }
namespace DevExpress.XtraEditors.Registrator { public class EditorRegistrationInfo { } }
namespace DevExpress.XtraEditors.Serializing { public class XtraSerializableProperty { } }
namespace DevExpress.XtraTab.ViewInfo { public class XtraTabHitInfo { } }

// The two namespaces that the fragments import without using anything from them.
namespace DevExpress.Utils { }
namespace DevExpress.Data.Utils { }

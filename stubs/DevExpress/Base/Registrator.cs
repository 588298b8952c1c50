// Stand-in for DevExpress's WinForms library: editor registration and the data controller behind lookup lists.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using DevExpress.XtraEditors.Drawing;

namespace DevExpress.XtraEditors.Registrator
{
    public class EditorClassInfo
    {
        /// <summary>
        /// Only the name, editor type and painter are kept; the properties type, view-info type and
        /// design-time flag are dropped, while DevExpress's class info keeps them.
        /// </summary>
        public EditorClassInfo(string name, Type editorType, Type propertiesType, Type viewInfoType, BaseEditPainter painter, bool designTimeVisible)
        { Name = name; EditorType = editorType; Painter = painter; }
        public string Name { get; }
        public Type EditorType { get; }
        public BaseEditPainter Painter { get; }
    }
    public class EditorClassInfoCollection : Collection<EditorClassInfo>
    {
        public EditorClassInfo this[string name] { get { foreach (var i in this) if (i.Name == name) return i; return null; } }
    }
    public class EditorRegistrationInfo
    {
        public static EditorRegistrationInfo Default { get; } = new EditorRegistrationInfo();
        public EditorClassInfoCollection Editors { get; } = new EditorClassInfoCollection();
    }
    [AttributeUsage(AttributeTargets.Class)]
    public class UserRepositoryItemAttribute : Attribute
    {
        public UserRepositoryItemAttribute(string registerMethodName) { }
    }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    public class LookUpEditBaseViewInfo : ButtonEditViewInfo { public LookUpEditBaseViewInfo(BaseEdit owner) : base(owner) { } }
    public class GridLookUpEditBaseViewInfo : LookUpEditBaseViewInfo { public GridLookUpEditBaseViewInfo(BaseEdit owner) : base(owner) { } }
}

namespace DevExpress.Data
{
    public class DataController
    {
        readonly IList list;
        public DataController(IList list) { this.list = list ?? new ArrayList(); }
        public int VisibleListSourceRowCount => list.Count;
        public object GetListSourceRow(int row) => row >= 0 && row < list.Count ? list[row] : null;
        public object GetValueEx(int row, string fieldName) => DevExpress.XtraEditors.ListHelper.Value(GetListSourceRow(row), fieldName);
    }
}


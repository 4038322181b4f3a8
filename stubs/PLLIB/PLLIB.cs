// Stand-in for the PL Framework's COM type library PLLIB, which cannot be had here: the interfaces that
// GARVOFEN's ALEntityBase and ALEntity use, with the members they call. The PL classes that implement
// them come from the PL Framework's COM server, which is not part of this program.
namespace PLLIB
{
    // A cursor over the rows of one PL class.
    public interface IBrowsable
    {
        void Refresh();
        void MoveFirst();
        void MoveLast();
        void MoveNext();
        void MovePrevious();
        bool SSeek(int ID);
        bool BOF { get; }
        bool EOF { get; }
        bool NoData { get; }
        object ID { get; }
        string Name { get; }
        string TypeKEY { get; }
        string TypeName { get; }
        IBrowsable Children { get; }
        // An ADO recordset of the rows (callers take its GetRows()).
        object RawData { get; }
        object DerivedField(string Name);
    }

    // Where a PL class reads its settings and data from.
    public interface ISnapDetails
    {
        string INIFile { get; set; }
        string ConnectionString { get; set; }
    }

    public interface IEditable
    {
        object EditFields { get; }
        void Update(object Fields);
        object ValueField(string PropertyName);
    }

    public interface ICustomMethods
    {
        object MethodCallList { get; }
        object MethodDescList { get; }
        void ExecMethod(object Name);
    }
}

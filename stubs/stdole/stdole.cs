// Replaces the stdole (OLE Automation) interop type that 008_OWC names in FieldListClass.let_Font:
// name only.
namespace stdole
{
    public interface IFontDisp { }
}

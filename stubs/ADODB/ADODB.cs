// Replaces the ADODB (ActiveX Data Objects) interop types that 008_OWC names: names only, since
// the OWC declarations use them in signatures and never reach into them.
namespace ADODB
{
    public interface Recordset { }
    public interface Error { }
    public enum ExecuteOptionEnum { }
    public enum DataTypeEnum { }
}

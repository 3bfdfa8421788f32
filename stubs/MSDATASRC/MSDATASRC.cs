// Replaces the MSDATASRC (OLE DB simple data source) interop type that 008_OWC names in its
// DataSource signatures: name only.
namespace MSDATASRC
{
    public interface DataSource { }
}

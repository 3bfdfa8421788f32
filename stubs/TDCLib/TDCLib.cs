// Replaces the TDCLib interop types (the Tabular Data Control's type library) that 015_AxTDCLib
// uses: ITDCCtl with the members AxCTDCCtl forwards to, each with the DispId the wrapper gives,
// and the event interface its multicaster implements.
namespace TDCLib
{
    using System.Runtime.InteropServices;

    public interface ITDCCtl
    {
        [DispId(1)] string FieldDelim { get; set; }
        [DispId(2)] string RowDelim { get; set; }
        [DispId(3)] string TextQualifier { get; set; }
        [DispId(4)] string EscapeChar { get; set; }
        [DispId(5)] bool UseHeader { get; set; }
        [DispId(6)] string SortColumn { get; set; }
        [DispId(7)] bool SortAscending { get; set; }
        [DispId(8)] string FilterValue { get; set; }
        [DispId(9)] string FilterCriterion { get; set; }
        [DispId(10)] string FilterColumn { get; set; }
        [DispId(11)] string CharSet { get; set; }
        [DispId(12)] string DataURL { get; set; }
        [DispId(14)] string Language { get; set; }
        [DispId(16)] string Filter { get; set; }
        [DispId(17)] string Sort { get; set; }
        [DispId(18)] bool AppendData { get; set; }
        [DispId(19)] object OSP { get; }
        [DispId(20)] bool CaseSensitive { get; set; }
        [DispId(-525)] int ReadyState { get; set; }
        object msDataSourceObject(string qualifier);
        void addDataSourceListener(object pEvent);
        void Reset();
        void _OnTimer();
    }

    public interface ITDCCtlEvents
    {
        void onreadystatechange();
    }
}

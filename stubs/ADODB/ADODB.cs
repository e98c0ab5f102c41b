// Stand-in for the ADODB primary interop assembly (ADO Recordset and Fields), which no registry serves.
// MeltaTo and AxMeltaTo only pass these through (MergeWithRecordset, the MergeFieldCalc event) and call
// no member of them, so the interfaces carry only ADO's interface ids.
namespace ADODB
{
    using System.Runtime.InteropServices;

    [ComImport, Guid("00000556-0000-0010-8000-00AA006D2EA4"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Recordset
    {
    }

    [ComImport, Guid("00000564-0000-0010-8000-00AA006D2EA4"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Fields
    {
    }
}

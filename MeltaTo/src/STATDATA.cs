/*
 * Describes one advise connection for interop: the watched FORMATETC, its ADVF flags, the sink as
 * a COM interface, and its connection number.
 */
namespace MeltaTo
{
    using System.Runtime.InteropServices;
    
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct STATDATA
    {
        
        public FORMATETC FORMATETC;
        
        public ADVF grfAdvf;
        
        [MarshalAs(UnmanagedType.Interface)]
        public IAdviseSink pIAdviseSink;
        
        public int dwConnection;
    }
}

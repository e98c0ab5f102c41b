/*
 * Statistics for a storage element, laid out sequentially with 4-byte packing. The name arrives as
 * a raw int and the element kind as STGTY.
 */
namespace MeltaTo
{
    using System.Runtime.InteropServices;
    
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct STATSTG
    {
        
        public int pwcsName;
        
        public STGTY type;
        
        /// <summary>
        /// Currency marshaling treats the native 8 bytes as a value scaled by 10,000, so a raw
        /// 50000 reads here as 5.
        /// </summary>
        [MarshalAs(UnmanagedType.Currency)]
        public decimal cbSize;
        
        [MarshalAs(UnmanagedType.Currency)]
        public decimal mtime;
        
        [MarshalAs(UnmanagedType.Currency)]
        public decimal ctime;
        
        [MarshalAs(UnmanagedType.Currency)]
        public decimal atime;
        
        public STGM grfMode;
        
        public LOCKTYPE grfLocksSupported;
        
        public UUID clsid;
        
        public int grfStateBits;
        
        public int reserved;
    }
}

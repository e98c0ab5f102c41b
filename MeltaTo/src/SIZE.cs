/*
 * Width cx and height cy as two 32-bit ints, laid out sequentially for interop.
 */
namespace MeltaTo
{
    using System.Runtime.InteropServices;
    
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct SIZE
    {
        
        public int cx;
        
        public int cy;
    }
}

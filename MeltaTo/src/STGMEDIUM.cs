/*
 * Transfer medium: TYMED tells what kind of value the single int data field holds.
 */
namespace MeltaTo
{
    using System.Runtime.InteropServices;
    
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct STGMEDIUM
    {
        public TYMED TYMED;
        public int data;
        public int pUnkForRelease;
    }
}

#pragma warning disable CS1591

namespace MeltaTo
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// The method order in this interface must match the native vtable order, because COM calls by
    /// slot, not by name. Reordering, adding or removing a member shifts every later slot.
    /// </summary>
    [ComImport()]
    [Guid("00000010-0000-0000-C000-000000000046")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IRunningObjectTable
    {
        /// <summary>
        /// The returned int is the registration cookie. Pass the same value to Revoke and
        /// NoteChangeTime to refer to this registration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Register(ROTFLAGS grfFlags, [MarshalAs(UnmanagedType.IUnknown)] object pUnkObject, [MarshalAs(UnmanagedType.Interface)] MeltaTo.IMoniker pmkObjectName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Revoke(int dwRegister);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void IsRunning([MarshalAs(UnmanagedType.Interface)] MeltaTo.IMoniker pmkObjectName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetObject([MarshalAs(UnmanagedType.Interface)] MeltaTo.IMoniker pmkObjectName);
        
        /// <summary>
        /// The 64-bit FILETIME travels as Currency, which is a 64-bit integer scaled by 10000. The
        /// decimal seen here is the raw value divided by 10000. For example, a raw count of 50000
        /// arrives as 5m.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void NoteChangeTime(int dwRegister, [In] [MarshalAs(UnmanagedType.Currency)] ref decimal pFileTime);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Currency)]
        decimal GetTimeOfLastChange([MarshalAs(UnmanagedType.Interface)] MeltaTo.IMoniker pmkObjectName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IEnumMoniker EnumRunning();
    }

    /// <summary>
    /// Flags used to interpret operations on the running object table.
    /// </summary>
    public enum ROTFLAGS
    {
        /// <summary>
        /// Keep the specified object running even if all other references
        /// to it are released.
        /// </summary>
        /// <remarks>
        /// <para>
        /// If a running object is registered as REGISTRATIONKEEPSALIVE, then
        /// the running object table holds a strong reference to it.
        /// </para>
        /// <para>
        /// Objects which are weakly referenced by the running object table
        /// are notified of final release, but objects which are
        /// REGISTRATIONKEEPSALIVE must be explicitly unregistered from the
        /// running object table.
        /// </para>
        /// </remarks>
        ROTFLAGS_REGISTRATIONKEEPSALIVE = 0x1,
        
        /// <summary>
        /// Lets any client redeem the registered interface pointer.
        /// </summary>
        ROTFLAGS_ALLOWANYCLIENT = 0x2,
    }

    /// <summary>
    /// Read and Write take a raw buffer address plus a byte count, and return the number of bytes
    /// moved. The caller owns the buffer and must keep it pinned or allocated for at least cb bytes
    /// during the call.
    /// </summary>
    [ComImport()]
    [Guid("0C733A30-2A1C-11CE-ADE5-00AA0044773D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISequentialStream
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Read([Out] nint pv, int cb);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Write(nint pv, int cb);
    }

    /// <summary>
    /// Member order follows the native IStorage vtable and must not change. The reserved parameters
    /// default to zero because the storage contract requires zero there.
    /// </summary>
    [ComImport()]
    [Guid("0000000B-0000-0000-C000-000000000046")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IStorage
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IStream CreateStream([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, STGM grfMode, int reserved1 = 0, int reserved2 = 0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IStream OpenStream([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, int reserved1, STGM grfMode, int reserved2 = 0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IStorage CreateStorage([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, STGM grfMode, int reserved1 = 0, int reserved2 = 0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IStorage OpenStorage([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, int pstgPriority, STGM grfMode, int snbExclude = 0, int reserved = 0);
        
        /// <summary>
        /// The exclusion list is passed by reference to a single UUID, so at most the first
        /// ciidExclude entries starting at that address are read.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyTo(int ciidExclude, [In] ref MeltaTo.UUID rgiidExclude, [MarshalAs(UnmanagedType.LPWStr)] string snbExclude, [MarshalAs(UnmanagedType.Interface)] MeltaTo.IStorage pstgDest);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveElementTo([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, [MarshalAs(UnmanagedType.Interface)] MeltaTo.IStorage pstgDest, [In] [MarshalAs(UnmanagedType.LPWStr)] ref string pwcsNewName, STGMOVE grfFlags);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Commit(STGC grfCommitFlags = STGC.STGC_DEFAULT);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Revert();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IEnumSTATSTG EnumElements(int reserved1 = 0, int reserved2 = 0, int reserved3 = 0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DestroyElement([MarshalAs(UnmanagedType.LPWStr)] string pwcsName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RenameElement([MarshalAs(UnmanagedType.LPWStr)] string pwcsOldName, [MarshalAs(UnmanagedType.LPWStr)] string pwcsNewName);
        
        /// <summary>
        /// Each time is a 64-bit FILETIME carried as Currency. Convert by multiplying the raw tick
        /// count by 0.0001m before passing it in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetElementTimes([MarshalAs(UnmanagedType.LPWStr)] string pwcsName, [In] [MarshalAs(UnmanagedType.Currency)] ref decimal pctime, [In] [MarshalAs(UnmanagedType.Currency)] ref decimal patime, [In] [MarshalAs(UnmanagedType.Currency)] ref decimal pmtime);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetClass([In] ref MeltaTo.UUID clsid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetStateBits(int grfStateBits, int grfMask);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stat(out MeltaTo.STATSTG pstatstg, STATFLAG grfStatFlag = STATFLAG.STATFLAG_DEFAULT);
    }

    /// <summary>
    /// .NET does not place inherited members in a ComImport interface's vtable, so Read and Write
    /// are declared again with new. This keeps them in the first slots after IUnknown, ahead of
    /// Seek.
    /// </summary>
    [ComImport()]
    [Guid("0000000C-0000-0000-C000-000000000046")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IStream : MeltaTo.ISequentialStream
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        new int Read([Out] nint pv, int cb);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        new int Write(nint pv, int cb);
        
        /// <summary>
        /// Offsets and sizes are 64-bit integers marshaled as Currency, so every value is scaled by
        /// 10000. To seek 5 bytes, pass 0.0005m. A returned position of 1.2m means byte 12000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Currency)]
        decimal Seek([MarshalAs(UnmanagedType.Currency)] decimal dlibMove, int dwOrigin);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSize([MarshalAs(UnmanagedType.Currency)] decimal libNewSize);
        
        /// <summary>
        /// pcbRead and pcbWritten use the same Currency scaling. A copied length of 4096 bytes
        /// comes back as 0.4096m.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyTo([MarshalAs(UnmanagedType.Interface)] MeltaTo.IStream pStm, [MarshalAs(UnmanagedType.Currency)] decimal cb, [MarshalAs(UnmanagedType.Currency)] out decimal pcbRead, [MarshalAs(UnmanagedType.Currency)] out decimal pcbWritten);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Commit(STGC grfCommitFlags = STGC.STGC_DEFAULT);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Revert();
        
        /// <summary>
        /// dwLockType takes a LOCKTYPE value cast to int. The offset and count use the Currency
        /// scaling described for Seek.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LockRegion([MarshalAs(UnmanagedType.Currency)] decimal libOffset, [MarshalAs(UnmanagedType.Currency)] decimal cb, int dwLockType);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnlockRegion([MarshalAs(UnmanagedType.Currency)] decimal libOffset, [MarshalAs(UnmanagedType.Currency)] decimal cb, int dwLockType);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stat(out MeltaTo.STATSTG pstatstg, STATFLAG grfStatFlag = STATFLAG.STATFLAG_DEFAULT);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MeltaTo.IStream Clone();
    }

    /// <summary>
    /// Type of lock requested on the region.
    /// </summary>
    public enum LOCKTYPE
    {
        /// <summary>
        /// These values are distinct bits, so a caller can combine them. For example, LOCK_WRITE |
        /// LOCK_ONLYONCE is 5.
        /// </summary>
        LOCK_WRITE = 1,
        LOCK_EXCLUSIVE = 2,
        LOCK_ONLYONCE = 4,
    }

    /// <summary>
    /// Contains information about a logical palette.
    /// </summary>
    /// <remarks>
    /// This structure passed  to the <see cref="CreatePalette"/> function.
    /// </remarks>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    [ComConversionLoss()]
    public struct LOGPALETTE
    {

        /// <summary>
        /// Windows version number for this structure. The current version
        /// is 0x300.
        /// </summary>
        public short palVersion;

        /// <summary>
        /// Number of entries in the logical palette.
        /// </summary>
        public short palNumEntries;

        /// <summary>
        /// An array of one or more <see cref="PALETTEENTRY"/> structures
        /// that identify the color and usage of each entry in the logical
        /// palette being created.
        /// </summary>
        [ComConversionLoss()]
        public nint palPalEntry;
    }

    /// <summary>
    /// Contains message information from a thread's message queue.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct MSG
    {

        /// <summary>
        /// hWnd
        /// </summary>
        public int hWnd;

        /// <summary>
        /// Message
        /// </summary>
        public int message;

        /// <summary>
        /// wParam
        /// </summary>
        public int wParam;

        /// <summary>
        /// lParam
        /// </summary>
        public int lParam;

        /// <summary>
        /// time
        /// </summary>
        public int time;

        /// <summary>
        /// pt_x
        /// </summary>
        public int pt_x;

        /// <summary>
        /// pt_y
        /// </summary>
        public int pt_y;
    }

    /// <summary>
    /// Expose the properties of a merge field.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("6165FB96-5E91-4E80-940D-92F1E9233562")]
    [ComImport()]
    public class MergeFieldClass : MeltaTo._MergeField, MeltaTo.MergeField
    {
        
        /// <summary>
        /// get_FieldVal, let_FieldVal and set_FieldVal share one DispId, so they are the get,
        /// value-assign and reference-assign accessors of a single FieldVal property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1073938433)]
        public virtual extern object get_FieldVal();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1073938433)]
        public virtual extern void let_FieldVal([MarshalAs(UnmanagedType.Struct)] [In] ref object FieldVal);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1073938433)]
        public virtual extern void set_FieldVal([MarshalAs(UnmanagedType.Struct)] [In] ref object FieldVal);
    }

    /// <summary>
    /// These values are exclusive, not combinable: exactly one close option is passed.
    /// </summary>
    public enum OLECLOSE
    {
        OLECLOSE_SAVEIFDIRTY = 0,
        OLECLOSE_NOSAVE = 1,
        OLECLOSE_PROMPTSAVE = 2,
    }

    /// <summary>
    /// Used in conjunction with the <see cref="ole2.IOleContainer.EnumObjects"/> method to specify which objects should be included in the 
    /// enumeration.
    /// </summary>
    public enum OLECONTF
    {
        /// <summary>
        /// Each value is a distinct bit, so values are combined. For example, EMBEDDINGS | LINKS is
        /// 3, which selects both kinds.
        /// </summary>
        OLECONTF_EMBEDDINGS = 1,
        OLECONTF_LINKS = 2,
        OLECONTF_OTHERS = 4,
        OLECONTF_ONLYUSER = 8,
        OLECONTF_ONLYIFRUNNING = 16,
    }

    /// <summary>
    /// These are sequential choices rather than bits. UNASSIGN equals FORCEASSIGN | ONLYIFTHERE
    /// numerically, so values must never be OR-ed together.
    /// </summary>
    public enum OLEGETMONIKER
    {
        OLEGETMONIKER_ONLYIFTHERE = 1,
        OLEGETMONIKER_FORCEASSIGN = 2,
        OLEGETMONIKER_UNASSIGN = 3,
        OLEGETMONIKER_TEMPFORUSER = 4,
    }

    /// <summary>
    /// Contains information about an in-place frame window and any active
    /// object in that window.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct OLEINPLACEFRAMEINFO
    {

        /// <summary>
        /// Size of the structure in bytes.
        /// </summary>
        public int cb;

        /// <summary>
        /// Indicates whether the container is a multiple document interface
        /// (MDI).
        /// </summary>
        public int fMDIApp;

        /// <summary>
        /// Handle of the frame window.
        /// </summary>
        public int hwndFrame;

        /// <summary>
        /// Handle of the accelerator table.
        /// </summary>
        public int haccel;

        /// <summary>
        /// Number of entries in accelerator table.
        /// </summary>
        public int cAccelEntries;
    }

    /// <summary>
    /// Contains the width of each group of menu items in an in-place object's
    /// composite menu.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct OLEMENUGROUPWIDTHS
    {

        /// <summary>
        /// Array of six long integers indicating the width of 
        /// each group of menu items.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst=6, ArraySubType=(UnmanagedType)80)]
        public int[] Width;
    }

    /// <summary>
    /// Flags that define miscellaneous characteristics of OLE objects,
    /// reported by servers through the IOleObject::GetMiscStatus method.
    /// </summary>
    public enum OLEMISC
    {
        /// <summary>
        /// Each entry is a single power of two, from 1 up to 2097152 (bit 21), so a status mask
        /// holds any combination of them in one int.
        /// </summary>
        OLEMISC_RECOMPOSEONRESIZE = 1,
        OLEMISC_ONLYICONIC = 2,
        OLEMISC_INSERTNOTREPLACE = 4,
        OLEMISC_STATIC = 8,
        OLEMISC_CANTLINKINSIDE = 16,
        OLEMISC_CANLINKBYOLE1 = 32,
        OLEMISC_ISLINKOBJECT = 64,
        OLEMISC_INSIDEOUT = 128,
        OLEMISC_ACTIVATEWHENVISIBLE = 256,
        OLEMISC_RENDERINGISDEVICEINDEPENDENT = 512,
        OLEMISC_INVISIBLEATRUNTIME = 1024,
        OLEMISC_ALWAYSRUN = 2048,
        OLEMISC_ACTSLIKEBUTTON = 4096,
        OLEMISC_ACTSLIKELABEL = 8192,
        OLEMISC_NOUIACTIVATE = 16384,
        OLEMISC_ALIGNABLE = 32768,
        OLEMISC_SIMPLEFRAME = 65536,
        OLEMISC_SETCLIENTSITEFIRST = 131072,
        OLEMISC_IMEMODE = 262144,
        OLEMISC_IGNOREACTIVATEWHENVISIBLE = 524288,
        OLEMISC_WANTSTOMENUMERGE = 1048576,
        OLEMISC_SUPPORTSMULTILEVELUNDO = 2097152,
    }

    /// <summary>
    /// The DispIds are fixed by the type library and identify each method on late-bound calls.
    /// Changing one routes the call to a different member.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BA0955FB-D29A-11D4-81E4-00E0B817F73B")]
    [ComImport()]
    public class OLEObjectClass : MeltaTo._OLEObject, MeltaTo.OLEObject
    {
        
        /// <summary>
        /// With the Optional attribute, a caller may omit hIcon and Label and the component
        /// supplies its own.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809360)]
        public virtual extern void ChangeIcon([In] [Optional] int hIcon, [In] [Optional] [MarshalAs(UnmanagedType.BStr)] string Label);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809361)]
        public virtual extern void ShowChangeIcon();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809362)]
        public virtual extern void DoVerb([In] [Optional] int VerbID);
        
        /// <summary>
        /// Width and Height are passed in and written back. Optional lets a caller skip either one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809365)]
        public virtual extern void GetSize([Optional] [In] [Out] ref int Width, [Optional] [In] [Out] ref int Height);
        
        /// <summary>
        /// The three arrays are replaced by the callee and returned by reference. The int result is
        /// the count the callee reports.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809366)]
        public virtual extern int GetVerbs([In] [Out] ref System.Array Verbs, [In] [Out] ref System.Array VerbsFlags, [In] [Out] ref System.Array VerbsIDs);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809367)]
        public virtual extern void FillVerbsMenu([In] [MarshalAs(UnmanagedType.IDispatch)] object MenuArray);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809368)]
        public virtual extern void SetSize(int Width, int Height);
        
        /// <summary>
        /// Without an argument, the short type-name style is used.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809371)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string TypeName(eObjectTypeNameStyle flags = MeltaTo.eObjectTypeNameStyle.seTypeNameShort);
    }

    /// <summary>
    /// Describes one verb that a server supports.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct OLEVERB
    {

        /// <summary>
        /// Verb number.
        /// </summary>
        public int lVerb;

        /// <summary>
        /// Address of a string for the display name of the verb.
        /// </summary>
        public int lpszVerbName;

        /// <summary>
        /// One of the following menu configuration items:
        /// MF_GRAYED, MF_DISABLED, MF_CHECKED, MF_UNCHECKED, 
        /// MF_BYCOMMAND, MF_BYPOSITION, MF_HILITE, MF_UNHILITE.
        /// </summary>
        public int fuFlags;

        /// <summary>
        /// Flags that specify characteristics of the verb.
        /// These include the following:
        /// OLEVERBATTRIB_NEVERDIRTIES, OLEVERBATTRIB_ONCONTAINERMENU.
        /// </summary>
        public MeltaTo.OLEVERBATTRIB grfAttribs;
    }

    /// <summary>
    /// Defines characteristics of the verbs that a object application server
    /// supports.
    /// </summary>
    public enum OLEVERBATTRIB
    {

        /// <summary>
        /// If the user clicks on this verb, the object does not become dirty.
        /// Characteristic of the verb.
        /// </summary>
        OLEVERBATTRIB_NEVERDIRTIES = 1,

        /// <summary>
        /// Verb should appear on the container's menu. Characteristic of the verb.
        /// </summary>
        OLEVERBATTRIB_ONCONTAINERMENU = 2,
    }

    /// <summary>
    /// These are sequential values, not bits: exactly one moniker kind is requested.
    /// </summary>
    public enum OLEWHICHMK
    {
        OLEWHICHMK_CONTAINER = 1,
        OLEWHICHMK_OBJREL = 2,
        OLEWHICHMK_OBJFULL = 3,
    }

    /// <summary>
    /// Defines the color and usage of a Windows logical palette entry. The
    /// <see cref="LOGPALETTE"/> structure contains an array of 
    /// these structures.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
    public struct PALETTEENTRY
    {

        /// <summary>
        /// Red intensity.
        /// </summary>
        public byte peRed;

        /// <summary>
        /// Green intensity.
        /// </summary>
        public byte peGreen;

        /// <summary>
        /// Blue intensity.
        /// </summary>
        public byte peBlue;

        /// <summary>
        /// Palette usage.
        /// </summary>
        public byte peFlags;
    }

    /// <summary>
    /// The DispIds run consecutively and must stay matched to the type library for late-bound
    /// calls.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("1CCB678F-188B-11D5-822B-00E0B817F73B")]
    [ComImport()]
    public class ParagraphFormatClass : MeltaTo._ParagraphFormat, MeltaTo.ParagraphFormat
    {
        
        /// <summary>
        /// With only a position given, the tab is left-aligned and uses space leaders.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809393)]
        public virtual extern void AddTab([In] float Pos, [In] MeltaTo.reAlignment Alignment = MeltaTo.reAlignment.reLeft, [In] MeltaTo.reLeaderChars Leader = MeltaTo.reLeaderChars.reLeaderSpaces);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809394)]
        public virtual extern void ClearAllTabs();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809395)]
        public virtual extern void DeleteTab([In] float Position);
        
        /// <summary>
        /// Duplicate returns a separate ParagraphFormat object. Changes to it go through that
        /// returned reference, not this one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809396)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern MeltaTo.ParagraphFormat Duplicate();
        
        /// <summary>
        /// TabIndex selects which tab to read. Position, Alignment and Leader are written back
        /// through their references, and any of them may be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809397)]
        public virtual extern void GetTab([In] MeltaTo.reGetTabs TabIndex, [Optional] [In] [Out] ref float Position, [Optional] [In] [Out] ref MeltaTo.reAlignment Alignment, [Optional] [In] [Out] ref MeltaTo.reLeaderChars Leader);
    }

    /// <summary>
    /// This layout is four sequential 32-bit ints, 16 bytes in all. Field order must stay Left,
    /// Top, Right, Bottom to match the native layout.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct RECT
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;
    }
}

/*
 * Declares a managed proxy for a COM object. Creating a RangeClass asks COM to build the class
 * with the given GUID. Every method is an extern stub with no managed body, and the runtime
 * forwards each call to the native object. The first group of members has dispatch IDs and takes
 * units, counts, search text and flags; several of these return further Range objects. The
 * IDataObject group exposes the same object to OLE data transfer through the FORMATETC and
 * STGMEDIUM structures declared alongside.
 */
namespace MeltaTo
{
    using System;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so callers reach these
    /// members only through the interfaces listed. The Guid is the class ID COM uses to create the
    /// native object.
    /// </summary>
    [ComImport()]
    [Guid("1CCB699B-188B-11D5-822B-00E0B817F73B")]
    [ClassInterface(ClassInterfaceType.None)]
    public class RangeClass : _Range, Range, IDataObject
    {
        
        // 
        // Methods
        // 
        [DispId(0x6003002d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ChangeCase([In()] reChangeCaseFlags New_Case);
        
        /// <summary>
        /// The DispId fixes this member's dispatch identifier for late-bound IDispatch calls, so
        /// changing it breaks callers that invoke by ID. InternalCall with MethodCodeType.Runtime
        /// means the runtime supplies the call path, not C# code.
        /// </summary>
        [DispId(0x6003002e)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Collapse([In()] reUnits Unit);
        
        [DispId(0x6003002f)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Copy();
        
        [DispId(0x60030030)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Cut();
        
        /// <summary>
        /// Count is optional; when the caller leaves it out, 1 is sent. The method is void, so
        /// nothing comes back about how much was removed.
        /// </summary>
        [DispId(0x60030031)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Delete([In()] reUnits Unit, [In()] [Optional()] [DefaultParameterValue(1)] int Count);
        
        /// <summary>
        /// The result is marshaled back as a COM interface pointer and wrapped for managed use.
        /// </summary>
        [DispId(0x60030032)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Range Duplicate();
        
        /// <summary>
        /// Unit falls back to reWord when omitted. Extend has no DefaultParameterValue, so a C#
        /// caller that omits it passes false, the default for bool.
        /// </summary>
        [DispId(0x60030033)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EndOf([In()] [Optional()] [DefaultParameterValue(reUnits.reWord)] reUnits Unit, [In()] [Optional()] bool Extend);
        
        [DispId(0x60030034)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Range Expand([In()] reUnits Unit);
        
        /// <summary>
        /// Text is converted to a BSTR for the call. MaxChars is passed by reference in both
        /// directions, so the native side may write a new value back into the caller's variable.
        /// The declared default 0x3fffffff applies where the argument is left out.
        /// </summary>
        [DispId(0x60030035)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool FindEnd([In()] [MarshalAs(UnmanagedType.BStr)] string Text, [In()] [Optional()] reFindFlags flags, [In()] [Out()] [Optional()] [DefaultParameterValue(0x3fffffff)] ref int MaxChars);
        
        /// <summary>
        /// Same parameter shape and defaults as FindEnd.
        /// </summary>
        [DispId(0x60030036)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool FindStart([In()] [MarshalAs(UnmanagedType.BStr)] string Text, [In()] [Optional()] reFindFlags flags, [In()] [Out()] [Optional()] [DefaultParameterValue(0x3fffffff)] ref int MaxChars);
        
        /// <summary>
        /// Takes the same inputs as FindStart in a different order: MaxChars comes before flags, so
        /// positional callers must not swap them.
        /// </summary>
        [DispId(0x60030037)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool FindText([In()] [MarshalAs(UnmanagedType.BStr)] string Text, [In()] [Out()] [Optional()] [DefaultParameterValue(0x3fffffff)] ref int MaxChars, [In()] [Optional()] reFindFlags flags);
        
        /// <summary>
        /// Uses FindStart's parameter order but returns a Range interface instead of a bool.
        /// MaxChars is again in/out.
        /// </summary>
        [DispId(0x60030038)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Range FindTextRange([In()] [MarshalAs(UnmanagedType.BStr)] string Text, [In()] [Optional()] reFindFlags flags, [In()] [Out()] [Optional()] [DefaultParameterValue(0x3fffffff)] ref int MaxChars);
        
        /// <summary>
        /// X and Y are in/out references that the native side fills. The flags default is two enum
        /// values joined by bitwise OR, so omitting flags sends both bits together.
        /// </summary>
        [DispId(0x60030039)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetPoint([In()] [Out()] [Optional()] ref int X, [In()] [Out()] [Optional()] ref int Y, [In()] rePosFlags flags = rePosFlags.rePosStart | rePosFlags.rePosBottom);
        
        [DispId(0x6003003a)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void InsertImage([In()] [MarshalAs(UnmanagedType.Interface)] stdole.StdPicture Image);
        
        /// <summary>
        /// The Range argument is marshaled as an interface pointer; a null argument arrives as a
        /// null pointer.
        /// </summary>
        [DispId(0x6003003b)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool InRange([In()] [MarshalAs(UnmanagedType.Interface)] Range Range);
        
        [DispId(0x6003003c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool IsEqual([In()] [MarshalAs(UnmanagedType.Interface)] Range Range);
        
        /// <summary>
        /// Unit defaults to reChar and Count to 1. The int result is produced by the native object,
        /// not computed here.
        /// </summary>
        [DispId(0x6003003d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Move([In()] reUnits Unit = reUnits.reChar, [In()] int Count = 1);
        
        [DispId(0x6003003e)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveEnd([In()] reUnits Unit = reUnits.reChar, [In()] int Count = 1);
        
        /// <summary>
        /// CSet is an object marshaled as a VARIANT (UnmanagedType.Struct) and passed by reference
        /// with both In and Out, so the native side may replace the caller's value. Count defaults
        /// to 0x3fffffff.
        /// </summary>
        [DispId(0x6003003f)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveEndUntil([In()] [MarshalAs(UnmanagedType.Struct)] [Out()] ref object CSet, [In()] int Count = 0x3fffffff);
        
        /// <summary>
        /// Same VARIANT-by-reference CSet and Count default as MoveEndUntil.
        /// </summary>
        [DispId(0x60030040)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveEndWhile([In()] [MarshalAs(UnmanagedType.Struct)] [Out()] ref object CSet, [In()] int Count = 0x3fffffff);
        
        /// <summary>
        /// Same defaults as MoveEnd: reChar and 1.
        /// </summary>
        [DispId(0x60030041)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveStart([In()] reUnits Unit = reUnits.reChar, [In()] int Count = 1);
        
        /// <summary>
        /// Shares the CSet and Count handling of MoveEndUntil.
        /// </summary>
        [DispId(0x60030042)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveStartUntil([In()] [MarshalAs(UnmanagedType.Struct)] [Out()] ref object CSet, [In()] int Count = 0x3fffffff);
        
        /// <summary>
        /// Shares the CSet and Count handling of MoveEndUntil.
        /// </summary>
        [DispId(0x60030043)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveStartWhile([In()] [MarshalAs(UnmanagedType.Struct)] [Out()] ref object CSet, [In()] int Count = 0x3fffffff);
        
        /// <summary>
        /// Shares the CSet and Count handling of MoveEndUntil.
        /// </summary>
        [DispId(0x60030044)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveUntil([In()] [MarshalAs(UnmanagedType.Struct)] [Out()] ref object CSet, [In()] int Count = 0x3fffffff);
        
        /// <summary>
        /// Shares the CSet and Count handling of MoveEndUntil.
        /// </summary>
        [DispId(0x60030045)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int MoveWhile([In()] [MarshalAs(UnmanagedType.Struct)] [Out()] ref object CSet, [In()] int Count = 0x3fffffff);
        
        /// <summary>
        /// format is an optional short with no declared default, so a C# caller that omits it
        /// passes 0.
        /// </summary>
        [DispId(0x60030046)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Paste([In()] [Optional()] short format);
        
        [DispId(0x60030047)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ScrollIntoView([In()] bool RangeStart = true);
        
        [DispId(0x60030048)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SelectRange();
        
        /// <summary>
        /// Declared with the same defaults as EndOf: reWord, and Extend false when omitted.
        /// </summary>
        [DispId(0x60030049)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StartOF([In()] [Optional()] [DefaultParameterValue(reUnits.reWord)] reUnits Unit, [In()] [Optional()] bool Extend);
        
        // --------- IDataObject Memebers ---------
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        public virtual extern int GetData([In()] [Out()] ref FORMATETC pformatetcIn, [In()] [Out()] ref STGMEDIUM pmedium);
        
        /// <summary>
        /// GetData and QueryGetData carry PreserveSig and hand back the raw HRESULT as an int. This
        /// member and the other IDataObject members without PreserveSig turn a failing HRESULT into
        /// a thrown exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetDataHere([In()] [Out()] ref FORMATETC pformatetc, [In()] [Out()] ref STGMEDIUM pmedium);
        
        /// <summary>
        /// The returned int is the HRESULT itself. A failure code here raises no exception, so
        /// callers must test the value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        public virtual extern int QueryGetData([In()] [Out()] ref FORMATETC pformatetc);
        
        /// <summary>
        /// Both FORMATETC structures are copied in and copied back after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void GetCanonicalFormatEtc([In()] [Out()] ref FORMATETC pformatectIn, [In()] [Out()] ref FORMATETC pformatetcOut);
        
        /// <summary>
        /// fRelease is a Win32 BOOL carried as int, where any nonzero value means true. pmedium is
        /// the STGMEDIUM declared alongside and is copied in and back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetData([In()] [Out()] ref FORMATETC pformatetc, [In()] [Out()] ref STGMEDIUM pmedium, [In(), ComAliasName("MeltaTo.BOOL")] int fRelease);
        
        /// <summary>
        /// Returns an enumerator interface for the given direction. PreserveSig is absent, so a
        /// failure surfaces as an exception rather than a null result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IEnumFORMATETC EnumFormatEtc([In()] DATADIR dwDirection);
        
        /// <summary>
        /// pAdvSink is a plain int, not a marshaled interface, so no runtime wrapper manages the
        /// sink. The connection number comes back through pdwConnection, and DUnadvise takes the
        /// same kind of int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void DAdvise([In()] [Out()] ref FORMATETC pformatetc, [In()] int ADVF, [In()] int pAdvSink, [In()] [Out()] ref int pdwConnection);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void DUnadvise([In()] int dwConnection);
        
        /// <summary>
        /// The enumerator comes back as a raw int in pIEnumAdvise, not as a wrapped interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnumDAdvise([In()] [Out()] ref int pIEnumAdvise);
    }
}

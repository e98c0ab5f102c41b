/*
 * Declares managed views of COM types so C# code can drive a text-editing component: two enums
 * from the OLE standard, a struct shaped like a native GUID, and four interfaces for merge-field
 * values, embedded OLE objects, paragraph tab stops and text ranges. Every interface method is an
 * InternalCall stub, so the runtime forwards each call to the COM object behind the reference. On
 * the way, strings are converted to BSTRs, objects to VARIANTs and arrays to SAFEARRAYs. No state
 * is held on the managed side, so any required order of calls is set by the COM object. Duplicate
 * and Expand hand back further Range or ParagraphFormat wrappers.
 */
namespace MeltaTo {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using ADODB;
    
    
    /// <summary>
    /// Storage medium kinds from the OLE data-transfer standard. Each nonzero member is a separate
    /// bit, so values can be ORed together to name several media, and TYMED_NULL (0) means none.
    /// The numbers cross the COM boundary unchanged, so they must match the native definitions
    /// exactly.
    /// </summary>
    public enum TYMED : int {
        TYMED_HGLOBAL = 1,
        TYMED_FILE = 2,
        TYMED_ISTREAM = 4,
        TYMED_ISTORAGE = 8,
        TYMED_GDI = 16,
        TYMED_MFPICT = 32,
        TYMED_ENHMF = 64,
        TYMED_NULL = 0,
    }
    
    /// <summary>
    /// OLE selector for which form of an object's user-visible class name to ask for: the full
    /// name, a short name, or the application name.
    /// </summary>
    public enum USERCLASSTYPE : int {
        USERCLASSTYPE_FULL = 1,
        USERCLASSTYPE_SHORT = 2,
        USERCLASSTYPE_APPNAME = 3,
    }
    
    /// <summary>
    /// Sequential layout with Pack=4 puts the fields at offsets 0, 4, 6 and 8, giving the same
    /// 16-byte shape as a native GUID.
    /// </summary>
    [StructLayoutAttribute(LayoutKind.Sequential, Pack=4)]
    public struct UUID {
        
        public int Data1;
        
        public short Data2;
        
        public short Data3;
        
        /// <summary>
        /// ByValArray with SizeConst=8 copies the bytes inline rather than as a pointer, which is
        /// what keeps the struct at 16 bytes.
        /// </summary>
        [MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst=8)]
        public byte[] Data4;
    }
    
    /// <summary>
    /// No InterfaceType attribute is given, so the runtime treats these interfaces as dual.
    /// Early-bound calls go through vtable slots in declaration order, so inserting, removing or
    /// reordering members shifts every later slot and calls the wrong native method.
    /// </summary>
    [ComImport]
    [TypeLibType((short)4304)]
    [GuidAttribute("7D1C03AE-AE83-4348-B675-13EE9C78498E")]
    public interface _MergeField {
        
        /// <summary>
        /// All three accessors share one DispId, making them the get, value-put and reference-put
        /// halves of a single dispatch property. The value travels as a VARIANT.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x40030001)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        object get_FieldVal();
        
        /// <summary>
        /// The ref parameter is marked In only, so the caller's variable is read for the call but
        /// not updated from it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x40030001)]
        void let_FieldVal([InAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object FieldVal);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x40030001)]
        void set_FieldVal([InAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object FieldVal);
    }
    
    [ComImport]
    [GuidAttribute("E0F27626-5347-4577-8877-97F1E2CFB65F")]
    [TypeLibType((short)4304)]
    public interface _OLEObject {
        
        /// <summary>
        /// OptionalAttribute without a default lets C# callers omit hIcon and Label; the compiler
        /// then supplies each type's default value.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030010)]
        void ChangeIcon([InAttribute()] [OptionalAttribute()] int hIcon, [InAttribute()] [OptionalAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Label);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030011)]
        void ShowChangeIcon();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030012)]
        void DoVerb([InAttribute()] [OptionalAttribute()] int VerbID);
        
        /// <summary>
        /// Width and Height are In/Out refs, so the sizes the component writes land in the caller's
        /// variables.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030015)]
        void GetSize([InAttribute(), OutAttribute(), OptionalAttribute()] ref int Width, [InAttribute(), OutAttribute(), OptionalAttribute()] ref int Height);
        
        /// <summary>
        /// The three arrays are passed by reference as SAFEARRAYs for the component to fill; the
        /// int result is returned separately.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030016)]
        int GetVerbs([InAttribute(), OutAttribute()] ref Array Verbs, [InAttribute(), OutAttribute()] ref Array VerbsFlags, [InAttribute(), OutAttribute()] ref Array VerbsIDs);
        
        /// <summary>
        /// MenuArray is marshaled as a dispatch pointer, so the object passed must expose
        /// IDispatch.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030017)]
        void FillVerbsMenu([InAttribute()] [MarshalAsAttribute(UnmanagedType.IDispatch)] object MenuArray);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030018)]
        void SetSize([InAttribute()] int Width, [InAttribute()] int Height);
        
        /// <summary>
        /// When flags is omitted, the short type-name style is used. The name comes back as a BSTR
        /// converted to a managed string.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003001b)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        string TypeName([InAttribute()] eObjectTypeNameStyle flags = eObjectTypeNameStyle.seTypeNameShort);
    }
    
    [ComImport]
    [TypeLibType((short)4304)]
    [GuidAttribute("47509EFC-D0ED-4EE5-8DA9-4FE29CF606B8")]
    public interface _ParagraphFormat {
        
        /// <summary>
        /// Pos is required; when left out, alignment defaults to reLeft and leader to
        /// reLeaderSpaces.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030031)]
        void AddTab([InAttribute()] float Pos, [InAttribute()] reAlignment Alignment = reAlignment.reLeft, [InAttribute()] reLeaderChars Leader = reLeaderChars.reLeaderSpaces);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030032)]
        void ClearAllTabs();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030033)]
        void DeleteTab([InAttribute()] float Position);
        
        /// <summary>
        /// The interface pointer the component returns is wrapped by the runtime as
        /// ParagraphFormat.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030034)]
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        ParagraphFormat Duplicate();
        
        /// <summary>
        /// TabIndex picks the tab to query; position, alignment and leader are In/Out refs written
        /// back to the caller's variables.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030035)]
        void GetTab([InAttribute()] reGetTabs TabIndex, [InAttribute(), OutAttribute(), OptionalAttribute()] ref float Position, [InAttribute(), OutAttribute(), OptionalAttribute()] ref reAlignment Alignment, [InAttribute(), OutAttribute(), OptionalAttribute()] ref reLeaderChars Leader);
    }
    
    /// <summary>
    /// Operations on a span of text: moving its ends by unit, searching, clipboard actions, case
    /// changes and image insertion. The Until and While variants take a character set as a VARIANT
    /// and default Count to 1073741823.
    /// </summary>
    [ComImport]
    [TypeLibType((short)4304)]
    [GuidAttribute("1B8BD6D5-4B69-4398-A212-1B5D5709136F")]
    public interface _Range {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003002d)]
        void ChangeCase([InAttribute()] reChangeCaseFlags New_Case);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003002e)]
        void Collapse([InAttribute()] reUnits Unit);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003002f)]
        void Copy();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030030)]
        void Cut();
        
        /// <summary>
        /// Count defaults to 1 when omitted.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030031)]
        void Delete([InAttribute()] reUnits Unit, [InAttribute()] int Count = 1);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030032)]
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        Range Duplicate();
        
        /// <summary>
        /// Unit defaults to reWord through DefaultParameterValue. Extend is Optional with no
        /// default, so it is false when omitted.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030033)]
        void EndOf([InAttribute(), OptionalAttribute()] [DefaultParameterValueAttribute(reUnits.reWord)] reUnits Unit, [InAttribute(), OptionalAttribute()] bool Extend);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030034)]
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        Range Expand([InAttribute()] reUnits Unit);
        
        /// <summary>
        /// MaxChars is an In/Out ref that defaults to 1073741823. The component may overwrite it,
        /// so the caller's variable can change after the call.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030035)]
        bool FindEnd([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Text, [InAttribute(), OptionalAttribute()] reFindFlags flags, [InAttribute(), OutAttribute(), OptionalAttribute()] [DefaultParameterValueAttribute(1073741823)] ref int MaxChars);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030036)]
        bool FindStart([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Text, [InAttribute(), OptionalAttribute()] reFindFlags flags, [InAttribute(), OutAttribute(), OptionalAttribute()] [DefaultParameterValueAttribute(1073741823)] ref int MaxChars);
        
        /// <summary>
        /// Argument order differs from FindStart and FindEnd: MaxChars comes before flags here.
        /// Positional calls copied from those methods would therefore put values in the wrong
        /// slots; named arguments avoid this.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030037)]
        bool FindText([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Text, [InAttribute(), OutAttribute(), OptionalAttribute()] [DefaultParameterValueAttribute(1073741823)] ref int MaxChars, [InAttribute(), OptionalAttribute()] reFindFlags flags);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030038)]
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        Range FindTextRange([InAttribute()] [MarshalAsAttribute(UnmanagedType.BStr)] string Text, [InAttribute(), OptionalAttribute()] reFindFlags flags, [InAttribute(), OutAttribute(), OptionalAttribute()] [DefaultParameterValueAttribute(1073741823)] ref int MaxChars);
        
        /// <summary>
        /// flags defaults to the value 40 cast to rePosFlags; X and Y are written back through
        /// their refs.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030039)]
        void GetPoint([InAttribute(), OutAttribute(), OptionalAttribute()] ref int X, [InAttribute(), OutAttribute(), OptionalAttribute()] ref int Y, [InAttribute()] rePosFlags flags = (rePosFlags)40);
        
        /// <summary>
        /// Image is passed to the component as a stdole StdPicture interface pointer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003003a)]
        void InsertImage([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] stdole.StdPicture Image);
        
        /// <summary>
        /// Range is both the parameter's name and its type, and the argument is sent as an
        /// interface pointer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003003b)]
        bool InRange([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Range Range);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003003c)]
        bool IsEqual([InAttribute()] [MarshalAsAttribute(UnmanagedType.Interface)] Range Range);
        
        /// <summary>
        /// Unit defaults to reChar and Count to 1; the int result comes from the component.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003003d)]
        int Move([InAttribute()] reUnits Unit = reUnits.reChar, [InAttribute()] int Count = 1);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003003e)]
        int MoveEnd([InAttribute()] reUnits Unit = reUnits.reChar, [InAttribute()] int Count = 1);
        
        /// <summary>
        /// CSet is a ref VARIANT, so the caller's object may be replaced by whatever the component
        /// writes back. Count defaults to 1073741823.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003003f)]
        int MoveEndUntil([InAttribute(), OutAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object CSet, [InAttribute()] int Count = 1073741823);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030040)]
        int MoveEndWhile([InAttribute(), OutAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object CSet, [InAttribute()] int Count = 1073741823);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030041)]
        int MoveStart([InAttribute()] reUnits Unit = reUnits.reChar, [InAttribute()] int Count = 1);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030042)]
        int MoveStartUntil([InAttribute(), OutAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object CSet, [InAttribute()] int Count = 1073741823);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030043)]
        int MoveStartWhile([InAttribute(), OutAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object CSet, [InAttribute()] int Count = 1073741823);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030044)]
        int MoveUntil([InAttribute(), OutAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object CSet, [InAttribute()] int Count = 1073741823);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030045)]
        int MoveWhile([InAttribute(), OutAttribute()] [MarshalAsAttribute(UnmanagedType.Struct)] ref object CSet, [InAttribute()] int Count = 1073741823);
        
        /// <summary>
        /// format is Optional with no default, so leaving it out sends 0.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030046)]
        void Paste([InAttribute(), OptionalAttribute()] short format);
        
        /// <summary>
        /// RangeStart defaults to true, so leaving it out passes true.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030047)]
        void ScrollIntoView([InAttribute()] bool RangeStart = true);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030048)]
        void SelectRange();
        
        /// <summary>
        /// Early-bound calls go by vtable slot, so the casing of StartOF does not change which
        /// native method runs, but C# callers must spell it as declared.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030049)]
        void StartOF([InAttribute(), OptionalAttribute()] [DefaultParameterValueAttribute(reUnits.reWord)] reUnits Unit, [InAttribute(), OptionalAttribute()] bool Extend);
    }
}

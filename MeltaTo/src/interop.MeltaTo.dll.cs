/*
 * Declares the COM interop types that let .NET code call a word parser and an editor component
 * implemented in COM, and receive that editor's events. Each enum names integer values that cross
 * the COM boundary, and its Guid ties it to its entry in the type library. clsParserClass wraps a
 * COM object: constructing it activates the COM class by its Guid, and each extern call is routed
 * by the runtime through _clsParser. The editor fires its events into __SpellEditor by DispId, and
 * the delegates repeat those event signatures so that values a handler writes into ref parameters
 * flow back to the editor.
 */
namespace MeltaTo
{
    using global::System;
    using global::System.Runtime.CompilerServices;
    using global::System.Runtime.InteropServices;
    
    /// <summary>
    /// Values cross COM as plain integers, so the numbers matter and the declaration order does
    /// not: reCenter is 1 and reRight is 2. reJustify and reDecimal both equal 3, so a 3 read back
    /// cannot tell them apart, and ToString returns only one of the two names.
    /// </summary>
    [Guid("EF404EA1-29CB-11D5-8241-00E0B817F73B")]
    public enum reAlignment
    {
        
        reLeft = 0,
        
        reRight = 2,
        
        reCenter = 1,
        
        reJustify = 3,
        
        reDecimal = 3,
    }
    
    /// <summary>
    /// The numbers are single choices rather than bits to combine: reCaseToggle (5) equals
    /// reCaseSentence | reCaseUpper, so OR-ing members produces a different member, not a
    /// combination.
    /// </summary>
    [Guid("EF404EAD-29CB-11D5-8241-00E0B817F73B")]
    public enum reChangeCaseFlags
    {
        
        reCaseLower = 0,
        
        reCaseUpper = 1,
        
        reCaseTitle = 2,
        
        reCaseSentence = 4,
        
        reCaseToggle = 5,
    }
    
    /// <summary>
    /// The values run consecutively from reAnimNone at 0 to 8, one per effect.
    /// </summary>
    [Guid("EF404EA8-29CB-11D5-8241-00E0B817F73B")]
    public enum reAnimations
    {
        
        reAnimNone = 0,
        
        reAnimLasVegasLights = 1,
        
        reAnimBlinkingBackground = 2,
        
        reAnimSparkleText = 3,
        
        reAnimMarchingBlackAnts = 4,
        
        reAnimMarchingRedAnts = 5,
        
        reAnimShimmer = 6,
        
        reAnimWipeDown = 7,
        
        reAnimWipeRight = 8,
    }
    
    /// <summary>
    /// A SpellingError handler writes one of these into its ref WhatToDo argument, and the editor
    /// reads that value back after the event returns.
    /// </summary>
    [Guid("EF404EB0-29CB-11D5-8241-00E0B817F73B")]
    public enum eWhatToDo
    {
        
        seIgnoreWord = 0,
        
        seIgnoreAll = 1,
        
        seAddToCustom = 2,
        
        seChangeWord = 3,
        
        seChangeAll = 4,
        
        seCancelChecking = 5,
    }
    
    [Guid("EF404EB1-29CB-11D5-8241-00E0B817F73B")]
    public enum eDoneAction
    {
        
        seDoNothing = 0,
        
        seFireDoneEvent = 1,
        
        seShowMsgBox = 2,
    }
    
    /// <summary>
    /// As integers, seno and seyes line up with false and true (0 and 1), and seMixed adds a third
    /// value, 2.
    /// </summary>
    [Guid("EF404EB2-29CB-11D5-8241-00E0B817F73B")]
    public enum eSelectionAttribute
    {
        
        seno = 0,
        
        seyes = 1,
        
        seMixed = 2,
    }
    
    /// <summary>
    /// The numbering differs from reAlignment, where left is 0 here 1 and center is 1 here 3, so
    /// casting between the two enums gives the wrong alignment. For example,
    /// (eAlignmentAttribute)reAlignment.reCenter yields seLeft. Convert by name instead.
    /// </summary>
    [Guid("EF404EB3-29CB-11D5-8241-00E0B817F73B")]
    public enum eAlignmentAttribute
    {
        
        seMixedAlign = 0,
        
        seLeft = 1,
        
        seRight = 2,
        
        seCenter = 3,
    }
    
    /// <summary>
    /// semixedspacing is -1, below the spacing values 0 to 2, so a check such as value &gt;= 0
    /// treats it as not being a spacing.
    /// </summary>
    [Guid("EF404EB4-29CB-11D5-8241-00E0B817F73B")]
    public enum eSpacingAttribute
    {
        
        semixedspacing = -1,
        
        seSinglespacing = 0,
        
        seOneAndAHalfSpacing = 1,
        
        seDoublespacing = 2,
    }
    
    /// <summary>
    /// The members combine as bits: keys is 1, time 2 and date 4, and each combined member is their
    /// OR, for example seshowDateTime 6 = 2|4 and seShowKeysDateTime 7 = 1|2|4. Every combination
    /// from 0 to 7 has its own member, so a single item can be tested with (value &amp; seShowTime)
    /// != 0 even without a [Flags] attribute.
    /// </summary>
    [Guid("EF404EB5-29CB-11D5-8241-00E0B817F73B")]
    public enum eStatusBarItems
    {
        
        seShowNone = 0,
        
        seShowKeys = 1,
        
        seShowTime = 2,
        
        seShowKeysTime = 3,
        
        seShowDate = 4,
        
        seShowKeysDate = 5,
        
        seshowDateTime = 6,
        
        seShowKeysDateTime = 7,
    }
    
    [Guid("EF404EB6-29CB-11D5-8241-00E0B817F73B")]
    public enum eBorderStyles
    {
        
        seNoBorder = 0,
        
        se3DBorder = 1,
    }
    
    /// <summary>
    /// FileDropped passes one of these by ref as eWhatToDoNow, and the handler's choice is read
    /// back by the editor.
    /// </summary>
    [Guid("EF404EB7-29CB-11D5-8241-00E0B817F73B")]
    public enum eDragDropBehaviorTypes
    {
        
        seNoDragDropAllowed = 0,
        
        seOpenFileContents = 1,
        
        seInsertFileContents = 2,
        
        seInsertFileAsIcon = 3,
        
        seFireDropEvent = 4,
    }
    
    /// <summary>
    /// The values match the OLE DVASPECT content (1) and icon (4) aspects rather than running
    /// consecutively.
    /// </summary>
    [Guid("EF404EB8-29CB-11D5-8241-00E0B817F73B")]
    public enum eObjectAspect
    {
        
        seObjectAspectContent = 1,
        
        seObjectAspectIcon = 4,
    }
    
    /// <summary>
    /// Printing receives one of these together with the current page number and the total page
    /// count.
    /// </summary>
    [Guid("EF404EB9-29CB-11D5-8241-00E0B817F73B")]
    public enum ePrintEvents
    {
        
        ePrintStartJob = 0,
        
        ePrintBeforePrintingPage = 1,
        
        ePrintAfterPrintingPage = 2,
        
        ePrintEndJob = 3,
    }
    
    /// <summary>
    /// Numbering starts at 1, so 0 is not a named unit.
    /// </summary>
    [Guid("EF404EBA-29CB-11D5-8241-00E0B817F73B")]
    public enum eDocumentUnits
    {
        
        seCharacter = 1,
        
        seWord = 2,
        
        seSentence = 3,
        
        seParagraph = 4,
        
        seLine = 5,
        
        seStory = 6,
        
        seScreen = 7,
    }
    
    /// <summary>
    /// Declaration order does not follow the values: Full is 1, Short 2 and AppName 3.
    /// </summary>
    [Guid("EF404EC2-29CB-11D5-8241-00E0B817F73B")]
    public enum eObjectTypeNameStyle
    {
        
        seTypeNameShort = 2,
        
        seTypeNameFull = 1,
        
        seTypeNameAppName = 3,
    }
    
    /// <summary>
    /// ComImport with ClassInterfaceType.None means the runtime supplies every member, and calling
    /// new activates the COM class named by this Guid. The extern methods have no managed body:
    /// InternalCall with the Runtime code type makes the CLR forward each call to the COM object
    /// through the implemented interfaces. Each DispId must equal the one on _clsParser.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("CA8393BC-D9C8-4B0C-B726-9D9291664B0A")]
    [ComImport()]
    public class clsParserClass : _clsParser, clsParser
    {
        
        /// <summary>
        /// The COM side returns a BSTR, which is copied into a managed string. A null BSTR comes
        /// back as null.
        /// </summary>
        [DispId(1610809345)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string NextWord();
        
        /// <summary>
        /// sIgnore is marshalled in only as a BSTR, so any change the COM side makes to it is not
        /// visible to the caller.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetExtraCharsToIgnore([In(), MarshalAs(UnmanagedType.BStr)] string sIgnore);
    }
    
    /// <summary>
    /// This is a dispatch-only interface, so the editor calls it through IDispatch::Invoke and
    /// matches members by DispId, not by position or name. A sink must keep these DispIds exactly.
    /// PreserveSig with void returns means no HRESULT is turned into an exception.
    /// </summary>
    [Guid("574FB992-C6D6-40E3-BDD4-BFE4DD429F15")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden)]
    public interface __SpellEditor
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void Change();
        
        /// <summary>
        /// The ids -600 to -607 are the standard COM stock-event DISPIDs for click, double-click,
        /// key and mouse events, so the numbers must not change.
        /// </summary>
        [DispId(-600)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void Click();
        
        [DispId(-601)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void DblClick();
        
        /// <summary>
        /// KeyCode and Shift are in/out, so a handler can change them, for example set KeyCode to
        /// 0, and the control sees the new values after the call.
        /// </summary>
        [DispId(-602)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void KeyDown([In(), Out()] ref short KeyCode, [In(), Out()] ref short Shift);
        
        [DispId(-603)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void KeyPress([In(), Out()] ref short KeyAscii);
        
        [DispId(-604)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void KeyUp([In(), Out()] ref short KeyCode, [In(), Out()] ref short Shift);
        
        /// <summary>
        /// Button and Shift arrive as shorts and X and Y as floats. All four are ref, so the
        /// handler's writes go back to the caller.
        /// </summary>
        [DispId(-605)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void MouseDown([In(), Out()] ref short Button, [In(), Out()] ref short Shift, [In(), Out()] ref float X, [In(), Out()] ref float Y);
        
        [DispId(-606)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void MouseMove([In(), Out()] ref short Button, [In(), Out()] ref short Shift, [In(), Out()] ref float X, [In(), Out()] ref float Y);
        
        [DispId(-607)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void MouseUp([In(), Out()] ref short Button, [In(), Out()] ref short Shift, [In(), Out()] ref float X, [In(), Out()] ref float Y);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void SelChange();
        
        /// <summary>
        /// Cancel is in/out: a handler sets it, and the editor reads it back once the event returns
        /// for the given PageNum of TotalPages.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void Printing([In()] ePrintEvents PrintEvent, [In()] int PageNum, [In()] int TotalPages, [In(), Out()] ref bool Cancel);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void GainedFocus();
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void LosingFocus();
        
        /// <summary>
        /// BadWord is in/out, so a handler can supply a replacement. Suggestions arrives as a
        /// single string, and OffsetOfWord gives the word's position in the text. The handler's
        /// eWhatToDo choice is read back from WhatToDo.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void SpellingError([In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string BadWord, [In(), MarshalAs(UnmanagedType.BStr)] string Suggestions, [In()] int OffsetOfWord, [In(), Out()] ref eWhatToDo WhatToDo);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void SpellCheckDone();
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void ToolbuttonClick([In(), MarshalAs(UnmanagedType.BStr)] string sName);
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void LinkClicked([In(), MarshalAs(UnmanagedType.BStr)] string sLink, [In()] int nStartPos, [In(), Out()] ref bool bHandleThisLink);
        
        /// <summary>
        /// The dropped names come in as one string in sFNames, with nPosition as the drop point.
        /// The handler picks the outcome in eWhatToDoNow.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void FileDropped([In(), MarshalAs(UnmanagedType.BStr)] string sFNames, [In()] int nPosition, [In(), Out()] ref eDragDropBehaviorTypes eWhatToDoNow);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void SavingDocument([In(), MarshalAs(UnmanagedType.BStr)] string sFName, [In(), Out()] ref bool bCancel);
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void SavedDocument([In(), MarshalAs(UnmanagedType.BStr)] string sFName);
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void OpeningDocument([In(), MarshalAs(UnmanagedType.BStr)] string sFName, [In(), Out()] ref bool bCancel);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void OpenedDocument([In(), MarshalAs(UnmanagedType.BStr)] string sFName);
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void NewDocumentCreated();
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void NewDocumentRequest([In(), Out()] ref bool bCancel);
        
        /// <summary>
        /// The editor passes the affected range from nStartPos to nEndPos and reads bAllowChange
        /// back to decide whether the change goes ahead.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void ProtectedTextChange([In()] int nStartPos, [In()] int nEndPos, [In(), Out()] ref bool bAllowChange);
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void SpellCheckCancelled();
        
        /// <summary>
        /// MergedFields arrives as a SAFEARRAY marshalled to System.Array by ref, so a handler can
        /// replace the whole array. nNumFields carries the count alongside it.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void Merge([In(), Out()] ref Array MergedFields, [In()] int nNumFields);
        
        /// <summary>
        /// DBFields is an ADODB Fields collection passed as a COM interface. The handler writes the
        /// computed text into sFieldValue, which is in/out, for the field named sFieldNameToCalc.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void MergeFieldCalc([In(), MarshalAs(UnmanagedType.BStr)] string sFieldNameToCalc, [In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sFieldValue, [In(), MarshalAs(UnmanagedType.Interface)] ADODB.Fields DBFields, [In()] int nNumFields);
        
        /// <summary>
        /// Same contract as MergeFieldCalc, but the fields come as a ref Array instead of an ADODB
        /// collection.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void MergeFieldCalcForXML([In(), MarshalAs(UnmanagedType.BStr)] string sFieldNameToCalc, [In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sFieldValue, [In(), Out()] ref Array Fields, [In()] int nNumFields);
        
        [DispId(22)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void PopupMenuEvent([In(), MarshalAs(UnmanagedType.BStr)] string WordOver, [In(), MarshalAs(UnmanagedType.BStr)] string WhatHappened, [In(), Out()] ref bool Cancel);
    }
    
    /// <summary>
    /// These delegates are hidden from COM and used only on the managed side. Each one repeats the
    /// parameters of the __SpellEditor method with the same name, including ref, so a handler's
    /// writes reach the editor.
    /// </summary>
    [ComVisible(false)]
    public delegate void __SpellEditor_ChangeEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_ClickEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_DblClickEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_KeyDownEventHandler([In(), Out()] ref short KeyCode, [In(), Out()] ref short Shift);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_KeyPressEventHandler([In(), Out()] ref short KeyAscii);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_KeyUpEventHandler([In(), Out()] ref short KeyCode, [In(), Out()] ref short Shift);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_MouseDownEventHandler([In(), Out()] ref short Button, [In(), Out()] ref short Shift, [In(), Out()] ref float X, [In(), Out()] ref float Y);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_MouseMoveEventHandler([In(), Out()] ref short Button, [In(), Out()] ref short Shift, [In(), Out()] ref float X, [In(), Out()] ref float Y);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_MouseUpEventHandler([In(), Out()] ref short Button, [In(), Out()] ref short Shift, [In(), Out()] ref float X, [In(), Out()] ref float Y);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_SelChangeEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_PrintingEventHandler([In()] ePrintEvents PrintEvent, [In()] int PageNum, [In()] int TotalPages, [In(), Out()] ref bool Cancel);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_GainedFocusEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_LosingFocusEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_SpellCheckDoneEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_NewDocumentCreatedEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_NewDocumentRequestEventHandler([In(), Out()] ref bool bCancel);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_ProtectedTextChangeEventHandler([In()] int nStartPos, [In()] int nEndPos, [In(), Out()] ref bool bAllowChange);
    
    [ComVisible(false)]
    public delegate void __SpellEditor_SpellCheckCancelledEventHandler();
    
    [ComVisible(false)]
    public delegate void __SpellEditor_MergeEventHandler([In(), Out()] ref Array MergedFields, [In()] int nNumFields);
    
    /// <summary>
    /// FDual makes this interface callable both through IDispatch by DispId and through the vtable.
    /// For a ComImport interface, the order of members here fixes the vtable slots, so reordering
    /// or inserting members breaks calls made through the vtable.
    /// </summary>
    [Guid("9BD7CBB9-C6D5-4457-A917-3DC52E840EDB")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden)]
    [ComImport()]
    public interface _clsParser
    {
        /// <summary>
        /// This DispId must stay equal to the one on clsParserClass.NextWord, which implements this
        /// member.
        /// </summary>
        [DispId(1610809345)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string NextWord();
        
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetExtraCharsToIgnore([In(), MarshalAs(UnmanagedType.BStr)] string sIgnore);
    }
}

/*
 * Declares a managed view of a COM object's dual interface, with no implementation of its own, so
 * no state is kept on the managed side. Managed code gets the object from elsewhere and casts it
 * to this interface. Each method or property accessor then goes through the runtime's COM stub to
 * the vtable slot that matches its place in the declaration. The DispId values serve late-bound
 * IDispatch callers. Strings cross as BSTRs and colours as raw 32-bit values. Ref parameters send
 * the caller's value and write the control's answer back. No order of calls is enforced here.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MeltaTo
{

    /// <summary>
    /// ComImport with this Guid gives the interface ID used in QueryInterface, and the FHidden flag
    /// mirrors the type library's hidden flag. No InterfaceType attribute is given, so the runtime
    /// treats the interface as dual. Early-bound calls therefore use vtable slots in exactly the
    /// declared order of members and accessors, after the IDispatch slots. Reordering, inserting or
    /// deleting any member, or swapping a getter and setter, sends calls to the wrong native
    /// function while still compiling.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("85A46C16-FD74-4AAC-A066-C3480770A8C5")]
    public interface SpellEditor___v0
    {

        /// <summary>
        /// InternalCall tells the runtime to supply the call stub itself rather than look for a
        /// managed body. The methods and accessors below carry the same attribute, as the COM
        /// import pattern requires.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030066)]
        void ClearUndoBuffer();
        /// <summary>
        /// The range is passed as two ints defaulting to 0 and int.MaxValue, so omitting them
        /// covers everything up to the largest representable position. The three bool flags marshal
        /// as VARIANT_BOOL by default in COM interop. C# bakes default values into each caller, so
        /// ReplaceAll("a","b") sends "a", "b", 0, 2147483647, false, false, false. The int result
        /// is whatever the control returns.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030067)]
        int ReplaceAll([In][MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In][MarshalAs(UnmanagedType.BStr)] string sChangeTo, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false);
        /// <summary>
        /// Uses the same range defaults and matching flags as ReplaceAll, plus bSelectWhenFound,
        /// which defaults to true. A plain Find("x") therefore also asks the control to select the
        /// hit. The bool result comes back from a VARIANT_BOOL.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030068)]
        bool Find([In][MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false, [In] bool bSelectWhenFound = true);
        /// <summary>
        /// The device-context handle is typed as a plain int, so an IntPtr obtained from managed
        /// drawing code must be converted before the call. bCompleteDocument defaults to true, so
        /// omitting it does not restrict printing to the selection.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030069)]
        void PrintSelection([In] int hDC, [In] bool bCompleteDocument = true);
        /// <summary>
        /// The amount is passed as an eDocumentUnits value, marshalled as its underlying integer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003006A)]
        void ExpandSelection([In] eDocumentUnits eHowMuch);
        /// <summary>
        /// The button is addressed by name as a BSTR. The same naming is used by the
        /// ToolButtonVisible indexer and by the custom tool-button methods.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003006B)]
        void CallToolButton([In][MarshalAs(UnmanagedType.BStr)] string sButtonName);
        /// <summary>
        /// DispId -550 is the standard OLE stock id for Refresh, so containers that invoke the
        /// stock refresh by that id reach this member.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(-550)]
        void Refresh();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003006C)]
        void SaveDocument([In][MarshalAs(UnmanagedType.BStr)] string sFName);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003006D)]
        void OpenDocument([In][MarshalAs(UnmanagedType.BStr)] string sFName);
        /// <summary>
        /// DispId -552 is the standard OLE stock id for the about box, which hosts can invoke
        /// without knowing the interface.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void ShowAboutBox();
        /// <summary>
        /// Every parameter is [In][Out] by ref, so the caller's current values are sent and then
        /// overwritten with the control's values on return. The bullet state comes back as
        /// eSelectionAttribute, not bool. sTabSettings crosses as a BSTR both ways, so the caller's
        /// variable ends up referring to a new string object.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003006E)]
        void GetSelectedParagraphAttributes([In][Out] ref eSelectionAttribute eBullet, [In][Out] ref eAlignmentAttribute eAlignment, [In][Out] ref eSpacingAttribute eSpacing, [In][Out] ref int nFirstLineIndent, [In][Out] ref int nFollowingLinesIndentOffset, [In][Out] ref int nRightIndent, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sTabSettings);
        /// <summary>
        /// Unlike the getter, the bullet is a bool here, so an eSelectionAttribute read by
        /// GetSelectedParagraphAttributes cannot be passed straight back. The three indents travel
        /// together with bSetIndents, and the control decides what they mean when that flag is
        /// false.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003006F)]
        void SetSelectedParagraphAttributes([In] bool bBullet, [In] eAlignmentAttribute eAlignment, [In] eSpacingAttribute eSpacing, [In] int nFirstLineIndent, [In] int nFollowingLinesIndentOffset, [In] int nRightIndent, [In] bool bSetIndents, [In][MarshalAs(UnmanagedType.BStr)] string sTabSettings);
        /// <summary>
        /// Eleven by-ref values are read in one call. There are seven attribute states, then font
        /// name and size, both as strings, then the text and back colours. The ComAliasName
        /// OLE_COLOR tag is informational; the colours marshal as raw 32-bit unsigned values.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030070)]
        void GetSelectedFontAttributes([In][Out] ref eSelectionAttribute eBold, [In][Out] ref eSelectionAttribute eItalic, [In][Out] ref eSelectionAttribute eUnderline, [In][Out] ref eSelectionAttribute eStrikeThru, [In][Out] ref eSelectionAttribute eSubscript, [In][Out] ref eSelectionAttribute eSuperscript, [In][Out] ref eSelectionAttribute eProtected, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFontName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFontSize, [Out][In] [ComAliasName("stdole.OLE_COLOR")] ref uint colorText, [Out][In] [ComAliasName("stdole.OLE_COLOR")] ref uint colorBack);
        /// <summary>
        /// Takes the same eleven values as the getter but with bool flags in place of
        /// eSelectionAttribute. Callers must collapse each state to true or false. Font size is
        /// still a string.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030071)]
        void SetSelectedFontAttributes([In] bool bBold, [In] bool bItalic, [In] bool bUnderline, [In] bool bStrikeThru, [In] bool bSubscript, [In] bool bSuperscript, [In] bool bProtected, [In][MarshalAs(UnmanagedType.BStr)] string sFontName, [In][MarshalAs(UnmanagedType.BStr)] string sFontSize, [In] [ComAliasName("stdole.OLE_COLOR")] uint colorText, [In] [ComAliasName("stdole.OLE_COLOR")] uint colorBack);
        /// <summary>
        /// Both ints are in/out by ref, so their initial values are sent and replaced.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030072)]
        void GetSelection([In][Out] ref int nStart, [In][Out] ref int nEnd);
        /// <summary>
        /// Pass the same two positions that GetSelection returns to restore a saved selection.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030073)]
        void SetSelection([In] int nStart, [In] int nEnd);
        /// <summary>
        /// Both colour parameters default to the same constant, 0x7fffffff, so a call that omits
        /// them sends exactly that value for each. The bools default to false.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030074)]
        void SelectionIntoLink([In] bool bBold = false, [In][ComAliasName("stdole.OLE_COLOR")] uint colorFore = 0x7fffffff, [In][ComAliasName("stdole.OLE_COLOR")] uint colorBack = 0x7fffffff, [In] bool bUndoConversion = false);
        /// <summary>
        /// The method shares its name with its return type, which C# allows. The result is an
        /// interface pointer that the runtime wraps in a callable wrapper. Index defaults to 0.
        /// OLEObjectCount reports how many entries the control holds.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030075)]
        OLEObject OLEObject([In] int Index = 0);
        /// <summary>
        /// Every argument is optional, and C# fills omitted ones at the call site. A bare call
        /// therefore sends position 0, two empty BSTRs, false and
        /// eObjectAspect.seObjectAspectContent. The control decides which of ProgID or File it
        /// uses.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030076)]
        void OLEObjectInsert([In] int CharPos = 0, [In][MarshalAs(UnmanagedType.BStr)] string ProgID = "", [In][MarshalAs(UnmanagedType.BStr)] string File = "", [In] bool Activate = false, [In] eObjectAspect InitialAspect = eObjectAspect.seObjectAspectContent);
        /// <summary>
        /// Takes an int selector in the same form as OLEObject's Index. Removing an entry can
        /// change what later indexes refer to, as seen through OLEObjectCount.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030077)]
        void OLEObjectRemove([In] int nWhichObject);
        /// <summary>
        /// This is one of three ways to add a custom button. This one passes a StdPicture
        /// interface. AddCustomToolbuttonFname passes a file name, and AddCustomTBStdPic passes an
        /// int picture number.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030078)]
        void AddCustomToolbutton([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In][MarshalAs(UnmanagedType.Interface)] stdole.StdPicture picButtonImage);
        /// <summary>
        /// The words go across as one BSTR. How the control splits them is decided inside the
        /// control.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030079)]
        void AddWordsToCustom([In][MarshalAs(UnmanagedType.BStr)] string sNewWords);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003007A)]
        void CheckSpellingNow();
        /// <summary>
        /// The string is in/out by ref. .NET strings are immutable, so the control's result arrives
        /// as a new string assigned to the caller's variable, and the original object is left
        /// unchanged.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003007B)]
        void CheckString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sToCheck);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003007C)]
        void ClearBaseDictionary();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003007D)]
        void ClearCustomDictionary();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003007E)]
        void ClearIgnoreList();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003007F)]
        void IgnoreAll([In][MarshalAs(UnmanagedType.BStr)] string sToIgnore);
        /// <summary>
        /// bAppendToExisting has no default here, so callers must state it. LoadCCD and
        /// LoadAutoTypeFromFile default their equivalent flag to true.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030080)]
        void LoadCustomDictionary([In][MarshalAs(UnmanagedType.BStr)] string sFileName, [In] bool bAppendToExisting);
        /// <summary>
        /// Takes a single BSTR, in the same form as AddWordsToCustom.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030081)]
        void RemoveWordsFromDictionary([In][MarshalAs(UnmanagedType.BStr)] string sWords);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030082)]
        void SetFocusToMe();
        /// <summary>
        /// Pairs with LoadCustomDictionary and the CustomDictionaryFileName property. All three
        /// take a file name as a BSTR.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030083)]
        void SaveCustomDictionary([In][MarshalAs(UnmanagedType.BStr)] string sFileName);
        /// <summary>
        /// Each property repeats its DispId on both accessors, and the getter and setter take two
        /// consecutive vtable slots in declared order. [param: In] marks the setter's value as
        /// input only. The bool marshals as VARIANT_BOOL.
        /// </summary>
        [DispId(0x68030065)]
        bool AllowReturnChar {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030065)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030065)] [param: In]set;
}
        [DispId(0x68030064)]
        bool AllowTabChar {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030064)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030064)] [param: In]set;
}
        /// <summary>
        /// Both accessors carry FHidden, copying the type library's flag so the property does not
        /// appear in browsers. The CLR does not act on TypeLibFunc flags.
        /// </summary>
        [DispId(0x68030063)]
        string LicenseKey {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(0x68030063)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(0x68030063)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030062)]
        bool FlatToolbars {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030062)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030062)] [param: In]set;
}
        /// <summary>
        /// SelectedTextRTF, SelTextRTF and SelRTF each have their own DispId and their own vtable
        /// slots. They are separate members even though their names overlap, so none of them may be
        /// removed as a duplicate.
        /// </summary>
        [DispId(0x68030061)]
        string SelectedTextRTF {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030061)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030061)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// The bindable, request-edit, display-bind and immediate-bind flags record the type
        /// library's data-binding metadata. They are informational to the runtime and change
        /// nothing in how the call is made.
        /// </summary>
        [DispId(0x68030060)]
        string TextRTF {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [DispId(0x68030060)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030060)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// DispId 0 is DISPID_VALUE, so late-bound callers that read or assign the object's default
        /// value reach this string property.
        /// </summary>
        [DispId(0)]
        string Text {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [DispId(0)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// OLEObjectCount has only a getter, so it takes a single vtable slot. Adding a setter
        /// would shift every later member.
        /// </summary>
        [DispId(0x6803005F)]
        int OLEObjectCount {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803005F)] get;
}
        [DispId(0x6803005E)]
        string SelectedText {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803005E)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005E)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// The value marshals as the underlying integer of eDragDropBehaviorTypes.
        /// </summary>
        [DispId(0x6803005D)]
        eDragDropBehaviorTypes DragDropBehavior {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005D)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005D)] [param: In]set;
}
        [DispId(0x6803005C)]
        bool AutoHandleURLs {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005C)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005C)] [param: In]set;
}
        /// <summary>
        /// DispId -504 is the stock BorderStyle id, which hosts use for their standard border
        /// property.
        /// </summary>
        [DispId(-504)]
        eBorderStyles BorderStyle {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-504)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-504)] [param: In]set;
}
        [DispId(0x6803005B)]
        bool ShowToolBar {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005B)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005B)] [param: In]set;
}
        /// <summary>
        /// IndexerName makes C# emit this indexer as a parameterised property named
        /// ToolButtonVisible. C# code writes editor["name"], while late-bound or VB callers use
        /// ToolButtonVisible("name"). The getter takes the BSTR name. The setter takes the name and
        /// then the bool value.
        /// </summary>
        [IndexerName("ToolButtonVisible")]
        [DispId(0x6803005A)]
        bool this[[In][MarshalAs(UnmanagedType.BStr)] string sName] {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803005A)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803005A)] [param: In]set;
}
        [DispId(0x68030059)]
        bool ShowFileToolButtons {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030059)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030059)] [param: In]set;
}
        [DispId(0x68030058)]
        bool ShowFontBar {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030058)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030058)] [param: In]set;
}
        [DispId(0x68030057)]
        bool ShowStatusBar {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030057)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030057)] [param: In]set;
}
        /// <summary>
        /// StatusBarCaption is a plain BSTR property. StatusBarDisplayItems, next, is typed
        /// eStatusBarItems and marshals as its integer value.
        /// </summary>
        [DispId(0x68030056)]
        string StatusBarCaption {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030056)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030056)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030055)]
        eStatusBarItems StatusBarDisplayItems {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030055)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030055)] [param: In]set;
}
        /// <summary>
        /// Holds the dictionary file name as a BSTR. The method pair LoadCustomDictionary and
        /// SaveCustomDictionary also takes a file name explicitly.
        /// </summary>
        [DispId(0x68030054)]
        string CustomDictionaryFileName {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030054)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030054)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030053)]
        bool CheckOnFocusLoss {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030053)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030053)] [param: In]set;
}
        [DispId(0x68030052)]
        bool AllowCancel {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030052)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030052)] [param: In]set;
}
        [DispId(0x68030051)]
        bool AllowAddToCustom {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030051)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030051)] [param: In]set;
}
        /// <summary>
        /// The action marshals as the underlying integer of eDoneAction.
        /// </summary>
        [DispId(0x68030050)]
        eDoneAction DoneAction {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030050)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030050)] [param: In]set;
}
        [DispId(0x6803004F)]
        bool IgnoreAllCaps {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004F)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004F)] [param: In]set;
}
        [DispId(0x6803004E)]
        bool IgnoreWithNumbers {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004E)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004E)] [param: In]set;
}
        [DispId(0x6803004D)]
        bool IgnoreInternetAddrs {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004D)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004D)] [param: In]set;
}
        [DispId(0x6803004C)]
        bool AutoHandleErrors {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004C)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004C)] [param: In]set;
}
        [DispId(0x6803004B)]
        bool SuggestCorrections {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004B)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004B)] [param: In]set;
}
        [DispId(0x6803004A)]
        bool PassiveChecking {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004A)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803004A)] [param: In]set;
}
        /// <summary>
        /// The colour is a raw 32-bit OLE_COLOR carried in a uint. The ComAliasName on the property
        /// and both accessors keeps the type library alias and does not alter marshalling.
        /// </summary>
        [DispId(0x68030049)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint PassiveCheckColor {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030049)] [return: ComAliasName("stdole.OLE_COLOR")]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030049)] [param: In][param: ComAliasName("stdole.OLE_COLOR")]set;
}
        [DispId(0x68030048)]
        bool IgnoreCase {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030048)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030048)] [param: In]set;
}
        [DispId(0x68030047)]
        bool ReadOnly {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030047)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030047)] [param: In]set;
}
        /// <summary>
        /// DispId -501 is the stock BackColor id. As with the other colours here, the value is a
        /// uint OLE_COLOR.
        /// </summary>
        [DispId(-501)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BackColor {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-501)] [return: ComAliasName("stdole.OLE_COLOR")]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-501)] [param: In][param: ComAliasName("stdole.OLE_COLOR")]set;
}
        /// <summary>
        /// DispId -514 is the stock Enabled id.
        /// </summary>
        [DispId(-514)]
        bool Enabled {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-514)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-514)] [param: In]set;
}
        /// <summary>
        /// Modified has a getter and a setter, so callers can both read the flag and reset it.
        /// </summary>
        [DispId(0x68030046)]
        bool Modified {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030046)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030046)] [param: In]set;
}
        [DispId(0x68030045)]
        string FileName {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030045)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030045)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030044)]
        bool HideSelection {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030044)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030044)] [param: In]set;
}
        /// <summary>
        /// DispId -515 is the stock hWnd id. The handle is read-only and returned as a 32-bit int.
        /// </summary>
        [DispId(-515)]
        int hWnd {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(-515)] get;
}
        [DispId(0x68030043)]
        int MaxLength {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030043)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030043)] [param: In]set;
}
        /// <summary>
        /// The icon crosses as an interface pointer to an OLE StdPicture, which requires the stdole
        /// interop types.
        /// </summary>
        [DispId(0x68030042)]
        stdole.StdPicture MouseIcon {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030042)] [return: MarshalAs(UnmanagedType.Interface)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030042)] [param: In][param: MarshalAs(UnmanagedType.Interface)]set;
}
        /// <summary>
        /// The type comes from the VB runtime's VBRUN library and marshals as its integer value.
        /// </summary>
        [DispId(0x68030041)]
        VBRUN.MousePointerConstants MousePointer {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030041)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030041)] [param: In]set;
}
        /// <summary>
        /// This variant takes a picture file name as a BSTR instead of a StdPicture.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030085)]
        void AddCustomToolbuttonFname([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In][MarshalAs(UnmanagedType.BStr)] string sPictureFName);
        /// <summary>
        /// Each call sends one key phrase and its replacement. NumAutoTypePairs and GetAutoTypePair
        /// read the stored pairs back, and ClearAutoTypePairs empties them.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030086)]
        void AddAutoTypePair([In][MarshalAs(UnmanagedType.BStr)] string sKeyPhrase, [In][MarshalAs(UnmanagedType.BStr)] string sReplacement);
        /// <summary>
        /// Margins go in the order left, right, top, bottom. A twip is a twentieth of a point, so a
        /// one-inch margin is 1440. GetPrintMarginsInTwips returns them in the same order.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030087)]
        void SetPrintMarginsInTwips([In] int nLeftMargin, [In] int nRightMargin, [In] int nTopMargin, [In] int nBottomMargin);
        /// <summary>
        /// Eight values go in a fixed order: four header and footer texts, then the header font
        /// name and size, then the footer font name and size. Sizes are whole points.
        /// GetPrintHeadersAndFooters uses the identical order by ref.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x60030088)]
        void SetPrintHeadersAndFooters([In][MarshalAs(UnmanagedType.BStr)] string sFirstPageHeader, [In][MarshalAs(UnmanagedType.BStr)] string sFirstPageFooter, [In][MarshalAs(UnmanagedType.BStr)] string sRemainingPagesHeader, [In][MarshalAs(UnmanagedType.BStr)] string sRemainingPagesFooter, [In][MarshalAs(UnmanagedType.BStr)] string sHeaderFontName, [In] int nHeaderFontSizeInPoints, [In][MarshalAs(UnmanagedType.BStr)] string sFooterFontName, [In] int nFooterFontSizeInPoints);
        /// <summary>
        /// The value marshals as a VARIANT because of MarshalAs Struct. Callers receive a boxed
        /// object and can assign any type the VARIANT marshaller accepts. The added FDefaultBind
        /// and FUiDefault flags are type library metadata only.
        /// </summary>
        [DispId(0x68030084)]
        object TextRTFMemo {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FUiDefault | TypeLibFuncFlags.FDefaultBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [DispId(0x68030084)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FUiDefault | TypeLibFuncFlags.FDefaultBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [DispId(0x68030084)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x6003009F)]
        void ShowTheCaret();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A0)]
        void HideTheCaret();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A1)]
        void MoveCaretToEnd();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A2)]
        void MoveCaretToStart();
        /// <summary>
        /// The four ints are in/out by ref, in the same left, right, top, bottom order as
        /// SetPrintMarginsInTwips.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A3)]
        void GetPrintMarginsInTwips([In][Out] ref int nLeftMargin, [In][Out] ref int nRightMargin, [In][Out] ref int nTopMargin, [In][Out] ref int nBottomMargin);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A4)]
        void ShowPageSetup();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A5)]
        void ShowPrintPreview();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A6)]
        void ShowPrintDialog();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A7)]
        void InsertPageBreak();
        /// <summary>
        /// The four bools apply to the texts set by SetPrintHeadersAndFooters, with bold and italic
        /// for the header first and then the footer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A8)]
        void SetPrintHeadersAndFootersStyle([In] bool bBoldHeader, [In] bool bItalicHeader, [In] bool bBoldFooter, [In] bool bItalicFooter);
        /// <summary>
        /// Zoom is given as a ratio of two ints rather than a percentage. For example, 3 and 2
        /// express a 3:2 ratio.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300A9)]
        void SetZoomLevel([In] int nRatioNumerator, [In] int nRatioDenominator);
        /// <summary>
        /// Returns the ratio through two in/out ints, matching SetZoomLevel's argument order.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300AA)]
        void GetZoomLevel([In][Out] ref int nRatioNumerator, [In][Out] ref int nRatioDenominator);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300AB)]
        void SelectNone();
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300AC)]
        void SelectAll();
        /// <summary>
        /// Three indent properties expose single int values for the selection.
        /// GetSelectedParagraphAttributes returns related indents in one call.
        /// </summary>
        [DispId(0x6803009E)]
        int SelRightIndent {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803009E)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803009E)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In]set;
}
        [DispId(0x6803009D)]
        int SelHangingIndent {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803009D)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803009D)] [param: In]set;
}
        [DispId(0x6803009C)]
        int SelIndent {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803009C)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803009C)] [param: In]set;
}
        [DispId(0x6803009B)]
        bool ShowRuler {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803009B)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803009B)] [param: In]set;
}
        /// <summary>
        /// SelTextHTML and SelectedTextHTML are distinct members with distinct DispIds and slots,
        /// and neither may be dropped as a duplicate.
        /// </summary>
        [DispId(0x6803009A)]
        string SelTextHTML {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803009A)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803009A)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030099)]
        string SelectedTextHTML {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030099)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030099)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030098)]
        string TextHTML {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030098)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030098)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030097)]
        int SelNumberingStyle {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030097)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030097)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In]set;
}
        /// <summary>
        /// DispId -512 is the stock Font id. The font crosses as an OLE StdFont interface pointer.
        /// </summary>
        [DispId(-512)]
        stdole.StdFont Font {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-512)] [return: MarshalAs(UnmanagedType.Interface)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(-512)] [param: In][param: MarshalAs(UnmanagedType.Interface)]set;
}
        [DispId(0x68030096)]
        string SelTextRTF {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030096)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030096)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x68030095)]
        string SelText {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030095)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030095)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// This and the following Sel properties typed as object marshal as VARIANTs. A getter can
        /// return any boxed type the control produces, so callers should check the runtime type
        /// before casting.
        /// </summary>
        [DispId(0x68030094)]
        object SelCharOffset {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030094)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030094)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x68030093)]
        object SelAlignment {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030093)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030093)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x68030092)]
        object SelBullet {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030092)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030092)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x68030091)]
        object SelColor {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030091)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030091)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x68030090)]
        object SelBackColor {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030090)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030090)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x6803008F)]
        object SelFontSize {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803008F)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803008F)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x6803008E)]
        object SelFontName {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803008E)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803008E)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x6803008D)]
        object SelBold {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803008D)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803008D)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x6803008C)]
        object SelItalic {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803008C)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803008C)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x6803008B)]
        object SelUnderline {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803008B)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803008B)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x6803008A)]
        object SelStrikethru {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x6803008A)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x6803008A)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x68030089)]
        object SelProtected {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x68030089)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x68030089)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        /// <summary>
        /// Both folders go across as BSTRs in a single call, the open folder first and the save
        /// folder second.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300B9)]
        void SetInitialFolders([In][MarshalAs(UnmanagedType.BStr)] string sOpenFolder, [In][MarshalAs(UnmanagedType.BStr)] string sSaveFolder);
        /// <summary>
        /// Unlike LoadAutoTypeFromFile, the append flag here has no default and must be passed.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300BA)]
        void LoadAutoTypeFromReg([In][MarshalAs(UnmanagedType.BStr)] string sAppName, [In] bool bAppendToExisting);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300BB)]
        void SaveAutoTypeToReg([In][MarshalAs(UnmanagedType.BStr)] string sAppName);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300BC)]
        void ShowAutoTypeDialog();
        /// <summary>
        /// nWhich selects an entry, and the key and replacement come back through in/out BSTRs.
        /// NumAutoTypePairs gives the number of entries.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300BD)]
        void GetAutoTypePair([In] int nWhich, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sKeyCode, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sReplaceWith);
        /// <summary>
        /// The picture is chosen by an int number instead of a file or a StdPicture.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300BE)]
        void AddCustomTBStdPic([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In] int nWhichPicture);
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300BF)]
        void ClearAutoTypePairs();
        [DispId(0x680300B8)]
        string HTMLImgDir {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B8)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B8)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x680300B7)]
        bool ShowHTMLinDlgs {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B7)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B7)] [param: In]set;
}
        [DispId(0x680300B6)]
        bool PrintTBShowsDlg {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B6)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B6)] [param: In]set;
}
        [DispId(0x680300B5)]
        string FontbarLayout {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B5)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B5)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x680300B4)]
        string ToolbarLayout {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B4)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B4)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// NumAutoTypePairs is read-only, so it takes a single vtable slot.
        /// </summary>
        [DispId(0x680300B3)]
        int NumAutoTypePairs {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x680300B3)] get;
}
        [DispId(0x680300B2)]
        string SelRTF {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x680300B2)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B2)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// SelStart and SelLength are separate properties from the start and end pair used by
        /// GetSelection and SetSelection, each with its own DispIds.
        /// </summary>
        [DispId(0x680300B1)]
        int SelStart {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B1)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B1)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In]set;
}
        [DispId(0x680300B0)]
        int SelLength {[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x680300B0)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300B0)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In]set;
}
        [DispId(0x680300AF)]
        string FontName {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300AF)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300AF)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        /// <summary>
        /// FontName is a string, but FontSize is a VARIANT, so a read yields a boxed value whose
        /// type the control chooses.
        /// </summary>
        [DispId(0x680300AE)]
        object FontSize {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300AE)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300AE)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        [DispId(0x680300AD)]
        object SelNumberingTab {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300AD)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [DispId(0x680300AD)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        /// <summary>
        /// The image is referenced by file name. The InsertImagesAsObjects property, next, is a
        /// separate flag on the control.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300C4)]
        void InsertImageFName([In][MarshalAs(UnmanagedType.BStr)] string sImageFName);
        [DispId(0x680300C3)]
        bool InsertImagesAsObjects {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C3)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C3)] [param: In]set;
}
        /// <summary>
        /// NumPrintablePages is read-only and takes a single vtable slot.
        /// </summary>
        [DispId(0x680300C2)]
        int NumPrintablePages {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C2)] get;
}
        [DispId(0x680300C1)]
        int InitialPageNumber {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C1)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C1)] [param: In]set;
}
        [DispId(0x680300C0)]
        bool AllowPaste {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C0)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C0)] [param: In]set;
}
        /// <summary>
        /// The recordset crosses as an ADODB interface pointer, so callers need the ADODB interop
        /// types to supply one. The MergeFieldStart and MergeFieldEnd strings are separate
        /// properties on the control.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300CA)]
        void MergeWithRecordset([In][MarshalAs(UnmanagedType.Interface)] ADODB.Recordset rsMerge);
        /// <summary>
        /// The three counts are returned through in/out ints in a single call.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300CB)]
        void GetDocumentInfo([In][Out] ref int nNumChars, [In][Out] ref int nNumParagraphs, [In][Out] ref int nNumWords);
        /// <summary>
        /// bAppendToExisting defaults to true here, so a call with only a file name sends true.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300CC)]
        void LoadCCD([In][MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);
        /// <summary>
        /// The printer is named as a BSTR rather than given as a device-context int as in
        /// PrintSelection. bCompleteDocument likewise defaults to true.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300CD)]
        void PrintSelectionToNamedPrinter([In][MarshalAs(UnmanagedType.BStr)] string sPrinterName, [In] bool bCompleteDocument = true);
        /// <summary>
        /// TextDOC is another whole-document string property with its own DispId, alongside Text,
        /// TextRTF and TextHTML.
        /// </summary>
        [DispId(0x680300C9)]
        string TextDOC {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C9)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C9)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x680300C8)]
        string MergeFieldStart {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C8)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C8)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x680300C7)]
        string MergeFieldEnd {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C7)] [return: MarshalAs(UnmanagedType.BStr)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C7)] [param: In][param: MarshalAs(UnmanagedType.BStr)]set;
}
        [DispId(0x680300C6)]
        bool AllowPopupMenu {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C6)] get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C6)] [param: In]set;
}
        /// <summary>
        /// The value marshals as a VARIANT, like the other object-typed Sel properties.
        /// </summary>
        [DispId(0x680300C5)]
        object SelNumberingStart {[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C5)] [return: MarshalAs(UnmanagedType.Struct)]get;[MethodImplAttribute(MethodImplOptions.InternalCall)] [DispId(0x680300C5)] [param: In][param: MarshalAs(UnmanagedType.Struct)]set;
}
        /// <summary>
        /// All eight parameters are in/out by ref, in exactly the order used by
        /// SetPrintHeadersAndFooters. The strings return as new string objects assigned to the
        /// caller's variables.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300CE)]
        void GetPrintHeadersAndFooters([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFirstPageHeader, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFirstPageFooter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesHeader, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesFooter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sHeaderFontName, [In][Out] ref int nHeaderFontSizeInPoints, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFooterFontName, [In][Out] ref int nFooterFontSizeInPoints);
        /// <summary>
        /// The XML is passed as one BSTR, an alternative input to MergeWithRecordset.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300CF)]
        void MergeWithXML([In][MarshalAs(UnmanagedType.BStr)] string sXML);
        /// <summary>
        /// Each call passes a single caption as a BSTR.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300D0)]
        void AddPopupMenuItem([In][MarshalAs(UnmanagedType.BStr)] string sMenuCaption);
        /// <summary>
        /// bAppendToExisting defaults to true here, unlike LoadAutoTypeFromReg, where the flag is
        /// required.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300D1)]
        void LoadAutoTypeFromFile([In][MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);
        /// <summary>
        /// This is the file counterpart of SaveAutoTypeToReg. As the last declared member it
        /// occupies the final vtable slot, so any member added later must follow it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(0x600300D2)]
        void SaveAutoTypeToFile([In][MarshalAs(UnmanagedType.BStr)] string sFName);
    }
}

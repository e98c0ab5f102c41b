/*
 * Wraps a COM rich-text editor with spell checking as a managed class. Creating it with new
 * creates the COM object whose class ID is in the Guid attribute. Every method is extern with
 * InternalCall, so the runtime forwards each call to the matching slot on that object; none sets
 * PreserveSig, so a failing HRESULT reaches the caller as an exception rather than a return code.
 * Results come back as return values or through ref parameters, which the caller must initialize
 * first. Events from the object reach .NET handlers through the source interface named in
 * ComSourceInterfaces, whose string is a null-separated list of interface names ending in a double
 * null.
 */
namespace MeltaTo {
    
    
    /// <summary>
    /// SpellEditor Coclass
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("MeltaTo.__SpellEditor\0\0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(32)))]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Runtime.InteropServices.Guid("AAF83940-A35C-11D4-A134-0050DABA79F3")]
    public partial class SpellEditorClass : _SpellEditor, SpellEditor, __SpellEditor_Event, IRichEditOleCallback, IObjectSafety {
        /// <summary>
        /// These three attributes pattern every scriptable method below: extern plus InternalCall
        /// means there is no managed body, and the DispId is the number that late-bound IDispatch
        /// callers use to find the method, so it must stay in step with the COM object's type
        /// library or late-bound calls reach the wrong member or fail.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809446)]
        public virtual extern void ClearUndoBuffer();
        
        /// <summary>
        /// Both strings are marshaled as BSTRs. The range defaults run from 0 to 2147483647, which
        /// is int.MaxValue, the largest start and end an int can hold. Default values are bound
        /// where the call is written, so changing one here affects a caller only after that caller
        /// is rebuilt. The result is an int, unlike Find, which returns bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809447)]
        public virtual extern int ReplaceAll([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sWhatToFind, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sChangeTo, [System.Runtime.InteropServices.InAttribute()] int nStart = 0, [System.Runtime.InteropServices.InAttribute()] int nEnd = 2147483647, [System.Runtime.InteropServices.InAttribute()] bool bWholeWord = false, [System.Runtime.InteropServices.InAttribute()] bool bMatchCase = false, [System.Runtime.InteropServices.InAttribute()] bool bMatchPattern = false);
        
        /// <summary>
        /// Takes the same search string, range and three match options as ReplaceAll, with the same
        /// defaults, so one set of caller settings can drive both. Only Find has bSelectWhenFound,
        /// and a call that omits it passes true. Each bool crosses the COM boundary as a
        /// VARIANT_BOOL, the default marshaling for bool in COM interop.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809448)]
        public virtual extern bool Find([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sWhatToFind, [System.Runtime.InteropServices.InAttribute()] int nStart = 0, [System.Runtime.InteropServices.InAttribute()] int nEnd = 2147483647, [System.Runtime.InteropServices.InAttribute()] bool bWholeWord = false, [System.Runtime.InteropServices.InAttribute()] bool bMatchCase = false, [System.Runtime.InteropServices.InAttribute()] bool bMatchPattern = false, [System.Runtime.InteropServices.InAttribute()] bool bSelectWhenFound = true);
        
        /// <summary>
        /// The device context arrives as a plain 32-bit int rather than an IntPtr.
        /// bCompleteDocument defaults to true, so PrintSelection(dc) passes true; a caller has to
        /// pass false explicitly to get the other behavior.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809449)]
        public virtual extern void PrintSelection([System.Runtime.InteropServices.InAttribute()] int hDC, [System.Runtime.InteropServices.InAttribute()] bool bCompleteDocument = true);
        
        /// <summary>
        /// The eDocumentUnits value is marshaled as its underlying integer. A cast lets any integer
        /// through, and with no managed body nothing on this side checks that it names a member of
        /// the enum.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809450)]
        public virtual extern void ExpandSelection([System.Runtime.InteropServices.InAttribute()] MeltaTo.eDocumentUnits eHowMuch);
        
        /// <summary>
        /// The button is chosen by a string name rather than an index. AddCustomToolbutton,
        /// AddCustomToolbuttonFname and AddCustomTBStdPic each also take an sName string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809451)]
        public virtual extern void CallToolButton([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sButtonName);
        
        /// <summary>
        /// -550 is one of the standard reserved dispatch IDs that OLE defines for Refresh, so hosts
        /// that call Refresh by that ID reach this method without looking up its name.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-550)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// The file name goes to the COM object as a BSTR, and the object resolves it. Any I/O
        /// failure it reports as an HRESULT surfaces here as a COMException, so callers that save
        /// to user-chosen paths need a try/catch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809452)]
        public virtual extern void SaveDocument([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName);
        
        /// <summary>
        /// Mirrors SaveDocument: the path is a BSTR handled entirely by the COM object, and a
        /// failure HRESULT becomes an exception in the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809453)]
        public virtual extern void OpenDocument([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName);
        
        /// <summary>
        /// -552 is the standard reserved dispatch ID for an About box, so container menus that
        /// invoke that ID reach this method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-552)]
        public virtual extern void ShowAboutBox();
        
        /// <summary>
        /// All seven arguments are ref with In and Out, so each must hold a value before the call
        /// and holds the object's value afterward. Bullet state comes back as an
        /// eSelectionAttribute, while SetSelectedParagraphAttributes takes a bool. A caller copying
        /// paragraph settings from one selection to another must therefore map the enum to a bool
        /// itself.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809454)]
        public virtual extern void GetSelectedParagraphAttributes([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eBullet, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eAlignmentAttribute eAlignment, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSpacingAttribute eSpacing, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nFirstLineIndent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nFollowingLinesIndentOffset, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nRightIndent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sTabSettings);
        
        /// <summary>
        /// Takes the getter's fields in the getter's order and adds bSetIndents just before
        /// sTabSettings; the getter has no counterpart for it. No parameter is optional, so a
        /// caller that wants to change one attribute must still supply the rest, typically values
        /// read first with GetSelectedParagraphAttributes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809455)]
        public virtual extern void SetSelectedParagraphAttributes([System.Runtime.InteropServices.InAttribute()] bool bBullet, [System.Runtime.InteropServices.InAttribute()] MeltaTo.eAlignmentAttribute eAlignment, [System.Runtime.InteropServices.InAttribute()] MeltaTo.eSpacingAttribute eSpacing, [System.Runtime.InteropServices.InAttribute()] int nFirstLineIndent, [System.Runtime.InteropServices.InAttribute()] int nFollowingLinesIndentOffset, [System.Runtime.InteropServices.InAttribute()] int nRightIndent, [System.Runtime.InteropServices.InAttribute()] bool bSetIndents, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTabSettings);
        
        /// <summary>
        /// Returns seven eSelectionAttribute values (bold through protected), the font name and
        /// size as BSTR text, and two colors as uint. ComAliasName only records that the type
        /// library calls these OLE_COLOR and does not change how they are marshaled. Every ref
        /// argument must be initialized before the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809456)]
        public virtual extern void GetSelectedFontAttributes([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eBold, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eItalic, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eUnderline, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eStrikeThru, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eSubscript, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eSuperscript, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref MeltaTo.eSelectionAttribute eProtected, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFontName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFontSize, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] ref uint colorText, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] ref uint colorBack);
        
        /// <summary>
        /// Mirrors the getter but takes plain bools where the getter returns eSelectionAttribute,
        /// so values read by the getter need converting before they can be passed back. The font
        /// size is text, for example "12", not a number. All eleven arguments are required.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809457)]
        public virtual extern void SetSelectedFontAttributes([System.Runtime.InteropServices.InAttribute()] bool bBold, [System.Runtime.InteropServices.InAttribute()] bool bItalic, [System.Runtime.InteropServices.InAttribute()] bool bUnderline, [System.Runtime.InteropServices.InAttribute()] bool bStrikeThru, [System.Runtime.InteropServices.InAttribute()] bool bSubscript, [System.Runtime.InteropServices.InAttribute()] bool bSuperscript, [System.Runtime.InteropServices.InAttribute()] bool bProtected, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFontName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFontSize, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint colorText, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint colorBack);
        
        /// <summary>
        /// Both ints are ref with In and Out, so locals such as int s = 0, e = 0 must be
        /// initialized before the call; afterwards they hold the values the object reports.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809458)]
        public virtual extern void GetSelection([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nStart, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nEnd);
        
        /// <summary>
        /// Takes the same two ints that GetSelection fills. A caller can save the pair from
        /// GetSelection and pass it back here after an operation that changes the selection.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809459)]
        public virtual extern void SetSelection([System.Runtime.InteropServices.InAttribute()] int nStart, [System.Runtime.InteropServices.InAttribute()] int nEnd);
        
        /// <summary>
        /// Both color defaults are 2147483647u, int.MaxValue held in a uint (0x7FFFFFFF); a caller
        /// that passes its own OLE_COLOR replaces them. bBold and bUndoConversion default to false,
        /// so SelectionIntoLink() with no arguments passes false, 0x7FFFFFFF, 0x7FFFFFFF and false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809460)]
        public virtual extern void SelectionIntoLink([System.Runtime.InteropServices.InAttribute()] bool bBold = false, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint colorFore = 2147483647u, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint colorBack = 2147483647u, [System.Runtime.InteropServices.InAttribute()] bool bUndoConversion = false);
        
        /// <summary>
        /// The return is marshaled as a COM interface, so the caller gets a runtime callable
        /// wrapper around the object's pointer. Index defaults to 0, so OLEObject() asks for the
        /// object at position 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809461)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern MeltaTo.OLEObject OLEObject([System.Runtime.InteropServices.InAttribute()] int Index = 0);
        
        /// <summary>
        /// Every parameter is optional, so OLEObjectInsert() passes position 0, two empty strings,
        /// Activate false and the seObjectAspectContent aspect. ProgID and File are separate BSTRs,
        /// and any choice between them is made by the COM object, not here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809462)]
        public virtual extern void OLEObjectInsert([System.Runtime.InteropServices.InAttribute()] int CharPos = 0, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgID = "", [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string File = "", [System.Runtime.InteropServices.InAttribute()] bool Activate = false, [System.Runtime.InteropServices.InAttribute()] MeltaTo.eObjectAspect InitialAspect = MeltaTo.eObjectAspect.seObjectAspectContent);
        
        /// <summary>
        /// Takes an int position like OLEObject's Index but has no default, so the caller must
        /// always name the object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809463)]
        public virtual extern void OLEObjectRemove([System.Runtime.InteropServices.InAttribute()] int nWhichObject);
        
        /// <summary>
        /// The image travels as a stdole.StdPicture interface pointer, so the caller needs an OLE
        /// picture object and a reference to the stdole assembly. AddCustomToolbuttonFname takes a
        /// picture file name instead, and AddCustomTBStdPic takes an int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809464)]
        public virtual extern void AddCustomToolbutton([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTooltip, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.StdPicture picButtonImage);
        
        /// <summary>
        /// The managed side passes one BSTR however many words it holds, so any splitting into
        /// separate words happens inside the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809465)]
        public virtual extern void AddWordsToCustom([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sNewWords);
        
        /// <summary>
        /// Takes nothing and returns nothing, so the managed caller learns of the outcome only
        /// through the object's later state or an exception from a failure HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809466)]
        public virtual extern void CheckSpellingNow();
        
        /// <summary>
        /// The string is ref with In and Out as a BSTR: the runtime sends the caller's text in and
        /// turns the BSTR that comes back into a new managed string. The caller's variable may
        /// therefore refer to a different string afterwards, while other references to the original
        /// string keep the old text.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809467)]
        public virtual extern void CheckString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sToCheck);
        
        /// <summary>
        /// Takes no arguments; ClearCustomDictionary and ClearIgnoreList are separate calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809468)]
        public virtual extern void ClearBaseDictionary();
        
        /// <summary>
        /// Takes no arguments; words added through AddWordsToCustom or LoadCustomDictionary are
        /// handled by the COM object, and this call carries no managed state of its own.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809469)]
        public virtual extern void ClearCustomDictionary();
        
        /// <summary>
        /// Takes no arguments; the words given to IgnoreAll are held by the COM object, not by this
        /// class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809470)]
        public virtual extern void ClearIgnoreList();
        
        /// <summary>
        /// Passes one BSTR. This class keeps no managed copy of ignored words, so ClearIgnoreList
        /// is the only way shown here to reset them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809471)]
        public virtual extern void IgnoreAll([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sToIgnore);
        
        /// <summary>
        /// Unlike LoadCCD and LoadAutoTypeFromFile, whose bAppendToExisting defaults to true, this
        /// flag has no default and must always be passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809472)]
        public virtual extern void LoadCustomDictionary([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFileName, [System.Runtime.InteropServices.InAttribute()] bool bAppendToExisting);
        
        /// <summary>
        /// Like AddWordsToCustom, it takes one BSTR, and any splitting into words is left to the
        /// COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809473)]
        public virtual extern void RemoveWordsFromDictionary([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sWords);
        
        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809474)]
        public virtual extern void SetFocusToMe();
        
        /// <summary>
        /// The path is a BSTR the COM object resolves; a write failure reported as an HRESULT
        /// becomes an exception here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809475)]
        public virtual extern void SaveCustomDictionary([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFileName);
        
        /// <summary>
        /// Takes the picture as a file name string rather than a StdPicture. The COM object opens
        /// the file, so any path error surfaces as an exception from this call rather than from
        /// managed file code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809477)]
        public virtual extern void AddCustomToolbuttonFname([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTooltip, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sPictureFName);
        
        /// <summary>
        /// Both strings are BSTRs. Pairs added here can be read back by index with GetAutoTypePair
        /// and removed with ClearAutoTypePairs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809478)]
        public virtual extern void AddAutoTypePair([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sKeyPhrase, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sReplacement);
        
        /// <summary>
        /// Margins are in twips, 1440 to the inch, and ordered left, right, top, bottom. For
        /// example, (1440, 1440, 720, 720) requests one-inch side margins and half-inch top and
        /// bottom margins.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809479)]
        public virtual extern void SetPrintMarginsInTwips([System.Runtime.InteropServices.InAttribute()] int nLeftMargin, [System.Runtime.InteropServices.InAttribute()] int nRightMargin, [System.Runtime.InteropServices.InAttribute()] int nTopMargin, [System.Runtime.InteropServices.InAttribute()] int nBottomMargin);
        
        /// <summary>
        /// Takes four texts (first-page header and footer, then the other pages' header and
        /// footer), then a font name and an int point size for the header and then for the footer.
        /// Point sizes are ints, so fractional sizes such as 10.5 cannot be expressed.
        /// GetPrintHeadersAndFooters returns the same eight values in the same order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809480)]
        public virtual extern void SetPrintHeadersAndFooters([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFirstPageHeader, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFirstPageFooter, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sRemainingPagesHeader, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sRemainingPagesFooter, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sHeaderFontName, [System.Runtime.InteropServices.InAttribute()] int nHeaderFontSizeInPoints, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFooterFontName, [System.Runtime.InteropServices.InAttribute()] int nFooterFontSizeInPoints);
        
        /// <summary>
        /// Takes no arguments; HideTheCaret is the paired call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809503)]
        public virtual extern void ShowTheCaret();
        
        /// <summary>
        /// Takes no arguments; ShowTheCaret is the paired call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809504)]
        public virtual extern void HideTheCaret();
        
        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809505)]
        public virtual extern void MoveCaretToEnd();
        
        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809506)]
        public virtual extern void MoveCaretToStart();
        
        /// <summary>
        /// Uses the order of SetPrintMarginsInTwips: left, right, top, bottom. All four are ref, so
        /// they must be initialized before the call. To convert to inches, divide by 1440.0: a
        /// returned 720 is 0.5 inch, while integer division would give 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809507)]
        public virtual extern void GetPrintMarginsInTwips([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nLeftMargin, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nRightMargin, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nTopMargin, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nBottomMargin);
        
        /// <summary>
        /// Opens UI owned by the COM object and returns nothing; settings chosen there are kept by
        /// the object, and GetPrintMarginsInTwips can read the margins afterward.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809508)]
        public virtual extern void ShowPageSetup();
        
        /// <summary>
        /// Returns nothing to managed code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809509)]
        public virtual extern void ShowPrintPreview();
        
        /// <summary>
        /// Returns nothing to managed code; unlike PrintSelection and PrintSelectionToNamedPrinter,
        /// no printer or device context is passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809510)]
        public virtual extern void ShowPrintDialog();
        
        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809511)]
        public virtual extern void InsertPageBreak();
        
        /// <summary>
        /// Four bools, bold and italic for the header and then for the footer, each marshaled as a
        /// VARIANT_BOOL; all are required.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809512)]
        public virtual extern void SetPrintHeadersAndFootersStyle([System.Runtime.InteropServices.InAttribute()] bool bBoldHeader, [System.Runtime.InteropServices.InAttribute()] bool bItalicHeader, [System.Runtime.InteropServices.InAttribute()] bool bBoldFooter, [System.Runtime.InteropServices.InAttribute()] bool bItalicFooter);
        
        /// <summary>
        /// The zoom is passed as two ints rather than one fraction, so no floating-point value
        /// crosses the COM boundary.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809513)]
        public virtual extern void SetZoomLevel([System.Runtime.InteropServices.InAttribute()] int nRatioNumerator, [System.Runtime.InteropServices.InAttribute()] int nRatioDenominator);
        
        /// <summary>
        /// Both ints are ref and must be initialized. To get a single factor, divide as double: 3
        /// and 2 give 1.5, while integer division would give 1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809514)]
        public virtual extern void GetZoomLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nRatioNumerator, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nRatioDenominator);
        
        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809515)]
        public virtual extern void SelectNone();
        
        /// <summary>
        /// Takes no arguments; after it, GetSelection reports the range the object then holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809516)]
        public virtual extern void SelectAll();
        
        /// <summary>
        /// Both folders are BSTRs and both are required; a caller that wants to change only one
        /// must still pass a value for the other.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809529)]
        public virtual extern void SetInitialFolders([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sOpenFolder, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sSaveFolder);
        
        /// <summary>
        /// Unlike LoadAutoTypeFromFile, bAppendToExisting has no default here. Passing the same
        /// sAppName that was given to SaveAutoTypeToReg is how a caller reads back what it saved.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809530)]
        public virtual extern void LoadAutoTypeFromReg([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sAppName, [System.Runtime.InteropServices.InAttribute()] bool bAppendToExisting);
        
        /// <summary>
        /// The name is one BSTR; LoadAutoTypeFromReg takes the same kind of name to load the pairs
        /// back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809531)]
        public virtual extern void SaveAutoTypeToReg([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sAppName);
        
        /// <summary>
        /// Takes no arguments and returns nothing to managed code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809532)]
        public virtual extern void ShowAutoTypeDialog();
        
        /// <summary>
        /// nWhich goes in by value, and the two strings are ref with In and Out. They must be
        /// definitely assigned before the call, even if only to null, and afterward hold the pair
        /// the object returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809533)]
        public virtual extern void GetAutoTypePair([System.Runtime.InteropServices.InAttribute()] int nWhich, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sKeyCode, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sReplaceWith);
        
        /// <summary>
        /// The picture is chosen by an int rather than a file name or StdPicture. Nothing on the
        /// managed side checks the range of that int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809534)]
        public virtual extern void AddCustomTBStdPic([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTooltip, [System.Runtime.InteropServices.InAttribute()] int nWhichPicture);
        
        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809535)]
        public virtual extern void ClearAutoTypePairs();
        
        /// <summary>
        /// The image file name is a BSTR that the COM object opens; a load failure surfaces as an
        /// exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809540)]
        public virtual extern void InsertImageFName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sImageFName);
        
        /// <summary>
        /// The recordset is passed as an ADODB interface pointer, so callers need the ADODB interop
        /// reference. The caller's recordset object is handed to the COM object rather than read on
        /// the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809546)]
        public virtual extern void MergeWithRecordset([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ADODB.Recordset rsMerge);
        
        /// <summary>
        /// All three counts are ref ints that must be initialized before the call and hold the
        /// object's counts after it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809547)]
        public virtual extern void GetDocumentInfo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nNumChars, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nNumParagraphs, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nNumWords);
        
        /// <summary>
        /// bAppendToExisting defaults to true, unlike LoadCustomDictionary, where the same flag is
        /// required.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809548)]
        public virtual extern void LoadCCD([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName, [System.Runtime.InteropServices.InAttribute()] bool bAppendToExisting = true);
        
        /// <summary>
        /// Chooses the printer by name rather than by device context and shares PrintSelection's
        /// bCompleteDocument default of true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809549)]
        public virtual extern void PrintSelectionToNamedPrinter([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sPrinterName, [System.Runtime.InteropServices.InAttribute()] bool bCompleteDocument = true);
        
        /// <summary>
        /// Returns the eight values of SetPrintHeadersAndFooters in the same order, all as ref. The
        /// five strings and two ints must be assigned before the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809550)]
        public virtual extern void GetPrintHeadersAndFooters([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFirstPageHeader, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFirstPageFooter, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sRemainingPagesHeader, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sRemainingPagesFooter, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sHeaderFontName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nHeaderFontSizeInPoints, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFooterFontName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int nFooterFontSizeInPoints);
        
        /// <summary>
        /// The XML arrives as a single BSTR; any parsing happens inside the COM object, so
        /// malformed input surfaces as an exception from this call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809551)]
        public virtual extern void MergeWithXML([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sXML);
        
        /// <summary>
        /// Only a caption is passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809552)]
        public virtual extern void AddPopupMenuItem([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sMenuCaption);
        
        /// <summary>
        /// bAppendToExisting defaults to true, unlike LoadAutoTypeFromReg, where it has no default.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809553)]
        public virtual extern void LoadAutoTypeFromFile([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName, [System.Runtime.InteropServices.InAttribute()] bool bAppendToExisting = true);
        
        /// <summary>
        /// Writes to the named file through the COM object; SaveAutoTypeToReg is the registry
        /// counterpart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809554)]
        public virtual extern void SaveAutoTypeToFile([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName);
        
        /// <summary>
        /// From here the methods have no DispId because they belong to IRichEditOleCallback and
        /// IObjectSafety, which are called through their interface slots, not by dispatch ID. A
        /// rich edit control calls IRichEditOleCallback methods on its registered callback; this
        /// one hands back a new IStorage through the ref argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetNewStorage([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref IStorage lplpstg);
        
        /// <summary>
        /// The callback fills the frame and document window interfaces and the OLEINPLACEFRAMEINFO
        /// structure, all ref, for in-place activation of an embedded object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetInPlaceContext([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref IOleInPlaceFrame lplpFrame, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref IOleInPlaceUIWindow lplpDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref OLEINPLACEFRAMEINFO lpFrameInfo);
        
        /// <summary>
        /// fShow is an int flag in the Win32 style, not a bool, so it is passed as 0 or nonzero.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ShowContainerUI([System.Runtime.InteropServices.InAttribute()] int fShow);
        
        /// <summary>
        /// Receives the class ID by ref, the storage for the object being inserted and cp, the
        /// character position, as an int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void QueryInsertObject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref UUID lpclsid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IStorage lpstg, [System.Runtime.InteropServices.InAttribute()] int cp);
        
        /// <summary>
        /// Receives the IOleObject being deleted as an interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeleteObject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOleObject lpoleobj);
        
        /// <summary>
        /// The clipboard format number is ref as a short, so the callback can change it. reco,
        /// fReally and hMetaPict are plain ints passed by value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void QueryAcceptData([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IDataObject lpdataobj, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short lpcfFormat, [System.Runtime.InteropServices.InAttribute()] int reco, [System.Runtime.InteropServices.InAttribute()] int fReally, [System.Runtime.InteropServices.InAttribute()] int hMetaPict);
        
        /// <summary>
        /// fEnterMode is an int flag in the Win32 style rather than a bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ContextSensitiveHelp([System.Runtime.InteropServices.InAttribute()] int fEnterMode);
        
        /// <summary>
        /// The character range is a CHARRANGE passed by ref, and the data object comes back through
        /// the ref IDataObject argument; reco is an int passed by value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetClipboardData([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref CHARRANGE lpchrg, [System.Runtime.InteropServices.InAttribute()] int reco, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref IDataObject lplpdataobj);
        
        /// <summary>
        /// fDrag and grfKeyState go in by value, and the effect is read and written through the ref
        /// int pdwEffect.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetDragDropEffect([System.Runtime.InteropServices.InAttribute()] int fDrag, [System.Runtime.InteropServices.InAttribute()] int grfKeyState, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int pdwEffect);
        
        /// <summary>
        /// seltype arrives as a short, the range as a ref CHARRANGE, and the menu handle goes out
        /// through the ref int lphmenu.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetContextMenu([System.Runtime.InteropServices.InAttribute()] short seltype, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOleObject lpoleobj, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref CHARRANGE lpchrg, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int lphmenu);
        
        /// <summary>
        /// This IObjectSafety method returns the supported and enabled option masks through the two
        /// ref ints for the interface that riid identifies.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetInterfaceSafetyOptions([System.Runtime.InteropServices.InAttribute()] int riid, [System.Runtime.InteropServices.InAttribute()] ref int pdwSupportedOptions, [System.Runtime.InteropServices.InAttribute()] ref int pdwEnabledOptions);
        
        /// <summary>
        /// Under IObjectSafety, dwOptionsSetMask picks which option bits to change and
        /// dwEnabledOptions gives their new values. For example, mask 0x3 with enabled 0x1 turns
        /// bit 0 on and bit 1 off, and leaves every bit outside the mask as it was.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetInterfaceSafetyOptions([System.Runtime.InteropServices.InAttribute()] int riid, [System.Runtime.InteropServices.InAttribute()] int dwOptionsSetMask, [System.Runtime.InteropServices.InAttribute()] int dwEnabledOptions);
    }
}

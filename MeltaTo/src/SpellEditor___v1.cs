/*
 * Declares the managed view of a COM rich-text editing control with spelling, printing, merge and
 * toolbar features, so .NET code can drive an existing COM object through a runtime-callable
 * wrapper. No member has a managed body: the runtime forwards each call to the COM object,
 * matching it by dispatch id for late binding and by declaration position for early-bound vtable
 * calls. Text, file names and formatting go out as BSTR strings, VARIANTs, enums and OLE colors.
 * Results come back as return values or through in/out reference parameters, which the caller must
 * initialize before the call.
 */
namespace MeltaTo
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using stdole;
    using VBRUN;
    using ADODB;

    /// <summary>
    /// ComImport tells the runtime this interface is implemented by a COM object, so casting a
    /// wrapper to it triggers QueryInterface with the Guid. If the component does not answer that
    /// interface id, the cast throws InvalidCastException. There is no InterfaceType attribute, so
    /// the interface defaults to dual. Member order here therefore defines the vtable slots, and
    /// inserting, removing or reordering members shifts every later slot and breaks early-bound
    /// calls. FHidden only hides the interface from type-library browsers.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("A6D7C9B1-6AE8-47C8-ACA6-E2A823E4D061")]
    public interface SpellEditor___v1
    {
        /// <summary>
        /// Each method carries InternalCall and a DispId. The id must equal the one in the
        /// component's type library, because IDispatch::Invoke and late-bound callers find the
        /// member by that number. Without PreserveSig, a failing HRESULT from any call surfaces in
        /// .NET as a COMException instead of a return code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809446)]
        void ClearUndoBuffer();
        /// <summary>
        /// Both search strings are marshaled as BSTRs, and the int result is passed back unchanged
        /// from the component. If a caller omits the range, the defaults are 0 and int.MaxValue.
        /// For example, ReplaceAll("a", "b") sends the range 0 through 2147483647 with three false
        /// flags. These defaults are compiled into each calling site, so editing them here only
        /// affects callers that are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809447)]
        int ReplaceAll([In, MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In, MarshalAs(UnmanagedType.BStr)] string sChangeTo, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false);
        /// <summary>
        /// This is the only search flag that defaults to true; the other three default to false.
        /// Every bool on this interface crosses as a VARIANT_BOOL, where true is -1 and false is 0.
        /// The marshaler converts both ways, so C# code still sees ordinary true and false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809448)]
        bool Find([In, MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false, [In] bool bSelectWhenFound = true);
        /// <summary>
        /// The device context is declared as a 32-bit int, so callers pass the handle value as an
        /// int. bCompleteDocument defaults to true, so PrintSelection(hdc) sends true.
        /// PrintSelectionToNamedPrinter takes the same flag with the same default but names a
        /// printer instead of passing a handle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809449)]
        void PrintSelection([In] int hDC, [In] bool bCompleteDocument = true);
        /// <summary>
        /// The enum argument is sent by value as its underlying integer, so any integer cast to
        /// eDocumentUnits reaches the component unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809450)]
        void ExpandSelection([In] eDocumentUnits eHowMuch);
        /// <summary>
        /// The button is identified only by a BSTR name. The ToolButtonVisible indexer and the
        /// three AddCustom toolbutton methods identify buttons by a string name in the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809451)]
        void CallToolButton([In, MarshalAs(UnmanagedType.BStr)] string sButtonName);
        /// <summary>
        /// -550 is the stock OLE dispatch id for Refresh. Containers that invoke the standard
        /// refresh id reach this method without knowing a component-specific number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-550)]
        void Refresh();
        /// <summary>
        /// SaveDocument and OpenDocument take only a path string. Any failure the component reports
        /// through its HRESULT arrives as a COMException, so callers that need to recover wrap
        /// these calls in try/catch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809452)]
        void SaveDocument([In, MarshalAs(UnmanagedType.BStr)] string sFName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809453)]
        void OpenDocument([In, MarshalAs(UnmanagedType.BStr)] string sFName);
        /// <summary>
        /// -552 is the stock OLE dispatch id for the About box, the same one containers use for
        /// their own About command.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-552)]
        void ShowAboutBox();
        /// <summary>
        /// Every argument is [In, Out] by ref, so C# requires each variable to be assigned before
        /// the call. The current values are sent to the component, and whatever it writes back
        /// replaces them. sTabSettings comes back as a new BSTR-backed string that replaces the
        /// caller's reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809454)]
        void GetSelectedParagraphAttributes([In, Out] ref eSelectionAttribute eBullet, [In, Out] ref eAlignmentAttribute eAlignment, [In, Out] ref eSpacingAttribute eSpacing, [In, Out] ref int nFirstLineIndent, [In, Out] ref int nFollowingLinesIndentOffset, [In, Out] ref int nRightIndent, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sTabSettings);
        /// <summary>
        /// The setter takes plain values, and its bullet argument is a bool while the getter
        /// reports an eSelectionAttribute. A read-modify-write round trip must therefore map that
        /// enum value to a bool before passing it back. bSetIndents is a separate flag sent
        /// alongside the three indent values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809455)]
        void SetSelectedParagraphAttributes([In] bool bBullet, [In] eAlignmentAttribute eAlignment, [In] eSpacingAttribute eSpacing, [In] int nFirstLineIndent, [In] int nFollowingLinesIndentOffset, [In] int nRightIndent, [In] bool bSetIndents, [In, MarshalAs(UnmanagedType.BStr)] string sTabSettings);
        /// <summary>
        /// All eleven values are in/out refs. Seven style states come back as eSelectionAttribute,
        /// the font name and font size both come back as strings, and both colors come back as uint
        /// OLE_COLOR values. Callers that need a numeric size must parse sFontSize themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809456)]
        void GetSelectedFontAttributes([In, Out] ref eSelectionAttribute eBold, [In, Out] ref eSelectionAttribute eItalic, [In, Out] ref eSelectionAttribute eUnderline, [In, Out] ref eSelectionAttribute eStrikeThru, [In, Out] ref eSelectionAttribute eSubscript, [In, Out] ref eSelectionAttribute eSuperscript, [In, Out] ref eSelectionAttribute eProtected, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sFontName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sFontSize, [In, Out, ComAliasName("stdole.OLE_COLOR")] ref uint colorText, [In, Out, ComAliasName("stdole.OLE_COLOR")] ref uint colorBack);
        /// <summary>
        /// The style switches are plain bools here, unlike the getter's enum states. ComAliasName
        /// only records in metadata that the uint colors are OLE_COLOR; the marshaler still passes
        /// each one as a 32-bit unsigned value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809457)]
        void SetSelectedFontAttributes([In] bool bBold, [In] bool bItalic, [In] bool bUnderline, [In] bool bStrikeThru, [In] bool bSubscript, [In] bool bSuperscript, [In] bool bProtected, [In, MarshalAs(UnmanagedType.BStr)] string sFontName, [In, MarshalAs(UnmanagedType.BStr)] string sFontSize, [In, ComAliasName("stdole.OLE_COLOR")] uint colorText, [In, ComAliasName("stdole.OLE_COLOR")] uint colorBack);
        /// <summary>
        /// Both positions come back through refs, for example int s = 0, e = 0;
        /// editor.GetSelection(ref s, ref e);. Because the parameters are [In, Out], the starting
        /// zeros are also sent to the component before it overwrites them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809458)]
        void GetSelection([In, Out] ref int nStart, [In, Out] ref int nEnd);
        /// <summary>
        /// SetSelection takes a start and an end position, whereas SelStart and SelLength take a
        /// start and a length. Callers switching between the two forms must convert their values
        /// accordingly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809459)]
        void SetSelection([In] int nStart, [In] int nEnd);
        /// <summary>
        /// Both color parameters default to 0x7FFFFFFF, which is 2147483647 as a uint, so omitting
        /// them sends that exact value for each color. bBold and bUndoConversion default to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809460)]
        void SelectionIntoLink([In] bool bBold = false, [In, ComAliasName("stdole.OLE_COLOR")] uint colorFore = 0x7FFFFFFF, [In, ComAliasName("stdole.OLE_COLOR")] uint colorBack = 0x7FFFFFFF, [In] bool bUndoConversion = false);
        /// <summary>
        /// The returned interface pointer is wrapped in a runtime-callable wrapper that holds a COM
        /// reference until it is collected or released with Marshal.ReleaseComObject. Index
        /// defaults to 0, so OLEObject() asks for index 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809461)]
        [return: MarshalAs(UnmanagedType.Interface)]
        OLEObject OLEObject([In] int Index = 0);
        /// <summary>
        /// Every parameter here is optional. CharPos defaults to 0, ProgID and File to empty
        /// strings, Activate to false, and InitialAspect to seObjectAspectContent. Named arguments
        /// let callers set only the ones they need, for example OLEObjectInsert(File: path).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809462)]
        void OLEObjectInsert([In] int CharPos = 0, [In, MarshalAs(UnmanagedType.BStr)] string ProgID = "", [In, MarshalAs(UnmanagedType.BStr)] string File = "", [In] bool Activate = false, [In] eObjectAspect InitialAspect = eObjectAspect.seObjectAspectContent);
        /// <summary>
        /// OLEObjectRemove takes its index with no default, unlike OLEObject, so every call must
        /// name the object it removes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809463)]
        void OLEObjectRemove([In] int nWhichObject);
        /// <summary>
        /// This is the first of three ways to add a custom button. Here the image is passed as a
        /// StdPicture interface; AddCustomToolbuttonFname passes a picture file name instead, and
        /// AddCustomTBStdPic passes an int selector.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809464)]
        void AddCustomToolbutton([In, MarshalAs(UnmanagedType.BStr)] string sName, [In, MarshalAs(UnmanagedType.BStr)] string sTooltip, [In, MarshalAs(UnmanagedType.Interface)] StdPicture picButtonImage);
        /// <summary>
        /// The new words travel as a single BSTR. This interface does not split or validate that
        /// string before passing it on.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809465)]
        void AddWordsToCustom([In, MarshalAs(UnmanagedType.BStr)] string sNewWords);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809466)]
        void CheckSpellingNow();
        /// <summary>
        /// The text is passed by in/out ref, so after the call the caller's variable may point to a
        /// different string written by the component. Callers should read the variable again rather
        /// than keep the original reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809467)]
        void CheckString([In, Out, MarshalAs(UnmanagedType.BStr)] ref string sToCheck);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809468)]
        void ClearBaseDictionary();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809469)]
        void ClearCustomDictionary();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809470)]
        void ClearIgnoreList();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809471)]
        void IgnoreAll([In, MarshalAs(UnmanagedType.BStr)] string sToIgnore);
        /// <summary>
        /// bAppendToExisting has no default here and must always be given. LoadCCD and
        /// LoadAutoTypeFromFile, by contrast, default their append flag to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809472)]
        void LoadCustomDictionary([In, MarshalAs(UnmanagedType.BStr)] string sFileName, [In] bool bAppendToExisting);
        /// <summary>
        /// The words travel as a single BSTR, just as in AddWordsToCustom.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809473)]
        void RemoveWordsFromDictionary([In, MarshalAs(UnmanagedType.BStr)] string sWords);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809474)]
        void SetFocusToMe();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809475)]
        void SaveCustomDictionary([In, MarshalAs(UnmanagedType.BStr)] string sFileName);
        /// <summary>
        /// Each property maps to a propget entry and, when it has a setter, a propput entry, and
        /// both share the property's DispId. [param: In] on a setter marks the incoming value as
        /// input only.
        /// </summary>
        [DispId(1745027173)]
        bool AllowReturnChar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027172)]
        bool AllowTabChar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Both accessors are flagged FHidden in the type library. That keeps the property out of
        /// object browsers but does not stop code from calling it.
        /// </summary>
        [DispId(1745027171)]
        string LicenseKey { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027170)]
        bool FlatToolbars { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// FNonBrowsable keeps this property out of design-time property browsers. Runtime get and
        /// set calls are unaffected, and the same holds for every other property with this flag.
        /// </summary>
        [DispId(1745027169)]
        string SelectedTextRTF { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// These type-library flags mark TextRTF for data binding. FBindable and FDisplayBind
        /// expose it as bindable, FRequestEdit means the control asks the container's OnRequestEdit
        /// before changing it, and FImmediateBind asks for notification on every change.
        /// </summary>
        [DispId(1745027168)]
        string TextRTF { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// DispId 0 is the OLE standard DISPID_VALUE, which makes Text the default member.
        /// Late-bound callers that use the object itself as a value read or write Text.
        /// </summary>
        [DispId(0)]
        string Text { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// OLEObjectCount has only a getter, so no propput slot exists and assigning to it does not
        /// compile.
        /// </summary>
        [DispId(1745027167)]
        int OLEObjectCount { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; }
        [DispId(1745027166)]
        string SelectedText { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// The enum value crosses as its underlying integer in both directions.
        /// </summary>
        [DispId(1745027165)]
        eDragDropBehaviorTypes DragDropBehavior { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027164)]
        bool AutoHandleURLs { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// -504 is the stock dispatch id for BorderStyle. It is repeated on both accessors so each
        /// accessor is bound to that standard id.
        /// </summary>
        [DispId(-504)]
        eBorderStyles BorderStyle { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-504)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-504)] [param: In] set; }
        [DispId(1745027163)]
        bool ShowToolBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// IndexerName exposes this indexer as a parameterized property named ToolButtonVisible. In
        /// C# it is written editor["SomeButton"] = false, while late-bound and other COM clients
        /// see a property called ToolButtonVisible that takes a name.
        /// </summary>
        [DispId(1745027162)]
        [IndexerName("ToolButtonVisible")]
        bool this[[In, MarshalAs(UnmanagedType.BStr)] string sName] { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027161)]
        bool ShowFileToolButtons { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027160)]
        bool ShowFontBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027159)]
        bool ShowStatusBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// The caption is marshaled as a BSTR in both directions. StatusBarDisplayItems, which
        /// follows, is an enum that crosses as its underlying integer.
        /// </summary>
        [DispId(1745027158)]
        string StatusBarCaption { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027157)]
        eStatusBarItems StatusBarDisplayItems { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027156)]
        string CustomDictionaryFileName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027155)]
        bool CheckOnFocusLoss { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027154)]
        bool AllowCancel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027153)]
        bool AllowAddToCustom { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027152)]
        eDoneAction DoneAction { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027151)]
        bool IgnoreAllCaps { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027150)]
        bool IgnoreWithNumbers { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027149)]
        bool IgnoreInternetAddrs { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027148)]
        bool AutoHandleErrors { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027147)]
        bool SuggestCorrections { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027146)]
        bool PassiveChecking { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// ComAliasName appears on the property and on both accessors so type-library tools see
        /// OLE_COLOR everywhere. The value itself is still a plain uint.
        /// </summary>
        [DispId(1745027145)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint PassiveCheckColor { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("stdole.OLE_COLOR")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        [DispId(1745027144)]
        bool IgnoreCase { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027143)]
        bool ReadOnly { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// -501 is the stock BackColor dispatch id. Like the other colors on this interface, the
        /// value is an OLE_COLOR carried as a uint.
        /// </summary>
        [DispId(-501)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BackColor { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-501)] [return: ComAliasName("stdole.OLE_COLOR")] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-501)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        /// <summary>
        /// -514 is the stock Enabled dispatch id, so containers that enable or disable controls
        /// through the standard id reach this property.
        /// </summary>
        [DispId(-514)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-514)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-514)] [param: In] set; }
        [DispId(1745027142)]
        bool Modified { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027141)]
        string FileName { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027140)]
        bool HideSelection { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// -515 is the stock hWnd dispatch id. The handle is read-only and typed as a 32-bit int.
        /// </summary>
        [DispId(-515)]
        int hWnd { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-515)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; }
        [DispId(1745027139)]
        int MaxLength { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// The icon crosses as a StdPicture interface pointer, so the getter returns a
        /// runtime-callable wrapper over the component's picture object.
        /// </summary>
        [DispId(1745027138)]
        StdPicture MouseIcon { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The cursor value uses the VBRUN MousePointerConstants enum, which is why the VBRUN
        /// import is needed.
        /// </summary>
        [DispId(1745027137)]
        MousePointerConstants MousePointer { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// AddCustomToolbuttonFname is the file-name variant of AddCustomToolbutton: the image is
        /// named by a path string instead of passed as a StdPicture.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809477)]
        void AddCustomToolbuttonFname([In, MarshalAs(UnmanagedType.BStr)] string sName, [In, MarshalAs(UnmanagedType.BStr)] string sTooltip, [In, MarshalAs(UnmanagedType.BStr)] string sPictureFName);
        /// <summary>
        /// The key phrase and its replacement go as two BSTRs. NumAutoTypePairs, GetAutoTypePair
        /// and ClearAutoTypePairs read back and reset the pairs this method adds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809478)]
        void AddAutoTypePair([In, MarshalAs(UnmanagedType.BStr)] string sKeyPhrase, [In, MarshalAs(UnmanagedType.BStr)] string sReplacement);
        /// <summary>
        /// The name gives the unit as twips, and a twip is 1/1440 inch. A one-inch left margin is
        /// therefore 1440 and a half inch is 720. The four margins are passed in left, right, top,
        /// bottom order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809479)]
        void SetPrintMarginsInTwips([In] int nLeftMargin, [In] int nRightMargin, [In] int nTopMargin, [In] int nBottomMargin);
        /// <summary>
        /// The eight arguments are passed in this order: four header and footer texts, then header
        /// font name and size, then footer font name and size. GetPrintHeadersAndFooters returns
        /// the same eight values through refs in the same order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809480)]
        void SetPrintHeadersAndFooters([In, MarshalAs(UnmanagedType.BStr)] string sFirstPageHeader, [In, MarshalAs(UnmanagedType.BStr)] string sFirstPageFooter, [In, MarshalAs(UnmanagedType.BStr)] string sRemainingPagesHeader, [In, MarshalAs(UnmanagedType.BStr)] string sRemainingPagesFooter, [In, MarshalAs(UnmanagedType.BStr)] string sHeaderFontName, [In] int nHeaderFontSizeInPoints, [In, MarshalAs(UnmanagedType.BStr)] string sFooterFontName, [In] int nFooterFontSizeInPoints);
        /// <summary>
        /// TextRTFMemo is marshaled as a VARIANT, so any VARIANT-compatible value can be assigned.
        /// Besides the binding flags it carries FDefaultBind and FUiDefault, which mark it as the
        /// default bound property and the default user-interface member.
        /// </summary>
        [DispId(1745027204)]
        object TextRTFMemo { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FUiDefault | TypeLibFuncFlags.FDefaultBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FImmediateBind | TypeLibFuncFlags.FNonBrowsable | TypeLibFuncFlags.FUiDefault | TypeLibFuncFlags.FDefaultBind | TypeLibFuncFlags.FDisplayBind | TypeLibFuncFlags.FRequestEdit | TypeLibFuncFlags.FBindable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809503)]
        void ShowTheCaret();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809504)]
        void HideTheCaret();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809505)]
        void MoveCaretToEnd();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809506)]
        void MoveCaretToStart();
        /// <summary>
        /// The four margins come back through refs in the same left, right, top, bottom order that
        /// SetPrintMarginsInTwips takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809507)]
        void GetPrintMarginsInTwips([In, Out] ref int nLeftMargin, [In, Out] ref int nRightMargin, [In, Out] ref int nTopMargin, [In, Out] ref int nBottomMargin);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809508)]
        void ShowPageSetup();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809509)]
        void ShowPrintPreview();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809510)]
        void ShowPrintDialog();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809511)]
        void InsertPageBreak();
        /// <summary>
        /// The four style switches are bools that cross as VARIANT_BOOL: bold and italic for the
        /// header first, then for the footer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809512)]
        void SetPrintHeadersAndFootersStyle([In] bool bBoldHeader, [In] bool bItalicHeader, [In] bool bBoldFooter, [In] bool bItalicFooter);
        /// <summary>
        /// Zoom is given as a ratio of two ints rather than a single percentage. For example,
        /// numerator 3 and denominator 2 describe a 3:2 ratio.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809513)]
        void SetZoomLevel([In] int nRatioNumerator, [In] int nRatioDenominator);
        /// <summary>
        /// Both ratio parts come back through refs, so the two variables must be initialized before
        /// the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809514)]
        void GetZoomLevel([In, Out] ref int nRatioNumerator, [In, Out] ref int nRatioDenominator);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809515)]
        void SelectNone();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809516)]
        void SelectAll();
        /// <summary>
        /// SelRightIndent, SelHangingIndent and SelIndent are plain ints with FNonBrowsable
        /// accessors, so they are available at runtime only.
        /// </summary>
        [DispId(1745027230)]
        int SelRightIndent { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027229)]
        int SelHangingIndent { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027228)]
        int SelIndent { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027227)]
        bool ShowRuler { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// SelTextHTML and SelectedTextHTML have separate dispatch ids, and each is bound
        /// independently. TextHTML and SelNumberingStyle, which follow, likewise have their own
        /// ids.
        /// </summary>
        [DispId(1745027226)]
        string SelTextHTML { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027225)]
        string SelectedTextHTML { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027224)]
        string TextHTML { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027223)]
        int SelNumberingStyle { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        /// <summary>
        /// -512 is the stock Font dispatch id. The value crosses as a StdFont interface pointer
        /// wrapped in a runtime-callable wrapper.
        /// </summary>
        [DispId(-512)]
        StdFont Font { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-512)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(-512)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(1745027222)]
        string SelTextRTF { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027221)]
        string SelText { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Typed as object and marshaled as a VARIANT, so the runtime type of the value is whatever
        /// VARIANT the component returns. Callers should test the type before casting rather than
        /// assume an int. The same holds for the Sel properties that follow.
        /// </summary>
        [DispId(1745027220)]
        object SelCharOffset { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027219)]
        object SelAlignment { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027218)]
        object SelBullet { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027217)]
        object SelColor { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027216)]
        object SelBackColor { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027215)]
        object SelFontSize { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027214)]
        object SelFontName { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027213)]
        object SelBold { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027212)]
        object SelItalic { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027211)]
        object SelUnderline { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027210)]
        object SelStrikethru { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027209)]
        object SelProtected { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        /// <summary>
        /// The folder for opening and the folder for saving are set together in one call, in that
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809529)]
        void SetInitialFolders([In, MarshalAs(UnmanagedType.BStr)] string sOpenFolder, [In, MarshalAs(UnmanagedType.BStr)] string sSaveFolder);
        /// <summary>
        /// The source is identified by the sAppName string. The append flag has no default here and
        /// must always be given; SaveAutoTypeToReg takes the same name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809530)]
        void LoadAutoTypeFromReg([In, MarshalAs(UnmanagedType.BStr)] string sAppName, [In] bool bAppendToExisting);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809531)]
        void SaveAutoTypeToReg([In, MarshalAs(UnmanagedType.BStr)] string sAppName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809532)]
        void ShowAutoTypeDialog();
        /// <summary>
        /// nWhich is sent by value, and both strings come back through refs. The two string
        /// variables must be assigned before the call, even if only to empty strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809533)]
        void GetAutoTypePair([In] int nWhich, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sKeyCode, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sReplaceWith);
        /// <summary>
        /// AddCustomTBStdPic is the third toolbutton variant: the picture is selected by an int
        /// rather than passed as a StdPicture or a file name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809534)]
        void AddCustomTBStdPic([In, MarshalAs(UnmanagedType.BStr)] string sName, [In, MarshalAs(UnmanagedType.BStr)] string sTooltip, [In] int nWhichPicture);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809535)]
        void ClearAutoTypePairs();
        /// <summary>
        /// HTMLImgDir is a BSTR property with a getter and a setter. The two booleans that follow
        /// cross as VARIANT_BOOL.
        /// </summary>
        [DispId(1745027256)]
        string HTMLImgDir { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027255)]
        bool ShowHTMLinDlgs { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027254)]
        bool PrintTBShowsDlg { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// FontbarLayout and ToolbarLayout are both plain BSTR properties with a getter and a
        /// setter.
        /// </summary>
        [DispId(1745027253)]
        string FontbarLayout { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027252)]
        string ToolbarLayout { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// NumAutoTypePairs is read-only and returns an int count reported by the component.
        /// </summary>
        [DispId(1745027251)]
        int NumAutoTypePairs { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; }
        [DispId(1745027250)]
        string SelRTF { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// SelStart and SelLength are ints set independently of each other. Together they express
        /// the same kind of range that SetSelection takes as start and end.
        /// </summary>
        [DispId(1745027249)]
        int SelStart { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027248)]
        int SelLength { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In] set; }
        [DispId(1745027247)]
        string FontName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// FontName is a string, but FontSize is a VARIANT-typed object, so reading FontSize can
        /// give different runtime types.
        /// </summary>
        [DispId(1745027246)]
        object FontSize { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(1745027245)]
        object SelNumberingTab { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        /// <summary>
        /// The image is named only by a file path. InsertImagesAsObjects, which follows, is a
        /// separate boolean property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809540)]
        void InsertImageFName([In, MarshalAs(UnmanagedType.BStr)] string sImageFName);
        [DispId(1745027267)]
        bool InsertImagesAsObjects { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// NumPrintablePages is read-only. InitialPageNumber, which follows, can be both read and
        /// set.
        /// </summary>
        [DispId(1745027266)]
        int NumPrintablePages { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(1745027265)]
        int InitialPageNumber { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(1745027264)]
        bool AllowPaste { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// The ADODB Recordset is passed as an interface pointer. A .NET caller must hand over an
        /// ADODB interop object, not a managed data set, and the component receives the wrapper's
        /// underlying COM reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809546)]
        void MergeWithRecordset([In, MarshalAs(UnmanagedType.Interface)] Recordset rsMerge);
        /// <summary>
        /// All three counts come back through [In, Out] refs in the order characters, paragraphs,
        /// words. Each variable must be initialized first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809547)]
        void GetDocumentInfo([In, Out] ref int nNumChars, [In, Out] ref int nNumParagraphs, [In, Out] ref int nNumWords);
        /// <summary>
        /// bAppendToExisting defaults to true here, so LoadCCD(path) sends true.
        /// LoadCustomDictionary requires its append flag explicitly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809548)]
        void LoadCCD([In, MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);
        /// <summary>
        /// This takes a printer name string instead of a device-context handle. bCompleteDocument
        /// has the same default of true as in PrintSelection.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809549)]
        void PrintSelectionToNamedPrinter([In, MarshalAs(UnmanagedType.BStr)] string sPrinterName, [In] bool bCompleteDocument = true);
        /// <summary>
        /// TextDOC is a BSTR property with a getter and a setter, separate from Text, TextRTF and
        /// TextHTML.
        /// </summary>
        [DispId(1745027273)]
        string TextDOC { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// MergeFieldStart and MergeFieldEnd are two independent BSTR properties, read and written
        /// separately.
        /// </summary>
        [DispId(1745027272)]
        string MergeFieldStart { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027271)]
        string MergeFieldEnd { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(1745027270)]
        bool AllowPopupMenu { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// SelNumberingStart is marshaled as a VARIANT but, unlike the other Sel properties,
        /// carries no FNonBrowsable flag, so it stays visible in property browsers.
        /// </summary>
        [DispId(1745027269)]
        object SelNumberingStart { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        /// <summary>
        /// All eight values are in/out refs, returned in the same order that
        /// SetPrintHeadersAndFooters takes them. The strings must be assigned and the two font
        /// sizes initialized before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809550)]
        void GetPrintHeadersAndFooters([In, Out, MarshalAs(UnmanagedType.BStr)] ref string sFirstPageHeader, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sFirstPageFooter, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesHeader, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesFooter, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sHeaderFontName, [In, Out] ref int nHeaderFontSizeInPoints, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sFooterFontName, [In, Out] ref int nFooterFontSizeInPoints);
        /// <summary>
        /// MergeWithXML takes the merge data as one BSTR string, whereas MergeWithRecordset takes
        /// an ADODB Recordset object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809551)]
        void MergeWithXML([In, MarshalAs(UnmanagedType.BStr)] string sXML);
        /// <summary>
        /// Only the caption string is passed. AllowPopupMenu, declared earlier, is a separate
        /// boolean property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809552)]
        void AddPopupMenuItem([In, MarshalAs(UnmanagedType.BStr)] string sMenuCaption);
        /// <summary>
        /// The append flag defaults to true, matching LoadCCD. SaveAutoTypeToFile below takes only
        /// the file name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809553)]
        void LoadAutoTypeFromFile([In, MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809554)]
        void SaveAutoTypeToFile([In, MarshalAs(UnmanagedType.BStr)] string sFName);
    }
}

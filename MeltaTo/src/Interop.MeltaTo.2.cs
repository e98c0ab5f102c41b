using global::System;
using global::System.Runtime.CompilerServices;
using global::System.Runtime.InteropServices;

namespace MeltaTo
{
    // These nine enums are declared again, with Guids and other members, in interop.MeltaTo.dll.cs;
    // that copy is the one built.
#if UNGUIDED_ENUM_REPEATS
    /// <summary>
    /// Enumeration SEDragDropBehaviorTypes
    /// </summary>
    public enum eDragDropBehaviorTypes
    {
        /// <summary>
        /// The host's enum values are implicit ordinals 0 to 4 and go over COM as plain integers,
        /// so inserting or reordering members changes what the control receives.
        /// </summary>
        DD_Both_CANMOVE_NO_DELETE,
        DD_Both_CANMOVE_CANDELETE,
        DD_Both_NOMOVE_NO_DELETE,
        DD_OLE_SOURCE_NONE,
        DD_OLE_TARGET_NONE
    }

    /// <summary>
    /// Enumeration SEDocumentUnits
    /// </summary>
    public enum eDocumentUnits
    {
        /// <summary>
        /// eWordUnit is 0 and eParagraphUnit is 1. ExpandSelection passes them as raw integers.
        /// </summary>
        eWordUnit,
        eParagraphUnit
    }

    /// <summary>
    /// Enumeration SEBorderStyles
    /// </summary>
    public enum eBorderStyles
    {
        /// <summary>
        /// seNoBorder is 0 and seFixedSingle is 1, read and written through the standard
        /// BorderStyle DispId (-504).
        /// </summary>
        seNoBorder,
        seFixedSingle
    }

    /// <summary>
    /// Enumeration SEDoneAction
    /// </summary>
    public enum eDoneAction
    {
        /// <summary>
        /// Ordinals 0 to 3 travel unchanged through DoneAction, so the member order is part of the
        /// contract.
        /// </summary>
        eNewSpellCheck,
        eSaveAsSpecified,
        eCopyOfCurrentFile,
        eDoNothing
    }

    /// <summary>
    /// Enumeration SEObjectAspectTypes
    /// </summary>
    public enum eObjectAspect
    {
        /// <summary>
        /// Ordinals 0 to 3 are passed as the InitialAspect of OLEObjectInsert, whose default is
        /// seObjectAspectContent (0).
        /// </summary>
        seObjectAspectContent,
        seObjectAspectThumbnail,
        seObjectAspectIcon,
        seObjectAspectIconInPlace
    }

    /// <summary>
    /// Enumeration SEStatusBarItems
    /// </summary>
    public enum eStatusBarItems
    {
        /// <summary>
        /// eNeither is 0, eCharacterCount is 1 and eLineNumber is 2, as used by
        /// StatusBarDisplayItems.
        /// </summary>
        eNeither,
        eCharacterCount,
        eLineNumber
    }

    /// <summary>
    /// Enumeration SESelectionAttribute
    /// </summary>
    public enum eSelectionAttribute
    {
        /// <summary>
        /// True is -1, the COM VARIANT_BOOL value, not 1. A result of 1 means the selection mixes
        /// both states, and 2 means the state could not be told. Comparing a result against C# true
        /// or false loses those two cases.
        /// </summary>
        seAttrTrue = -1,
        seAttrFalse = 0,
        seAttrVaries = 1,
        seAttrUnknown = 2
    }

    /// <summary>
    /// Enumeration SEAlignmentAttribute
    /// </summary>
    public enum eAlignmentAttribute
    {
        /// <summary>
        /// if seAttrFalse and others are true is mixed
        /// </summary>
        seLeft = -1,
        /// <summary>
        /// Because seLeft is fixed at -1, seCenter is 0 and seRight is 1. A zero therefore means
        /// centered, not a default or unset value.
        /// </summary>
        seCenter,
        seRight
    }

    /// <summary>
    /// Enumeration SESpacingAttribute
    /// </summary>
    public enum eSpacingAttribute
    {
        /// <summary>
        /// if seFalse and others are true is mixed
        /// </summary>
        eSingle,
        /// <summary>
        /// eSingle is 0, eOneAndHalf is 1 and eDouble is 2. Unlike alignment, no member is pinned
        /// to -1.
        /// </summary>
        eOneAndHalf,
        eDouble
    }
#endif

    /// <summary>
    /// The GUID must match the interface the control registers; without it the runtime cannot cast
    /// the control's COM object to this type. TypeLibType(16) is TypeLibTypeFlags.FHidden.
    /// </summary>
    [ComImport]
    [Guid("E6DCDFE5-8DDB-4207-81D4-4F37017A5BEC")]
    [TypeLibType(16)]
    public interface SpellEditor___v3
    {
        /// <summary>
        /// With no InterfaceType attribute this interface is dual, so early-bound calls go through
        /// the vtable in declaration order. Inserting, removing or reordering members shifts every
        /// later slot, even where the DispIds stay right.
        /// </summary>
        [DispId(1610809446)]
        void ClearUndoBuffer();

        /// <summary>
        /// The default nEnd is the largest int, so a call that leaves it out sets no upper bound
        /// smaller than int.MaxValue. The int return value is whatever the control hands back.
        /// </summary>
        [DispId(1610809447)]
        int ReplaceAll([In][MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In][MarshalAs(UnmanagedType.BStr)] string sChangeTo, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false);

        /// <summary>
        /// The optional defaults are compiled into each caller, so changing one here takes effect
        /// only after callers are rebuilt. By default the call searches from position 0 and selects
        /// the match.
        /// </summary>
        [DispId(1610809448)]
        bool Find([In][MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false, [In] bool bSelectWhenFound = true);

        /// <summary>
        /// The device-context handle travels as a 32-bit int. bCompleteDocument defaults to true.
        /// </summary>
        [DispId(1610809449)]
        void PrintSelection([In] int hDC, [In] bool bCompleteDocument = true);

        [DispId(1610809450)]
        void ExpandSelection([In] eDocumentUnits eHowMuch);

        [DispId(1610809451)]
        void CallToolButton([In][MarshalAs(UnmanagedType.BStr)] string sButtonName);

        /// <summary>
        /// -550 is the standard OLE DISPID for Refresh, so late-bound hosts find it by its
        /// well-known id.
        /// </summary>
        [DispId(-550)]
        void Refresh();

        [DispId(1610809452)]
        void SaveDocument([In][MarshalAs(UnmanagedType.BStr)] string sFName);

        [DispId(1610809453)]
        void OpenDocument([In][MarshalAs(UnmanagedType.BStr)] string sFName);

        /// <summary>
        /// -552 is the standard OLE DISPID for the About box.
        /// </summary>
        [DispId(-552)]
        void ShowAboutBox();

        /// <summary>
        /// Every argument is [In][Out] ref, so the caller's starting values are sent and then
        /// overwritten. Bullet state uses the -1/0/1/2 scheme of eSelectionAttribute.
        /// </summary>
        [DispId(1610809454)]
        void GetSelectedParagraphAttributes([In][Out] ref eSelectionAttribute eBullet, [In][Out] ref eAlignmentAttribute eAlignment, [In][Out] ref eSpacingAttribute eSpacing, [In][Out] ref int nFirstLineIndent, [In][Out] ref int nFollowingLinesIndentOffset, [In][Out] ref int nRightIndent, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sTabSettings);

        /// <summary>
        /// The bullet flag here is a plain bool, while the matching getter reports an
        /// eSelectionAttribute, so a mixed result cannot be written back as-is.
        /// </summary>
        [DispId(1610809455)]
        void SetSelectedParagraphAttributes([In] bool bBullet, [In] eAlignmentAttribute eAlignment, [In] eSpacingAttribute eSpacing, [In] int nFirstLineIndent, [In] int nFollowingLinesIndentOffset, [In] int nRightIndent, [In] bool bSetIndents, [In][MarshalAs(UnmanagedType.BStr)] string sTabSettings);

        /// <summary>
        /// The seven style flags come back as eSelectionAttribute, so a mixed selection reports
        /// seAttrVaries. Font size is a string, and colors are OLE_COLOR values carried as uint.
        /// </summary>
        [DispId(1610809456)]
        void GetSelectedFontAttributes([In][Out] ref eSelectionAttribute eBold, [In][Out] ref eSelectionAttribute eItalic, [In][Out] ref eSelectionAttribute eUnderline, [In][Out] ref eSelectionAttribute eStrikeThru, [In][Out] ref eSelectionAttribute eSubscript, [In][Out] ref eSelectionAttribute eSuperscript, [In][Out] ref eSelectionAttribute eProtected, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFontName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFontSize, [In][Out][ComAliasName("stdole.OLE_COLOR")] ref uint colorText, [In][Out][ComAliasName("stdole.OLE_COLOR")] ref uint colorBack);

        /// <summary>
        /// The setter takes plain bools and cannot express "leave mixed"; each flag is applied as
        /// given.
        /// </summary>
        [DispId(1610809457)]
        void SetSelectedFontAttributes([In] bool bBold, [In] bool bItalic, [In] bool bUnderline, [In] bool bStrikeThru, [In] bool bSubscript, [In] bool bSuperscript, [In] bool bProtected, [In][MarshalAs(UnmanagedType.BStr)] string sFontName, [In][MarshalAs(UnmanagedType.BStr)] string sFontSize, [In][ComAliasName("stdole.OLE_COLOR")] uint colorText, [In][ComAliasName("stdole.OLE_COLOR")] uint colorBack);

        /// <summary>
        /// Both positions are [In][Out] refs and are overwritten with the control's current
        /// selection bounds.
        /// </summary>
        [DispId(1610809458)]
        void GetSelection([In][Out] ref int nStart, [In][Out] ref int nEnd);

        [DispId(1610809459)]
        void SetSelection([In] int nStart, [In] int nEnd);

        /// <summary>
        /// Both color defaults are int.MaxValue in unsigned form and are sent whenever the argument
        /// is left out.
        /// </summary>
        [DispId(1610809460)]
        void SelectionIntoLink([In] bool bBold = false, [In][ComAliasName("stdole.OLE_COLOR")] uint colorFore = 2147483647u, [In][ComAliasName("stdole.OLE_COLOR")] uint colorBack = 2147483647u, [In] bool bUndoConversion = false);

        /// <summary>
        /// The return is marshaled as a COM interface pointer. Index defaults to 0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610809461)]
        OLEObject OLEObject([In] int Index = 0);

        /// <summary>
        /// ProgID and File default to empty strings, and InitialAspect to content view.
        /// </summary>
        [DispId(1610809462)]
        void OLEObjectInsert([In] int CharPos = 0, [In][MarshalAs(UnmanagedType.BStr)] string ProgID = "", [In][MarshalAs(UnmanagedType.BStr)] string File = "", [In] bool Activate = false, [In] eObjectAspect InitialAspect = eObjectAspect.seObjectAspectContent);

        [DispId(1610809463)]
        void OLEObjectRemove([In] int nWhichObject);

        /// <summary>
        /// The picture crosses as a stdole IPicture interface pointer.
        /// </summary>
        [DispId(1610809464)]
        void AddCustomToolbutton([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In][MarshalAs(UnmanagedType.Interface)] stdole.StdPicture picButtonImage);

        [DispId(1610809465)]
        void AddWordsToCustom([In][MarshalAs(UnmanagedType.BStr)] string sNewWords);

        [DispId(1610809466)]
        void CheckSpellingNow();

        /// <summary>
        /// The string is passed by reference, so the control may replace the caller's text with a
        /// changed copy.
        /// </summary>
        [DispId(1610809467)]
        void CheckString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sToCheck);

        [DispId(1610809468)]
        void ClearBaseDictionary();

        [DispId(1610809469)]
        void ClearCustomDictionary();

        [DispId(1610809470)]
        void ClearIgnoreList();

        [DispId(1610809471)]
        void IgnoreAll([In][MarshalAs(UnmanagedType.BStr)] string sToIgnore);

        [DispId(1610809472)]
        void LoadCustomDictionary([In][MarshalAs(UnmanagedType.BStr)] string sFileName, [In] bool bAppendToExisting);

        [DispId(1610809473)]
        void RemoveWordsFromDictionary([In][MarshalAs(UnmanagedType.BStr)] string sWords);

        [DispId(1610809474)]
        void SetFocusToMe();

        [DispId(1610809475)]
        void SaveCustomDictionary([In][MarshalAs(UnmanagedType.BStr)] string sFileName);

        [DispId(1745027173)]
        bool AllowReturnChar
        {
            [DispId(1745027173)]
            get;
            [param: In]
            [DispId(1745027173)]
            set;
        }

        [DispId(1745027172)]
        bool AllowTabChar
        {
            [DispId(1745027172)]
            get;
            [param: In]
            [DispId(1745027172)]
            set;
        }

        /// <summary>
        /// TypeLibFunc(64) is FHidden, which keeps this property out of type-library browsers. It
        /// stays callable.
        /// </summary>
        [DispId(1745027171)]
        string LicenseKey
        {
            [DispId(1745027171)]
            [TypeLibFunc(64)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027171)]
            [TypeLibFunc(64)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027170)]
        bool FlatToolbars
        {
            [DispId(1745027170)]
            get;
            [param: In]
            [DispId(1745027170)]
            set;
        }

        [DispId(1745027169)]
        string SelectedTextRTF
        {
            // TypeLibFunc(1024) is FNonBrowsable: it is hidden from property browsers but works at
            // run time. The same flag appears on many members below.
            [DispId(1745027169)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027169)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027168)]
        string TextRTF
        {
            // 5148 combines the Bindable, RequestEdit, DisplayBind, NonBrowsable and ImmediateBind
            // flags, which mark this property for data binding.
            [DispId(1745027168)]
            [TypeLibFunc(5148)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027168)]
            [TypeLibFunc(5148)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// DispId 0 makes Text the default member, so late-bound access to the control without a
        /// member name reads or writes this property.
        /// </summary>
        [DispId(0)]
        string Text
        {
            // 4124 has the same bind flags as TextRTF but without NonBrowsable, so Text stays
            // visible in browsers.
            [DispId(0)]
            [TypeLibFunc(4124)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(0)]
            [TypeLibFunc(4124)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027167)]
        int OLEObjectCount
        {
            [DispId(1745027167)]
            [TypeLibFunc(1024)]
            get;
        }

        [DispId(1745027166)]
        string SelectedText
        {
            [DispId(1745027166)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027166)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027165)]
        eDragDropBehaviorTypes DragDropBehavior
        {
            [DispId(1745027165)]
            get;
            [param: In]
            [DispId(1745027165)]
            set;
        }

        [DispId(1745027164)]
        bool AutoHandleURLs
        {
            [DispId(1745027164)]
            get;
            [param: In]
            [DispId(1745027164)]
            set;
        }

        /// <summary>
        /// -504 is the standard OLE DISPID for BorderStyle.
        /// </summary>
        [DispId(-504)]
        eBorderStyles BorderStyle
        {
            [DispId(-504)]
            get;
            [param: In]
            [DispId(-504)]
            set;
        }

        [DispId(1745027163)]
        bool ShowToolBar
        {
            [DispId(1745027163)]
            get;
            [param: In]
            [DispId(1745027163)]
            set;
        }

        /// <summary>
        /// In C# this parameterized COM property is an indexer keyed by toolbutton name.
        /// IndexerName sets ToolButtonVisible as the name other .NET languages see.
        /// </summary>
        [IndexerName("ToolButtonVisible")]
        [DispId(1745027162)]
        bool this[[In][MarshalAs(UnmanagedType.BStr)] string sName]
        {
            [DispId(1745027162)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027162)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027161)]
        bool ShowFileToolButtons
        {
            [DispId(1745027161)]
            get;
            [param: In]
            [DispId(1745027161)]
            set;
        }

        [DispId(1745027160)]
        bool ShowFontBar
        {
            [DispId(1745027160)]
            get;
            [param: In]
            [DispId(1745027160)]
            set;
        }

        [DispId(1745027159)]
        bool ShowStatusBar
        {
            [DispId(1745027159)]
            get;
            [param: In]
            [DispId(1745027159)]
            set;
        }

        [DispId(1745027158)]
        string StatusBarCaption
        {
            [DispId(1745027158)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027158)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027157)]
        eStatusBarItems StatusBarDisplayItems
        {
            [DispId(1745027157)]
            get;
            [param: In]
            [DispId(1745027157)]
            set;
        }

        [DispId(1745027156)]
        string CustomDictionaryFileName
        {
            [DispId(1745027156)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027156)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027155)]
        bool CheckOnFocusLoss
        {
            [DispId(1745027155)]
            get;
            [param: In]
            [DispId(1745027155)]
            set;
        }

        [DispId(1745027154)]
        bool AllowCancel
        {
            [DispId(1745027154)]
            get;
            [param: In]
            [DispId(1745027154)]
            set;
        }

        [DispId(1745027153)]
        bool AllowAddToCustom
        {
            [DispId(1745027153)]
            get;
            [param: In]
            [DispId(1745027153)]
            set;
        }

        [DispId(1745027152)]
        eDoneAction DoneAction
        {
            [DispId(1745027152)]
            get;
            [param: In]
            [DispId(1745027152)]
            set;
        }

        [DispId(1745027151)]
        bool IgnoreAllCaps
        {
            [DispId(1745027151)]
            get;
            [param: In]
            [DispId(1745027151)]
            set;
        }

        [DispId(1745027150)]
        bool IgnoreWithNumbers
        {
            [DispId(1745027150)]
            get;
            [param: In]
            [DispId(1745027150)]
            set;
        }

        [DispId(1745027149)]
        bool IgnoreInternetAddrs
        {
            [DispId(1745027149)]
            get;
            [param: In]
            [DispId(1745027149)]
            set;
        }

        [DispId(1745027148)]
        bool AutoHandleErrors
        {
            [DispId(1745027148)]
            get;
            [param: In]
            [DispId(1745027148)]
            set;
        }

        [DispId(1745027147)]
        bool SuggestCorrections
        {
            [DispId(1745027147)]
            get;
            [param: In]
            [DispId(1745027147)]
            set;
        }

        [DispId(1745027146)]
        bool PassiveChecking
        {
            [DispId(1745027146)]
            get;
            [param: In]
            [DispId(1745027146)]
            set;
        }

        /// <summary>
        /// OLE_COLOR is a 32-bit COM color value, exposed here as uint. The same mapping is used
        /// for BackColor and the color arguments above.
        /// </summary>
        [DispId(1745027145)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint PassiveCheckColor
        {
            [DispId(1745027145)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [DispId(1745027145)]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        [DispId(1745027144)]
        bool IgnoreCase
        {
            [DispId(1745027144)]
            get;
            [param: In]
            [DispId(1745027144)]
            set;
        }

        [DispId(1745027143)]
        bool ReadOnly
        {
            [DispId(1745027143)]
            get;
            [param: In]
            [DispId(1745027143)]
            set;
        }

        /// <summary>
        /// -501 is the standard OLE DISPID for BackColor.
        /// </summary>
        [DispId(-501)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BackColor
        {
            [DispId(-501)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [DispId(-501)]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        /// <summary>
        /// -514 is the standard OLE DISPID for Enabled.
        /// </summary>
        [DispId(-514)]
        bool Enabled
        {
            [DispId(-514)]
            get;
            [param: In]
            [DispId(-514)]
            set;
        }

        [DispId(1745027142)]
        bool Modified
        {
            [DispId(1745027142)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027142)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027141)]
        string FileName
        {
            [DispId(1745027141)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027141)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027140)]
        bool HideSelection
        {
            [DispId(1745027140)]
            get;
            [param: In]
            [DispId(1745027140)]
            set;
        }

        /// <summary>
        /// -515 is the standard OLE DISPID for hWnd. The window handle is exposed as a 32-bit int
        /// and is read-only.
        /// </summary>
        [DispId(-515)]
        int hWnd
        {
            [DispId(-515)]
            [TypeLibFunc(1024)]
            get;
        }

        [DispId(1745027139)]
        int MaxLength
        {
            [DispId(1745027139)]
            get;
            [param: In]
            [DispId(1745027139)]
            set;
        }

        [DispId(1745027138)]
        stdole.StdPicture MouseIcon
        {
            [DispId(1745027138)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [DispId(1745027138)]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// The type comes from the VBRUN type library, so that reference must be present to
        /// compile.
        /// </summary>
        [DispId(1745027137)]
        VBRUN.MousePointerConstants MousePointer
        {
            [DispId(1745027137)]
            get;
            [param: In]
            [DispId(1745027137)]
            set;
        }

        [DispId(1610809477)]
        void AddCustomToolbuttonFname([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In][MarshalAs(UnmanagedType.BStr)] string sPictureFName);

        [DispId(1610809478)]
        void AddAutoTypePair([In][MarshalAs(UnmanagedType.BStr)] string sKeyPhrase, [In][MarshalAs(UnmanagedType.BStr)] string sReplacement);

        /// <summary>
        /// Margins are in twips, at 1440 per inch. For example, a one-inch left margin with
        /// half-inch others is (1440, 720, 720, 720).
        /// </summary>
        [DispId(1610809479)]
        void SetPrintMarginsInTwips([In] int nLeftMargin, [In] int nRightMargin, [In] int nTopMargin, [In] int nBottomMargin);

        /// <summary>
        /// Header and footer font sizes are whole points given as ints, so fractional sizes cannot
        /// be expressed.
        /// </summary>
        [DispId(1610809480)]
        void SetPrintHeadersAndFooters([In][MarshalAs(UnmanagedType.BStr)] string sFirstPageHeader, [In][MarshalAs(UnmanagedType.BStr)] string sFirstPageFooter, [In][MarshalAs(UnmanagedType.BStr)] string sRemainingPagesHeader, [In][MarshalAs(UnmanagedType.BStr)] string sRemainingPagesFooter, [In][MarshalAs(UnmanagedType.BStr)] string sHeaderFontName, [In] int nHeaderFontSizeInPoints, [In][MarshalAs(UnmanagedType.BStr)] string sFooterFontName, [In] int nFooterFontSizeInPoints);

        /// <summary>
        /// MarshalAs(Struct) on object means a VARIANT crosses the boundary. 5692 adds the
        /// DefaultBind and UiDefault flags to the bind flags used by TextRTF.
        /// </summary>
        [DispId(1745027204)]
        object TextRTFMemo
        {
            [return: MarshalAs(UnmanagedType.Struct)]
            [DispId(1745027204)]
            [TypeLibFunc(5692)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Struct)]
            [DispId(1745027204)]
            [TypeLibFunc(5692)]
            set;
        }

        [DispId(1610809503)]
        void ShowTheCaret();

        [DispId(1610809504)]
        void HideTheCaret();

        [DispId(1610809505)]
        void MoveCaretToEnd();

        [DispId(1610809506)]
        void MoveCaretToStart();

        /// <summary>
        /// All four values are overwritten with the current margins in twips. The order is left,
        /// right, top, bottom, the same as the setter.
        /// </summary>
        [DispId(1610809507)]
        void GetPrintMarginsInTwips([In][Out] ref int nLeftMargin, [In][Out] ref int nRightMargin, [In][Out] ref int nTopMargin, [In][Out] ref int nBottomMargin);

        [DispId(1610809508)]
        void ShowPageSetup();

        [DispId(1610809509)]
        void ShowPrintPreview();

        [DispId(1610809510)]
        void ShowPrintDialog();

        [DispId(1610809511)]
        void InsertPageBreak();

        [DispId(1610809512)]
        void SetPrintHeadersAndFootersStyle([In] bool bBoldHeader, [In] bool bItalicHeader, [In] bool bBoldFooter, [In] bool bItalicFooter);

        /// <summary>
        /// Zoom is a ratio rather than a percentage. For example, 3 and 2 give 150%, and 1 and 1
        /// give 100%.
        /// </summary>
        [DispId(1610809513)]
        void SetZoomLevel([In] int nRatioNumerator, [In] int nRatioDenominator);

        /// <summary>
        /// Both refs are overwritten with the current ratio, which need not be in lowest terms.
        /// </summary>
        [DispId(1610809514)]
        void GetZoomLevel([In][Out] ref int nRatioNumerator, [In][Out] ref int nRatioDenominator);

        [DispId(1610809515)]
        void SelectNone();

        [DispId(1610809516)]
        void SelectAll();

        [DispId(1745027230)]
        int SelRightIndent
        {
            [DispId(1745027230)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027230)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027229)]
        int SelHangingIndent
        {
            [DispId(1745027229)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027229)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027228)]
        int SelIndent
        {
            [DispId(1745027228)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027228)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027227)]
        bool ShowRuler
        {
            [DispId(1745027227)]
            get;
            [param: In]
            [DispId(1745027227)]
            set;
        }

        [DispId(1745027226)]
        string SelTextHTML
        {
            [DispId(1745027226)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027226)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027225)]
        string SelectedTextHTML
        {
            [DispId(1745027225)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027225)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027224)]
        string TextHTML
        {
            [DispId(1745027224)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027224)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027223)]
        int SelNumberingStyle
        {
            [DispId(1745027223)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027223)]
            [TypeLibFunc(1024)]
            set;
        }

        /// <summary>
        /// -512 is the standard OLE DISPID for Font. The value is a stdole font interface, not a
        /// System.Drawing font.
        /// </summary>
        [DispId(-512)]
        stdole.StdFont Font
        {
            [DispId(-512)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            [DispId(-512)]
            set;
        }

        [DispId(1745027222)]
        string SelTextRTF
        {
            [DispId(1745027222)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027222)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027221)]
        string SelText
        {
            [DispId(1745027221)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027221)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The Sel* properties typed object are VARIANTs, so they can carry a value or some
        /// non-matching marker for a mixed selection. Callers should check the runtime type before
        /// casting.
        /// </summary>
        [DispId(1745027220)]
        object SelCharOffset
        {
            [DispId(1745027220)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027220)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027219)]
        object SelAlignment
        {
            [DispId(1745027219)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027219)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027218)]
        object SelBullet
        {
            [DispId(1745027218)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027218)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027217)]
        object SelColor
        {
            [DispId(1745027217)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027217)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027216)]
        object SelBackColor
        {
            [DispId(1745027216)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027216)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027215)]
        object SelFontSize
        {
            [DispId(1745027215)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027215)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027214)]
        object SelFontName
        {
            [DispId(1745027214)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027214)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027213)]
        object SelBold
        {
            [DispId(1745027213)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027213)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027212)]
        object SelItalic
        {
            [DispId(1745027212)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027212)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027211)]
        object SelUnderline
        {
            [DispId(1745027211)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027211)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027210)]
        object SelStrikethru
        {
            [DispId(1745027210)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027210)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027209)]
        object SelProtected
        {
            [DispId(1745027209)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027209)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1610809529)]
        void SetInitialFolders([In][MarshalAs(UnmanagedType.BStr)] string sOpenFolder, [In][MarshalAs(UnmanagedType.BStr)] string sSaveFolder);

        [DispId(1610809530)]
        void LoadAutoTypeFromReg([In][MarshalAs(UnmanagedType.BStr)] string sAppName, [In] bool bAppendToExisting);

        [DispId(1610809531)]
        void SaveAutoTypeToReg([In][MarshalAs(UnmanagedType.BStr)] string sAppName);

        [DispId(1610809532)]
        void ShowAutoTypeDialog();

        /// <summary>
        /// nWhich picks an entry. Both strings are [In][Out] refs and are overwritten with that
        /// pair.
        /// </summary>
        [DispId(1610809533)]
        void GetAutoTypePair([In] int nWhich, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sKeyCode, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sReplaceWith);

        [DispId(1610809534)]
        void AddCustomTBStdPic([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In] int nWhichPicture);

        [DispId(1610809535)]
        void ClearAutoTypePairs();

        [DispId(1745027256)]
        string HTMLImgDir
        {
            [DispId(1745027256)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027256)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027255)]
        bool ShowHTMLinDlgs
        {
            [DispId(1745027255)]
            get;
            [param: In]
            [DispId(1745027255)]
            set;
        }

        [DispId(1745027254)]
        bool PrintTBShowsDlg
        {
            [DispId(1745027254)]
            get;
            [param: In]
            [DispId(1745027254)]
            set;
        }

        [DispId(1745027253)]
        string FontbarLayout
        {
            [DispId(1745027253)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027253)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027252)]
        string ToolbarLayout
        {
            [DispId(1745027252)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027252)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// This is read-only. Together with GetAutoTypePair it lets callers enumerate the stored
        /// pairs.
        /// </summary>
        [DispId(1745027251)]
        int NumAutoTypePairs
        {
            [DispId(1745027251)]
            [TypeLibFunc(1024)]
            get;
        }

        [DispId(1745027250)]
        string SelRTF
        {
            [DispId(1745027250)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027250)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027249)]
        int SelStart
        {
            [DispId(1745027249)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027249)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027248)]
        int SelLength
        {
            [DispId(1745027248)]
            [TypeLibFunc(1024)]
            get;
            [param: In]
            [DispId(1745027248)]
            [TypeLibFunc(1024)]
            set;
        }

        [DispId(1745027247)]
        string FontName
        {
            [DispId(1745027247)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027247)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// FontSize is a VARIANT, unlike FontName, so the value may arrive as any numeric type.
        /// </summary>
        [DispId(1745027246)]
        object FontSize
        {
            [DispId(1745027246)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027246)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1745027245)]
        object SelNumberingTab
        {
            [DispId(1745027245)]
            [TypeLibFunc(1024)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027245)]
            [TypeLibFunc(1024)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        [DispId(1610809540)]
        void InsertImageFName([In][MarshalAs(UnmanagedType.BStr)] string sImageFName);

        [DispId(1745027267)]
        bool InsertImagesAsObjects
        {
            [DispId(1745027267)]
            get;
            [param: In]
            [DispId(1745027267)]
            set;
        }

        [DispId(1745027266)]
        int NumPrintablePages
        {
            [DispId(1745027266)]
            get;
        }

        [DispId(1745027265)]
        int InitialPageNumber
        {
            [DispId(1745027265)]
            get;
            [param: In]
            [DispId(1745027265)]
            set;
        }

        [DispId(1745027264)]
        bool AllowPaste
        {
            [DispId(1745027264)]
            get;
            [param: In]
            [DispId(1745027264)]
            set;
        }

        /// <summary>
        /// The recordset is passed as an ADODB interface pointer, so the ADODB type library must be
        /// referenced.
        /// </summary>
        [DispId(1610809546)]
        void MergeWithRecordset([In][MarshalAs(UnmanagedType.Interface)] ADODB.Recordset rsMerge);

        /// <summary>
        /// All three counts are [In][Out] refs, and the incoming values are overwritten.
        /// </summary>
        [DispId(1610809547)]
        void GetDocumentInfo([In][Out] ref int nNumChars, [In][Out] ref int nNumParagraphs, [In][Out] ref int nNumWords);

        /// <summary>
        /// Here bAppendToExisting defaults to true, but LoadCustomDictionary has no default and the
        /// caller must pass it.
        /// </summary>
        [DispId(1610809548)]
        void LoadCCD([In][MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);

        /// <summary>
        /// The printer is chosen by name instead of by device context. bCompleteDocument defaults
        /// to true, as in PrintSelection.
        /// </summary>
        [DispId(1610809549)]
        void PrintSelectionToNamedPrinter([In][MarshalAs(UnmanagedType.BStr)] string sPrinterName, [In] bool bCompleteDocument = true);

        [DispId(1745027273)]
        string TextDOC
        {
            [DispId(1745027273)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027273)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027272)]
        string MergeFieldStart
        {
            [DispId(1745027272)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027272)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027271)]
        string MergeFieldEnd
        {
            [DispId(1745027271)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [DispId(1745027271)]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027270)]
        bool AllowPopupMenu
        {
            [DispId(1745027270)]
            get;
            [param: In]
            [DispId(1745027270)]
            set;
        }

        [DispId(1745027269)]
        object SelNumberingStart
        {
            [DispId(1745027269)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [param: In]
            [DispId(1745027269)]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }

        /// <summary>
        /// Every argument is [In][Out] ref and is filled in the same order that
        /// SetPrintHeadersAndFooters takes.
        /// </summary>
        [DispId(1610809550)]
        void GetPrintHeadersAndFooters([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFirstPageHeader, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFirstPageFooter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesHeader, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesFooter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sHeaderFontName, [In][Out] ref int nHeaderFontSizeInPoints, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFooterFontName, [In][Out] ref int nFooterFontSizeInPoints);

        [DispId(1610809551)]
        void MergeWithXML([In][MarshalAs(UnmanagedType.BStr)] string sXML);

        [DispId(1610809552)]
        void AddPopupMenuItem([In][MarshalAs(UnmanagedType.BStr)] string sMenuCaption);

        /// <summary>
        /// bAppendToExisting defaults to true. LoadAutoTypeFromReg takes the same flag but has no
        /// default.
        /// </summary>
        [DispId(1610809553)]
        void LoadAutoTypeFromFile([In][MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);

        [DispId(1610809554)]
        void SaveAutoTypeToFile([In][MarshalAs(UnmanagedType.BStr)] string sFName);
    }
}

/*
 * Declares the managed view of a native COM editor control's interface, covering searching,
 * selection, character and paragraph formatting, printing, embedded objects, tool buttons,
 * dictionaries and auto-type pairs. No logic lives here: each call goes through the runtime
 * callable wrapper to the native object. Strings cross as BSTRs, and every ref parameter is copied
 * in and then back out. Several members come in matched getter and setter pairs whose parameter
 * lists line up: GetSelection/SetSelection, GetZoomLevel/SetZoomLevel, the print margin pair and
 * the print header and footer pair. Values read from one of these can be passed straight to the
 * other.
 */
namespace MeltaTo
{
  using System;
  using System.Runtime.InteropServices;
  
  // ComImport means the runtime never builds this type itself. A reference to it comes only from
  // casting an existing COM object. That cast succeeds only when the object answers a
  // QueryInterface for this Guid, so the Guid must stay exactly as the native component declares
  // it. For COM-imported interfaces, declaration order sets the vtable slots, so members should
  // not be reordered.
  [System.Runtime.InteropServices.ComImportAttribute()]
  [System.Runtime.InteropServices.GuidAttribute("F476DF04-F34F-4D3C-9896-86920846858F")]
  [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
  // The properties and the ToolButtonVisible indexer come from SpellEditor___v4, which holds all
  // members of this interface; the methods below restate v4's and hide them (CS0108 off for that).
#pragma warning disable CS0108
  public interface _SpellEditor : SpellEditor___v4
  {
    
    /// <summary>
    /// Each DispId is the number a late-bound IDispatch caller uses to reach this member. Changing
    /// one would send such calls to a different member or to none at all.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809446)]
    void ClearUndoBuffer();
    
    /// <summary>
    /// Optional defaults are compiled into each calling assembly, not looked up here. Omitting the
    /// trailing arguments sends nStart 0, nEnd 2147483647 (int.MaxValue, the largest int) and false
    /// for all three flags. Editing a default has no effect on already-built callers until they are
    /// recompiled.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809447)]
    int ReplaceAll([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sWhatToFind, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sChangeTo, [System.Runtime.InteropServices.In()] int nStart = 0, [System.Runtime.InteropServices.In()] int nEnd = 2147483647, [System.Runtime.InteropServices.In()] bool bWholeWord = false, [System.Runtime.InteropServices.In()] bool bMatchCase = false, [System.Runtime.InteropServices.In()] bool bMatchPattern = false);
    
    /// <summary>
    /// Takes the same range and flag parameters as ReplaceAll, plus bSelectWhenFound, which
    /// defaults to true. For example, Find("cat") actually sends ("cat", 0, 2147483647, false,
    /// false, false, true), and the native side's answer comes back as a bool.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809448)]
    bool Find([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sWhatToFind, [System.Runtime.InteropServices.In()] int nStart = 0, [System.Runtime.InteropServices.In()] int nEnd = 2147483647, [System.Runtime.InteropServices.In()] bool bWholeWord = false, [System.Runtime.InteropServices.In()] bool bMatchCase = false, [System.Runtime.InteropServices.In()] bool bMatchPattern = false, [System.Runtime.InteropServices.In()] bool bSelectWhenFound = true);
    
    /// <summary>
    /// The device context arrives as a 32-bit int, so callers holding an IntPtr handle must convert
    /// it before the call. Leaving out bCompleteDocument passes true.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809449)]
    void PrintSelection([System.Runtime.InteropServices.In()] int hDC, [System.Runtime.InteropServices.In()] bool bCompleteDocument = true);
    
    /// <summary>
    /// The unit to expand by is an eDocumentUnits value, passed through as its underlying integer.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809450)]
    void ExpandSelection([System.Runtime.InteropServices.In()] eDocumentUnits eHowMuch);
    
    /// <summary>
    /// Takes a button name as a string, the same kind of name that sName supplies to the
    /// AddCustomToolbutton family.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809451)]
    void CallToolButton([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sButtonName);
    
    /// <summary>
    /// -550 is the standard OLE automation dispatch ID for a refresh request, so containers that
    /// call refresh by that stock ID reach this member.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(-550)]
    void Refresh();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809452)]
    void SaveDocument([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809453)]
    void OpenDocument([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName);
    
    /// <summary>
    /// -552 is the standard OLE automation dispatch ID for showing an about box, the ID containers
    /// use for that stock action.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(-552)]
    void ShowAboutBox();
    
    /// <summary>
    /// C# requires every ref argument to be assigned before the call. The In and Out marshaling
    /// sends those values to the native side and overwrites them with whatever it writes back. The
    /// bullet state arrives as an eSelectionAttribute, whereas SetSelectedParagraphAttributes takes
    /// a bool. A read value therefore has to be mapped to true or false before it can be written
    /// back.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809454)]
    void GetSelectedParagraphAttributes([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eBullet, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eAlignmentAttribute eAlignment, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSpacingAttribute eSpacing, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nFirstLineIndent, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nFollowingLinesIndentOffset, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nRightIndent, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sTabSettings);
    
    /// <summary>
    /// All eight arguments are required and are passed by value. bSetIndents travels alongside the
    /// three indent values as a separate flag.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809455)]
    void SetSelectedParagraphAttributes([System.Runtime.InteropServices.In()] bool bBullet, [System.Runtime.InteropServices.In()] eAlignmentAttribute eAlignment, [System.Runtime.InteropServices.In()] eSpacingAttribute eSpacing, [System.Runtime.InteropServices.In()] int nFirstLineIndent, [System.Runtime.InteropServices.In()] int nFollowingLinesIndentOffset, [System.Runtime.InteropServices.In()] int nRightIndent, [System.Runtime.InteropServices.In()] bool bSetIndents, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTabSettings);
    
    /// <summary>
    /// The seven style states come back as eSelectionAttribute values. Font name and size both
    /// return as strings. ComAliasName only records the stdole.OLE_COLOR alias for type-library
    /// tools, so both colors cross as plain 32-bit unsigned integers.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809456)]
    void GetSelectedFontAttributes([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eBold, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eItalic, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eUnderline, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eStrikeThru, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eSubscript, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eSuperscript, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref eSelectionAttribute eProtected, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFontName, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFontSize, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] ref uint colorText, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] ref uint colorBack);
    
    /// <summary>
    /// Mirrors GetSelectedFontAttributes in order, but each style takes a bool where the getter
    /// returns an eSelectionAttribute. A value read from the getter must be mapped to a bool before
    /// it is passed back here.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809457)]
    void SetSelectedFontAttributes([System.Runtime.InteropServices.In()] bool bBold, [System.Runtime.InteropServices.In()] bool bItalic, [System.Runtime.InteropServices.In()] bool bUnderline, [System.Runtime.InteropServices.In()] bool bStrikeThru, [System.Runtime.InteropServices.In()] bool bSubscript, [System.Runtime.InteropServices.In()] bool bSuperscript, [System.Runtime.InteropServices.In()] bool bProtected, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFontName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFontSize, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] uint colorText, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] uint colorBack);
    
    /// <summary>
    /// Both positions are ref, so the caller passes two assigned ints and reads the native side's
    /// values from them afterwards. The result can go straight back into SetSelection.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809458)]
    void GetSelection([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nStart, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nEnd);
    
    /// <summary>
    /// Takes the same two values by value that GetSelection fills in, in the same order.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809459)]
    void SetSelection([System.Runtime.InteropServices.In()] int nStart, [System.Runtime.InteropServices.In()] int nEnd);
    
    /// <summary>
    /// When omitted, both colors default to 2147483647 as a uint, the same number that nEnd
    /// defaults to elsewhere in this interface. bBold and bUndoConversion default to false. Like
    /// every other default here, these are fixed into the caller at compile time.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809460)]
    void SelectionIntoLink([System.Runtime.InteropServices.In()] bool bBold = false, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] uint colorFore = 2147483647, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] uint colorBack = 2147483647, [System.Runtime.InteropServices.In()] bool bUndoConversion = false);
    
    /// <summary>
    /// The result is marshaled as an interface pointer, so the caller receives a runtime callable
    /// wrapper around the embedded object. Index defaults to 0. The method shares its name with its
    /// return type, and C# allows that.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809461)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    OLEObject OLEObject([System.Runtime.InteropServices.In()] int Index = 0);
    
    /// <summary>
    /// Every parameter is optional, and InitialAspect defaults to
    /// eObjectAspect.seObjectAspectContent. Because the defaults are compiled into callers, a bare
    /// OLEObjectInsert() call sends 0, two empty strings, false and that aspect value.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809462)]
    void OLEObjectInsert([System.Runtime.InteropServices.In()] int CharPos = 0, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgID = "", [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string File = "", [System.Runtime.InteropServices.In()] bool Activate = false, [System.Runtime.InteropServices.In()] eObjectAspect InitialAspect = eObjectAspect.seObjectAspectContent);
    
    /// <summary>
    /// Identifies the object by an int, the same kind of value that OLEObject takes as Index.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809463)]
    void OLEObjectRemove([System.Runtime.InteropServices.In()] int nWhichObject);
    
    /// <summary>
    /// One of three ways to add a custom tool button with a name and tooltip. This one passes an
    /// stdole.StdPicture as an interface pointer, AddCustomToolbuttonFname passes a picture file
    /// name, and AddCustomTBStdPic passes an int.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809464)]
    void AddCustomToolbutton([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTooltip, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.StdPicture picButtonImage);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809465)]
    void AddWordsToCustom([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sNewWords);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809466)]
    void CheckSpellingNow();
    
    /// <summary>
    /// The string is passed by ref, so the caller's variable may hold a different string afterwards
    /// if the native side writes one back. Because .NET strings are immutable, the original string
    /// object itself never changes.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809467)]
    void CheckString([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sToCheck);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809468)]
    void ClearBaseDictionary();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809469)]
    void ClearCustomDictionary();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809470)]
    void ClearIgnoreList();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809471)]
    void IgnoreAll([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sToIgnore);
    
    /// <summary>
    /// bAppendToExisting has no default here, so every caller must state it. LoadCCD and
    /// LoadAutoTypeFromFile default the same flag to true.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809472)]
    void LoadCustomDictionary([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFileName, [System.Runtime.InteropServices.In()] bool bAppendToExisting);
    
    /// <summary>
    /// Takes the words as a single string, just as AddWordsToCustom does, so any list of words
    /// travels in one BSTR.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809473)]
    void RemoveWordsFromDictionary([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sWords);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809474)]
    void SetFocusToMe();
    
    /// <summary>
    /// Takes the target file name as a BSTR, matching the sFileName that LoadCustomDictionary
    /// accepts.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809475)]
    void SaveCustomDictionary([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFileName);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809477)]
    void AddCustomToolbuttonFname([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTooltip, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sPictureFName);
    
    /// <summary>
    /// Each pair is a key phrase and its replacement. GetAutoTypePair returns the same two strings
    /// for a pair chosen by index.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809478)]
    void AddAutoTypePair([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sKeyPhrase, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sReplacement);
    
    /// <summary>
    /// Twips are 1/1440 of an inch. A left margin of 1440 is one inch and 720 is half an inch, and
    /// the four values go in left, right, top, bottom order.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809479)]
    void SetPrintMarginsInTwips([System.Runtime.InteropServices.In()] int nLeftMargin, [System.Runtime.InteropServices.In()] int nRightMargin, [System.Runtime.InteropServices.In()] int nTopMargin, [System.Runtime.InteropServices.In()] int nBottomMargin);
    
    /// <summary>
    /// The eight values run in this order: the four header and footer texts, then header font name
    /// and point size, then footer font name and point size. GetPrintHeadersAndFooters uses exactly
    /// the same order and types.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809480)]
    void SetPrintHeadersAndFooters([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFirstPageHeader, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFirstPageFooter, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sRemainingPagesHeader, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sRemainingPagesFooter, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sHeaderFontName, [System.Runtime.InteropServices.In()] int nHeaderFontSizeInPoints, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFooterFontName, [System.Runtime.InteropServices.In()] int nFooterFontSizeInPoints);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809503)]
    void ShowTheCaret();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809504)]
    void HideTheCaret();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809505)]
    void MoveCaretToEnd();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809506)]
    void MoveCaretToStart();
    
    /// <summary>
    /// Returns margins in twips, in the same left, right, top, bottom order that
    /// SetPrintMarginsInTwips accepts.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809507)]
    void GetPrintMarginsInTwips([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nLeftMargin, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nRightMargin, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nTopMargin, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nBottomMargin);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809508)]
    void ShowPageSetup();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809509)]
    void ShowPrintPreview();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809510)]
    void ShowPrintDialog();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809511)]
    void InsertPageBreak();
    
    /// <summary>
    /// Four independent bools: bold then italic for the header, then bold then italic for the
    /// footer.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809512)]
    void SetPrintHeadersAndFootersStyle([System.Runtime.InteropServices.In()] bool bBoldHeader, [System.Runtime.InteropServices.In()] bool bItalicHeader, [System.Runtime.InteropServices.In()] bool bBoldFooter, [System.Runtime.InteropServices.In()] bool bItalicFooter);
    
    /// <summary>
    /// Zoom is given as a ratio of two ints. For example, 3 and 2 express 3/2, and GetZoomLevel
    /// reports the level in the same two-part form.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809513)]
    void SetZoomLevel([System.Runtime.InteropServices.In()] int nRatioNumerator, [System.Runtime.InteropServices.In()] int nRatioDenominator);
    
    /// <summary>
    /// Both values are ref, so the caller supplies assigned ints and reads the ratio back from
    /// them.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809514)]
    void GetZoomLevel([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nRatioNumerator, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nRatioDenominator);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809515)]
    void SelectNone();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809516)]
    void SelectAll();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809529)]
    void SetInitialFolders([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sOpenFolder, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sSaveFolder);
    
    /// <summary>
    /// Identifies the stored location by an application name rather than a file path, unlike
    /// LoadAutoTypeFromFile. bAppendToExisting is required here but optional in the file variant.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809530)]
    void LoadAutoTypeFromReg([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sAppName, [System.Runtime.InteropServices.In()] bool bAppendToExisting);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809531)]
    void SaveAutoTypeToReg([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sAppName);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809532)]
    void ShowAutoTypeDialog();
    
    /// <summary>
    /// nWhich goes in by value, and the two ref strings come back filled with that pair's key and
    /// replacement.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809533)]
    void GetAutoTypePair([System.Runtime.InteropServices.In()] int nWhich, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sKeyCode, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sReplaceWith);
    
    /// <summary>
    /// Picks the button picture by an int instead of a picture object or a file name.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809534)]
    void AddCustomTBStdPic([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sTooltip, [System.Runtime.InteropServices.In()] int nWhichPicture);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809535)]
    void ClearAutoTypePairs();
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809540)]
    void InsertImageFName([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sImageFName);
    
    /// <summary>
    /// The ADO Recordset is passed as an interface pointer, so a live ADODB.Recordset object is
    /// handed to the native side.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809546)]
    void MergeWithRecordset([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ADODB.Recordset rsMerge);
    
    /// <summary>
    /// Three ref ints carry back the character, paragraph and word counts. Each must be assigned
    /// before the call.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809547)]
    void GetDocumentInfo([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nNumChars, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nNumParagraphs, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nNumWords);
    
    /// <summary>
    /// bAppendToExisting defaults to true, so a call with only a file name sends true.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809548)]
    void LoadCCD([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName, [System.Runtime.InteropServices.In()] bool bAppendToExisting = true);
    
    /// <summary>
    /// Chooses the printer by name instead of by the device-context int that PrintSelection takes.
    /// bCompleteDocument again defaults to true.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809549)]
    void PrintSelectionToNamedPrinter([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sPrinterName, [System.Runtime.InteropServices.In()] bool bCompleteDocument = true);
    
    /// <summary>
    /// Every parameter is ref, so all eight variables must be assigned before the call. Their order
    /// matches SetPrintHeadersAndFooters, so the results can be passed straight back.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809550)]
    void GetPrintHeadersAndFooters([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFirstPageHeader, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFirstPageFooter, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sRemainingPagesHeader, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sRemainingPagesFooter, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sHeaderFontName, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nHeaderFontSizeInPoints, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sFooterFontName, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int nFooterFontSizeInPoints);
    
    /// <summary>
    /// The XML arrives as one BSTR, in contrast to MergeWithRecordset, which takes an ADO object.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809551)]
    void MergeWithXML([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sXML);
    
    [System.Runtime.InteropServices.DispIdAttribute(1610809552)]
    void AddPopupMenuItem([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sMenuCaption);
    
    /// <summary>
    /// bAppendToExisting defaults to true here, whereas LoadAutoTypeFromReg requires it.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809553)]
    void LoadAutoTypeFromFile([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName, [System.Runtime.InteropServices.In()] bool bAppendToExisting = true);
    
    /// <summary>
    /// Takes a file name, while SaveAutoTypeToReg takes an application name.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809554)]
    void SaveAutoTypeToFile([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sFName);
  }
}

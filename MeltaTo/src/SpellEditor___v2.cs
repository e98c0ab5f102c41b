/*
 * Declares the managed view of a COM editor object that combines rich-text editing, spell
 * checking, printing, auto-type replacement and data merge. Nothing here is implemented: every
 * call is forwarded by the runtime to a COM object the caller already holds. Results come back as
 * return values, properties, or ref parameters the callee writes into. The usings supply types
 * that appear in the signatures: COM picture and font types, VB runtime mouse-pointer constants,
 * and ADO recordsets.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;
using VBRUN;
using ADODB;
namespace MeltaTo
{
    /// <summary>
    /// ComImport with this Guid makes the runtime use the GUID as the interface ID when casting a
    /// COM object to this type, and the cast fails if the object does not expose it. Calls are
    /// dispatched by slot position in declaration order, and each property getter and setter takes
    /// a slot of its own. Reordering, inserting or removing members therefore makes calls land on
    /// the wrong COM method.
    /// </summary>
    [ComImport()]
    [Guid("6CC269E7-4482-4C46-A8A9-B859597D2A0C")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface SpellEditor___v2
    {
        void ClearUndoBuffer();
        /// <summary>
        /// The default end is int.MaxValue, the largest int, so an omitted end is never below any
        /// real character position. Callers can pass only the two strings to cover the whole text
        /// from position 0.
        /// </summary>
        int ReplaceAll(string sWhatToFind, string sChangeTo, int nStart = 0, int nEnd = 2147483647, bool bWholeWord = false, bool bMatchCase = false, bool bMatchPattern = false);
        bool Find(string sWhatToFind, int nStart = 0, int nEnd = 2147483647, bool bWholeWord = false, bool bMatchCase = false, bool bMatchPattern = false, bool bSelectWhenFound = true);
        /// <summary>
        /// The device context handle crosses as a 32-bit int rather than IntPtr, so it carries only
        /// what fits in 32 bits.
        /// </summary>
        void PrintSelection(int hDC, bool bCompleteDocument = true);
        void ExpandSelection(eDocumentUnits eHowMuch);
        void CallToolButton(string sButtonName);
        void Refresh();
        void SaveDocument(string sFName);
        void OpenDocument(string sFName);
        void ShowAboutBox();
        /// <summary>
        /// Each ref argument must be assigned before the call, as C# requires, and is overwritten
        /// by the callee. Bullet comes back as eSelectionAttribute, but
        /// SetSelectedParagraphAttributes takes it as a bool, so a value read here needs converting
        /// before it can be written back.
        /// </summary>
        void GetSelectedParagraphAttributes(ref eSelectionAttribute eBullet, ref eAlignmentAttribute eAlignment, ref eSpacingAttribute eSpacing, ref int nFirstLineIndent, ref int nFollowingLinesIndentOffset, ref int nRightIndent, ref string sTabSettings);
        void SetSelectedParagraphAttributes(bool bBullet, eAlignmentAttribute eAlignment, eSpacingAttribute eSpacing, int nFirstLineIndent, int nFollowingLinesIndentOffset, int nRightIndent, bool bSetIndents, string sTabSettings);
        /// <summary>
        /// The style flags come back as eSelectionAttribute values, while the matching setter takes
        /// plain bools. Font size travels as a string in both directions, and the colors travel as
        /// uint.
        /// </summary>
        void GetSelectedFontAttributes(ref eSelectionAttribute eBold, ref eSelectionAttribute eItalic, ref eSelectionAttribute eUnderline, ref eSelectionAttribute eStrikeThru, ref eSelectionAttribute eSubscript, ref eSelectionAttribute eSuperscript, ref eSelectionAttribute eProtected, ref string sFontName, ref string sFontSize, ref uint colorText, ref uint colorBack);
        void SetSelectedFontAttributes(bool bBold, bool bItalic, bool bUnderline, bool bStrikeThru, bool bSubscript, bool bSuperscript, bool bProtected, string sFontName, string sFontSize, uint colorText, uint colorBack);
        void GetSelection(ref int nStart, ref int nEnd);
        void SetSelection(int nStart, int nEnd);
        /// <summary>
        /// Both color defaults are the same uint constant, so omitting either argument passes that
        /// constant rather than zero.
        /// </summary>
        void SelectionIntoLink(bool bBold = false, uint colorFore = 2147483647u, uint colorBack = 2147483647u, bool bUndoConversion = false);
        OLEObject OLEObject(int Index = 0);
        void OLEObjectInsert(int CharPos = 0, string ProgID = "", string File = "", bool Activate = false, eObjectAspect InitialAspect = eObjectAspect.seObjectAspectContent);
        void OLEObjectRemove(int nWhichObject);
        void AddCustomToolbutton(string sName, string sTooltip, StdPicture picButtonImage);
        void AddWordsToCustom(string sNewWords);
        void CheckSpellingNow();
        void CheckString(ref string sToCheck);
        void ClearBaseDictionary();
        void ClearCustomDictionary();
        void ClearIgnoreList();
        void IgnoreAll(string sToIgnore);
        void LoadCustomDictionary(string sFileName, bool bAppendToExisting);
        void RemoveWordsFromDictionary(string sWords);
        void SetFocusToMe();
        void SaveCustomDictionary(string sFileName);
        bool AllowReturnChar { get; set; }
        bool AllowTabChar { get; set; }
        string LicenseKey { get; set; }
        bool FlatToolbars { get; set; }
        string SelectedTextRTF { get; set; }
        string TextRTF { get; set; }
        string Text { get; set; }
        int OLEObjectCount { get; }
        string SelectedText { get; set; }
        eDragDropBehaviorTypes DragDropBehavior { get; set; }
        bool AutoHandleURLs { get; set; }
        eBorderStyles BorderStyle { get; set; }
        bool ShowToolBar { get; set; }
        /// <summary>
        /// IndexerName gives this C# indexer the metadata name ToolButtonVisible, so it binds to
        /// the COM property of that name. C# callers write editor["name"], while other languages
        /// see ToolButtonVisible.
        /// </summary>
        [IndexerName("ToolButtonVisible")]
        bool this[string sName] { get; set; }
        bool ShowFileToolButtons { get; set; }
        bool ShowFontBar { get; set; }
        bool ShowStatusBar { get; set; }
        string StatusBarCaption { get; set; }
        eStatusBarItems StatusBarDisplayItems { get; set; }
        string CustomDictionaryFileName { get; set; }
        bool CheckOnFocusLoss { get; set; }
        bool AllowCancel { get; set; }
        bool AllowAddToCustom { get; set; }
        eDoneAction DoneAction { get; set; }
        bool IgnoreAllCaps { get; set; }
        bool IgnoreWithNumbers { get; set; }
        bool IgnoreInternetAddrs { get; set; }
        bool AutoHandleErrors { get; set; }
        bool SuggestCorrections { get; set; }
        bool PassiveChecking { get; set; }
        uint PassiveCheckColor { get; set; }
        bool IgnoreCase { get; set; }
        bool ReadOnly { get; set; }
        uint BackColor { get; set; }
        bool Enabled { get; set; }
        bool Modified { get; set; }
        string FileName { get; set; }
        bool HideSelection { get; set; }
        /// <summary>
        /// The window handle is read-only and returned as an int.
        /// </summary>
        int hWnd { get; }
        int MaxLength { get; set; }
        StdPicture MouseIcon { get; set; }
        VBRUN.MousePointerConstants MousePointer { get; set; }
        void AddCustomToolbuttonFname(string sName, string sTooltip, string sPictureFName);
        void AddAutoTypePair(string sKeyPhrase, string sReplacement);
        /// <summary>
        /// Margins are in twips, where 1440 twips make one inch. For example, passing 1440 for all
        /// four margins requests a one-inch border on every side.
        /// </summary>
        void SetPrintMarginsInTwips(int nLeftMargin, int nRightMargin, int nTopMargin, int nBottomMargin);
        void SetPrintHeadersAndFooters(string sFirstPageHeader, string sFirstPageFooter, string sRemainingPagesHeader, string sRemainingPagesFooter, string sHeaderFontName, int nHeaderFontSizeInPoints, string sFooterFontName, int nFooterFontSizeInPoints);
        /// <summary>
        /// Properties typed object cross as COM VARIANTs. Callers must check or cast the runtime
        /// type of what they read, and the same holds for the Sel properties below.
        /// </summary>
        object TextRTFMemo { get; set; }
        void ShowTheCaret();
        void HideTheCaret();
        void MoveCaretToEnd();
        void MoveCaretToStart();
        /// <summary>
        /// The parameter order matches SetPrintMarginsInTwips, so values read here can be passed
        /// straight back to it.
        /// </summary>
        void GetPrintMarginsInTwips(ref int nLeftMargin, ref int nRightMargin, ref int nTopMargin, ref int nBottomMargin);
        void ShowPageSetup();
        void ShowPrintPreview();
        void ShowPrintDialog();
        void InsertPageBreak();
        void SetPrintHeadersAndFootersStyle(bool bBoldHeader, bool bItalicHeader, bool bBoldFooter, bool bItalicFooter);
        /// <summary>
        /// The zoom is given as a fraction. For example, 3 and 2 describe a ratio of 1.5, and
        /// GetZoomLevel returns the two parts the same way rather than a single number.
        /// </summary>
        void SetZoomLevel(int nRatioNumerator, int nRatioDenominator);
        void GetZoomLevel(ref int nRatioNumerator, ref int nRatioDenominator);
        void SelectNone();
        void SelectAll();
        int SelRightIndent { get; set; }
        int SelHangingIndent { get; set; }
        int SelIndent { get; set; }
        bool ShowRuler { get; set; }
        string SelTextHTML { get; set; }
        string SelectedTextHTML { get; set; }
        string TextHTML { get; set; }
        int SelNumberingStyle { get; set; }
        StdFont Font { get; set; }
        string SelTextRTF { get; set; }
        string SelText { get; set; }
        object SelCharOffset { get; set; }
        object SelAlignment { get; set; }
        object SelBullet { get; set; }
        object SelColor { get; set; }
        object SelBackColor { get; set; }
        object SelFontSize { get; set; }
        object SelFontName { get; set; }
        object SelBold { get; set; }
        object SelItalic { get; set; }
        object SelUnderline { get; set; }
        object SelStrikethru { get; set; }
        object SelProtected { get; set; }
        void SetInitialFolders(string sOpenFolder, string sSaveFolder);
        void LoadAutoTypeFromReg(string sAppName, bool bAppendToExisting);
        void SaveAutoTypeToReg(string sAppName);
        void ShowAutoTypeDialog();
        /// <summary>
        /// The key and replacement come back through ref strings, in the same order AddAutoTypePair
        /// takes them. The pair is chosen by nWhich.
        /// </summary>
        void GetAutoTypePair(int nWhich, ref string sKeyCode, ref string sReplaceWith);
        void AddCustomTBStdPic(string sName, string sTooltip, int nWhichPicture);
        void ClearAutoTypePairs();
        string HTMLImgDir { get; set; }
        bool ShowHTMLinDlgs { get; set; }
        bool PrintTBShowsDlg { get; set; }
        string FontbarLayout { get; set; }
        string ToolbarLayout { get; set; }
        /// <summary>
        /// Read-only count of the stored auto-type pairs.
        /// </summary>
        int NumAutoTypePairs { get; }
        string SelRTF { get; set; }
        /// <summary>
        /// SelStart and SelLength describe the selection as a start plus a length. GetSelection and
        /// SetSelection use a start and an end instead, so converting between them takes end =
        /// start + length.
        /// </summary>
        int SelStart { get; set; }
        int SelLength { get; set; }
        string FontName { get; set; }
        object FontSize { get; set; }
        object SelNumberingTab { get; set; }
        void InsertImageFName(string sImageFName);
        bool InsertImagesAsObjects { get; set; }
        int NumPrintablePages { get; }
        int InitialPageNumber { get; set; }
        bool AllowPaste { get; set; }
        /// <summary>
        /// Takes an ADO Recordset from the ADODB interop assembly, so callers need that reference
        /// to use this member.
        /// </summary>
        void MergeWithRecordset(Recordset rsMerge);
        /// <summary>
        /// The three counts are written back through ref parameters in one call rather than exposed
        /// as separate properties.
        /// </summary>
        void GetDocumentInfo(ref int nNumChars, ref int nNumParagraphs, ref int nNumWords);
        void LoadCCD(string sFName, bool bAppendToExisting = true);
        void PrintSelectionToNamedPrinter(string sPrinterName, bool bCompleteDocument = true);
        string TextDOC { get; set; }
        string MergeFieldStart { get; set; }
        string MergeFieldEnd { get; set; }
        bool AllowPopupMenu { get; set; }
        object SelNumberingStart { get; set; }
        /// <summary>
        /// The parameter order mirrors SetPrintHeadersAndFooters, so a get followed by a set with
        /// the same variables leaves the settings unchanged.
        /// </summary>
        void GetPrintHeadersAndFooters(ref string sFirstPageHeader, ref string sFirstPageFooter, ref string sRemainingPagesHeader, ref string sRemainingPagesFooter, ref string sHeaderFontName, ref int nHeaderFontSizeInPoints, ref string sFooterFontName, ref int nFooterFontSizeInPoints);
        void MergeWithXML(string sXML);
        void AddPopupMenuItem(string sMenuCaption);
        /// <summary>
        /// bAppendToExisting defaults to true here and in LoadCCD, whereas LoadCustomDictionary and
        /// LoadAutoTypeFromReg require the flag explicitly.
        /// </summary>
        void LoadAutoTypeFromFile(string sFName, bool bAppendToExisting = true);
        void SaveAutoTypeToFile(string sFName);
    }
}

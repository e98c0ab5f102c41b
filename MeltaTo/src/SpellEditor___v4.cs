/*
 * Declares the managed binding to a COM dispatch interface for a rich-text editing control that
 * also carries spell-checking, printing, mail-merge, toolbar and auto-type features. No member has
 * a managed body. Each one is InternalCall on a ComImport interface, so the runtime forwards it
 * through the runtime callable wrapper and converts the arguments on the way: strings become
 * BSTRs, object becomes VARIANT, and ref arguments are copied in both directions. No InterfaceType
 * attribute is present, so the runtime treats the interface as dual. That means the declaration
 * order fixes the vtable slots and each DispId fixes the late-bound identity, and both must keep
 * matching the control's type library. The document, the dictionaries and the current selection
 * live inside the control. Members that refer to the selection but take no range act on whatever
 * range the control holds at call time, which SetSelection, SelStart/SelLength, SelectAll or Find
 * can set.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ADODB;
using stdole;

namespace MeltaTo;

/// <summary>
/// ComImport plus the Guid makes a cast from a COM object to this type a QueryInterface for that
/// interface ID. If the object does not implement it, the cast throws InvalidCastException, so the
/// Guid must match the control's own declaration exactly.
/// </summary>
[ComImport]
[Guid("DB159B98-C5EE-4AF1-B75C-CD3ECF2C8B15")]
[TypeLibType(16)]
public interface SpellEditor___v4
{
	/// <summary>
	/// Each InternalCall member lacks PreserveSig. A failing HRESULT from the control therefore
	/// comes back as a thrown exception, usually COMException, and never as a return value, so
	/// callers must be ready to catch around any call here.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809446)]
	void ClearUndoBuffer();
	/// <summary>
	/// The defaults (0, int.MaxValue, all three flags false) are C# optional parameter values. They
	/// are compiled into each caller's call site, so editing them here changes nothing for callers
	/// until those callers are rebuilt. The int result comes straight from the control and is not
	/// interpreted on this side.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809447)]
	int ReplaceAll([In][MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In][MarshalAs(UnmanagedType.BStr)] string sChangeTo, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false);
	/// <summary>
	/// Find shares ReplaceAll's range and flag defaults, and also sends true for bSelectWhenFound
	/// unless the caller overrides it. The bool result is the only report of the outcome; no
	/// position is returned, so a caller wanting the hit's location must read it afterwards with
	/// GetSelection or SelStart.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809448)]
	bool Find([In][MarshalAs(UnmanagedType.BStr)] string sWhatToFind, [In] int nStart = 0, [In] int nEnd = int.MaxValue, [In] bool bWholeWord = false, [In] bool bMatchCase = false, [In] bool bMatchPattern = false, [In] bool bSelectWhenFound = true);
	/// <summary>
	/// The device context arrives as a 32-bit int and is handed to the control unchanged.
	/// bCompleteDocument defaults to true, so a caller that wants only the selection must pass
	/// false explicitly. PrintSelectionToNamedPrinter further down is the variant that takes a
	/// printer name instead of a handle.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809449)]
	void PrintSelection([In] int hDC, [In] bool bCompleteDocument = true);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809450)]
	void ExpandSelection([In] eDocumentUnits eHowMuch);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809451)]
	void CallToolButton([In][MarshalAs(UnmanagedType.BStr)] string sButtonName);
	/// <summary>
	/// -550 is the standard automation DISPID for Refresh, and -552 below is the standard one for
	/// AboutBox. Containers that call these members by the reserved ID, and not by name, depend on
	/// those exact values.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-550)]
	void Refresh();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809452)]
	void SaveDocument([In][MarshalAs(UnmanagedType.BStr)] string sFName);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809453)]
	void OpenDocument([In][MarshalAs(UnmanagedType.BStr)] string sFName);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-552)]
	void ShowAboutBox();
	/// <summary>
	/// All seven arguments are [In][Out] ref, so the caller's current values are sent and then
	/// overwritten with the control's. Variables must therefore be initialised, and the strings
	/// travel as BSTRs in both directions. The bullet state comes back as eSelectionAttribute,
	/// while SetSelectedParagraphAttributes takes it as a plain bool, so the getter's result must
	/// be converted before it can be passed back.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809454)]
	void GetSelectedParagraphAttributes([In][Out] ref eSelectionAttribute eBullet, [In][Out] ref eAlignmentAttribute eAlignment, [In][Out] ref eSpacingAttribute eSpacing, [In][Out] ref int nFirstLineIndent, [In][Out] ref int nFollowingLinesIndentOffset, [In][Out] ref int nRightIndent, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sTabSettings);
	/// <summary>
	/// No overload omits the indent values. They have to be supplied even when bSetIndents is
	/// false, and a common pattern is to pass along the values just read with
	/// GetSelectedParagraphAttributes. The tab settings travel as a single BSTR whose format is
	/// defined by the control.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809455)]
	void SetSelectedParagraphAttributes([In] bool bBullet, [In] eAlignmentAttribute eAlignment, [In] eSpacingAttribute eSpacing, [In] int nFirstLineIndent, [In] int nFollowingLinesIndentOffset, [In] int nRightIndent, [In] bool bSetIndents, [In][MarshalAs(UnmanagedType.BStr)] string sTabSettings);
	/// <summary>
	/// The seven style flags come back as eSelectionAttribute, the font size as a string and the
	/// two colours as uint values aliased to OLE_COLOR. ComAliasName only records the type-library
	/// alias; the value itself is marshalled as a plain 32-bit unsigned integer.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809456)]
	void GetSelectedFontAttributes([In][Out] ref eSelectionAttribute eBold, [In][Out] ref eSelectionAttribute eItalic, [In][Out] ref eSelectionAttribute eUnderline, [In][Out] ref eSelectionAttribute eStrikeThru, [In][Out] ref eSelectionAttribute eSubscript, [In][Out] ref eSelectionAttribute eSuperscript, [In][Out] ref eSelectionAttribute eProtected, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFontName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFontSize, [In][Out][ComAliasName("stdole.OLE_COLOR")] ref uint colorText, [In][Out][ComAliasName("stdole.OLE_COLOR")] ref uint colorBack);
	/// <summary>
	/// This setter has no per-attribute form: all eleven values are sent together. To change a
	/// single attribute, read the current set with GetSelectedFontAttributes, convert its
	/// eSelectionAttribute flags to bool, change the one value, and write the whole set back.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809457)]
	void SetSelectedFontAttributes([In] bool bBold, [In] bool bItalic, [In] bool bUnderline, [In] bool bStrikeThru, [In] bool bSubscript, [In] bool bSuperscript, [In] bool bProtected, [In][MarshalAs(UnmanagedType.BStr)] string sFontName, [In][MarshalAs(UnmanagedType.BStr)] string sFontSize, [In][ComAliasName("stdole.OLE_COLOR")] uint colorText, [In][ComAliasName("stdole.OLE_COLOR")] uint colorBack);
	/// <summary>
	/// Reports the range as a start and an end through two ref ints. SelStart and SelLength report
	/// the same kind of information as a start and a length, so convert between the two forms when
	/// passing values from one API to the other.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809458)]
	void GetSelection([In][Out] ref int nStart, [In][Out] ref int nEnd);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809459)]
	void SetSelection([In] int nStart, [In] int nEnd);
	/// <summary>
	/// Every parameter is optional: bBold and bUndoConversion default to false, and both colours
	/// default to the same constant. A bare SelectionIntoLink() therefore acts on the current
	/// selection with those defaults.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809460)]
	void SelectionIntoLink([In] bool bBold = false, [In][ComAliasName("stdole.OLE_COLOR")] uint colorFore = 2147483647u, [In][ComAliasName("stdole.OLE_COLOR")] uint colorBack = 2147483647u, [In] bool bUndoConversion = false);
	/// <summary>
	/// The method has the same name as its OLEObject return type, which C# accepts inside an
	/// interface. The interface pointer that comes back is wrapped in a new runtime callable
	/// wrapper that holds a COM reference to the embedded object. OLEObjectCount reports how many
	/// such objects the control holds.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809461)]
	[return: MarshalAs(UnmanagedType.Interface)]
	OLEObject OLEObject([In] int Index = 0);
	/// <summary>
	/// All five parameters are optional, and InitialAspect defaults to seObjectAspectContent.
	/// OLEObjectRemove takes a plain index, so an index read before an insert or removal may refer
	/// to a different object afterwards.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809462)]
	void OLEObjectInsert([In] int CharPos = 0, [In][MarshalAs(UnmanagedType.BStr)] string ProgID = "", [In][MarshalAs(UnmanagedType.BStr)] string File = "", [In] bool Activate = false, [In] eObjectAspect InitialAspect = eObjectAspect.seObjectAspectContent);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809463)]
	void OLEObjectRemove([In] int nWhichObject);
	/// <summary>
	/// Adds a toolbar button whose image is passed as an StdPicture COM interface.
	/// AddCustomToolbuttonFname takes a picture file name instead, and AddCustomTBStdPic takes an
	/// int picture number. The sName given here is also the key used by CallToolButton and by the
	/// ToolButtonVisible indexer.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809464)]
	void AddCustomToolbutton([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In][MarshalAs(UnmanagedType.Interface)] StdPicture picButtonImage);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809465)]
	void AddWordsToCustom([In][MarshalAs(UnmanagedType.BStr)] string sNewWords);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809466)]
	void CheckSpellingNow();
	/// <summary>
	/// The single argument is [In][Out] ref. After the call, the caller's variable holds whatever
	/// string the control wrote back, not necessarily the text that was passed in.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809467)]
	void CheckString([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sToCheck);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809468)]
	void ClearBaseDictionary();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809469)]
	void ClearCustomDictionary();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809470)]
	void ClearIgnoreList();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809471)]
	void IgnoreAll([In][MarshalAs(UnmanagedType.BStr)] string sToIgnore);
	/// <summary>
	/// bAppendToExisting has no default here, unlike LoadCCD and LoadAutoTypeFromFile further down
	/// where it defaults to true. Callers of this method must always state it, which makes it
	/// obvious whether the existing custom dictionary is kept.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809472)]
	void LoadCustomDictionary([In][MarshalAs(UnmanagedType.BStr)] string sFileName, [In] bool bAppendToExisting);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809473)]
	void RemoveWordsFromDictionary([In][MarshalAs(UnmanagedType.BStr)] string sWords);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809474)]
	void SetFocusToMe();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809475)]
	void SaveCustomDictionary([In][MarshalAs(UnmanagedType.BStr)] string sFileName);
	/// <summary>
	/// Each property repeats its DispId on both accessors. COM tells get and set apart by invoke
	/// kind (property-get versus property-put), not by ID, so the two accessors must always carry
	/// the same number.
	/// </summary>
	[DispId(1745027173)]
	bool AllowReturnChar { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027173)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027173)]
	[param: In]
	set; }
	[DispId(1745027172)]
	bool AllowTabChar { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027172)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027172)]
	[param: In]
	set; }
	[DispId(1745027171)]
	string LicenseKey { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027171)]
	[TypeLibFunc(64)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027171)]
	[TypeLibFunc(64)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027170)]
	bool FlatToolbars { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027170)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027170)]
	[param: In]
	set; }
	/// <summary>
	/// SelectedTextRTF, SelTextRTF and SelRTF are three distinct DispIds, as are
	/// SelectedText/SelText and SelectedTextHTML/SelTextHTML. Each is a separate entry in the
	/// control, and this binding does not make them aliases of one another.
	/// </summary>
	[DispId(1745027169)]
	string SelectedTextRTF { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027169)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027169)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027168)]
	string TextRTF { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027168)]
	[TypeLibFunc(5148)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(5148)]
	[DispId(1745027168)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	/// <summary>
	/// DispId 0 is the standard DISPID_VALUE, so Text is the control's default member. A late-bound
	/// caller that reads or assigns the object's value without naming a member reaches this
	/// property.
	/// </summary>
	[DispId(0)]
	string Text { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(0)]
	[TypeLibFunc(4124)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(0)]
	[TypeLibFunc(4124)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	/// <summary>
	/// Read-only, with no setter. It is the count that goes with the OLEObject(int) accessor and
	/// OLEObjectRemove, and it changes whenever objects are inserted or removed.
	/// </summary>
	[DispId(1745027167)]
	int OLEObjectCount { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027167)]
	get; }
	[DispId(1745027166)]
	string SelectedText { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027166)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027166)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027165)]
	eDragDropBehaviorTypes DragDropBehavior { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027165)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027165)]
	[param: In]
	set; }
	[DispId(1745027164)]
	bool AutoHandleURLs { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027164)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027164)]
	[param: In]
	set; }
	/// <summary>
	/// -504 is the standard automation DISPID for BorderStyle. Here it is typed as the control's
	/// eBorderStyles enum, and that enum's underlying values must match what the control expects.
	/// </summary>
	[DispId(-504)]
	eBorderStyles BorderStyle { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-504)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-504)]
	[param: In]
	set; }
	[DispId(1745027163)]
	bool ShowToolBar { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027163)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027163)]
	[param: In]
	set; }
	/// <summary>
	/// IndexerName makes this C# indexer appear to COM as a parameterised property called
	/// ToolButtonVisible. In C# it is used as editor["name"] = false, where the string is a button
	/// name such as one registered through AddCustomToolbutton.
	/// </summary>
	[IndexerName("ToolButtonVisible")]
	[DispId(1745027162)]
	bool this[[In][MarshalAs(UnmanagedType.BStr)] string sName] { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027162)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027162)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	[DispId(1745027161)]
	bool ShowFileToolButtons { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027161)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027161)]
	[param: In]
	set; }
	[DispId(1745027160)]
	bool ShowFontBar { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027160)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027160)]
	[param: In]
	set; }
	[DispId(1745027159)]
	bool ShowStatusBar { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027159)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027159)]
	[param: In]
	set; }
	[DispId(1745027158)]
	string StatusBarCaption { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027158)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027158)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027157)]
	eStatusBarItems StatusBarDisplayItems { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027157)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027157)]
	[param: In]
	set; }
	[DispId(1745027156)]
	string CustomDictionaryFileName { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027156)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027156)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027155)]
	bool CheckOnFocusLoss { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027155)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027155)]
	[param: In]
	set; }
	[DispId(1745027154)]
	bool AllowCancel { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027154)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027154)]
	[param: In]
	set; }
	[DispId(1745027153)]
	bool AllowAddToCustom { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027153)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027153)]
	[param: In]
	set; }
	[DispId(1745027152)]
	eDoneAction DoneAction { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027152)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027152)]
	[param: In]
	set; }
	[DispId(1745027151)]
	bool IgnoreAllCaps { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027151)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027151)]
	[param: In]
	set; }
	[DispId(1745027150)]
	bool IgnoreWithNumbers { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027150)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027150)]
	[param: In]
	set; }
	[DispId(1745027149)]
	bool IgnoreInternetAddrs { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027149)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027149)]
	[param: In]
	set; }
	[DispId(1745027148)]
	bool AutoHandleErrors { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027148)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027148)]
	[param: In]
	set; }
	[DispId(1745027147)]
	bool SuggestCorrections { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027147)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027147)]
	[param: In]
	set; }
	[DispId(1745027146)]
	bool PassiveChecking { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027146)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027146)]
	[param: In]
	set; }
	/// <summary>
	/// OLE_COLOR travels as a plain uint, so a colour set here is passed through unchanged.
	/// BackColor below uses the same alias with the standard DISPID -501.
	/// </summary>
	[DispId(1745027145)]
	[ComAliasName("stdole.OLE_COLOR")]
	uint PassiveCheckColor { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027145)]
	[return: ComAliasName("stdole.OLE_COLOR")]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027145)]
	[param: In]
	[param: ComAliasName("stdole.OLE_COLOR")]
	set; }
	[DispId(1745027144)]
	bool IgnoreCase { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027144)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027144)]
	[param: In]
	set; }
	[DispId(1745027143)]
	bool ReadOnly { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027143)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027143)]
	[param: In]
	set; }
	[ComAliasName("stdole.OLE_COLOR")]
	[DispId(-501)]
	uint BackColor { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-501)]
	[return: ComAliasName("stdole.OLE_COLOR")]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-501)]
	[param: In]
	[param: ComAliasName("stdole.OLE_COLOR")]
	set; }
	/// <summary>
	/// -514 is the standard DISPID for Enabled and -515 below is the standard DISPID for hWnd.
	/// Those two reserved values are how containers find these ambient-style properties.
	/// </summary>
	[DispId(-514)]
	bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-514)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-514)]
	[param: In]
	set; }
	[DispId(1745027142)]
	bool Modified { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027142)]
	[TypeLibFunc(1024)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027142)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	[DispId(1745027141)]
	string FileName { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027141)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027141)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027140)]
	bool HideSelection { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027140)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027140)]
	[param: In]
	set; }
	/// <summary>
	/// Read-only window handle delivered as a 32-bit int. It is a handle to the control's own
	/// window, which the control continues to manage.
	/// </summary>
	[DispId(-515)]
	int hWnd { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-515)]
	[TypeLibFunc(1024)]
	get; }
	[DispId(1745027139)]
	int MaxLength { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027139)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027139)]
	[param: In]
	set; }
	/// <summary>
	/// MouseIcon and MousePointer use stdole's StdPicture and the Visual Basic runtime's
	/// MousePointerConstants. Both the stdole and VBRUN interop assemblies must therefore be
	/// referenced wherever this interface is compiled.
	/// </summary>
	[DispId(1745027138)]
	StdPicture MouseIcon { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027138)]
	[return: MarshalAs(UnmanagedType.Interface)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027138)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Interface)]
	set; }
	[DispId(1745027137)]
	VBRUN.MousePointerConstants MousePointer { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027137)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027137)]
	[param: In]
	set; }
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809477)]
	void AddCustomToolbuttonFname([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In][MarshalAs(UnmanagedType.BStr)] string sPictureFName);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809478)]
	void AddAutoTypePair([In][MarshalAs(UnmanagedType.BStr)] string sKeyPhrase, [In][MarshalAs(UnmanagedType.BStr)] string sReplacement);
	/// <summary>
	/// Margins are in twips, where 1440 twips make one inch. For example, a one-inch margin on
	/// every side is SetPrintMarginsInTwips(1440, 1440, 1440, 1440), and a half-inch left margin
	/// alone is 720. GetPrintMarginsInTwips reads the same four values back through ref ints.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809479)]
	void SetPrintMarginsInTwips([In] int nLeftMargin, [In] int nRightMargin, [In] int nTopMargin, [In] int nBottomMargin);
	/// <summary>
	/// Takes four text strings, then a font name and a whole-point size for headers and another
	/// pair for footers. GetPrintHeadersAndFooters returns the same eight values in the same order
	/// through ref arguments, and SetPrintHeadersAndFootersStyle separately sets bold and italic
	/// for each part.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809480)]
	void SetPrintHeadersAndFooters([In][MarshalAs(UnmanagedType.BStr)] string sFirstPageHeader, [In][MarshalAs(UnmanagedType.BStr)] string sFirstPageFooter, [In][MarshalAs(UnmanagedType.BStr)] string sRemainingPagesHeader, [In][MarshalAs(UnmanagedType.BStr)] string sRemainingPagesFooter, [In][MarshalAs(UnmanagedType.BStr)] string sHeaderFontName, [In] int nHeaderFontSizeInPoints, [In][MarshalAs(UnmanagedType.BStr)] string sFooterFontName, [In] int nFooterFontSizeInPoints);
	/// <summary>
	/// Typed as object and marshalled as a VARIANT. What it holds is up to the control, so callers
	/// must test the runtime type of the value they read before casting it.
	/// </summary>
	[DispId(1745027204)]
	object TextRTFMemo { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(5692)]
	[DispId(1745027204)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027204)]
	[TypeLibFunc(5692)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809503)]
	void ShowTheCaret();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809504)]
	void HideTheCaret();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809505)]
	void MoveCaretToEnd();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809506)]
	void MoveCaretToStart();
	/// <summary>
	/// Same parameter order as SetPrintMarginsInTwips: left, right, top, bottom. The four ref ints
	/// are overwritten with the control's current values in twips.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809507)]
	void GetPrintMarginsInTwips([In][Out] ref int nLeftMargin, [In][Out] ref int nRightMargin, [In][Out] ref int nTopMargin, [In][Out] ref int nBottomMargin);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809508)]
	void ShowPageSetup();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809509)]
	void ShowPrintPreview();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809510)]
	void ShowPrintDialog();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809511)]
	void InsertPageBreak();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809512)]
	void SetPrintHeadersAndFootersStyle([In] bool bBoldHeader, [In] bool bItalicHeader, [In] bool bBoldFooter, [In] bool bItalicFooter);
	/// <summary>
	/// Zoom is given as two integers, not one percentage. For example, 3 and 2 describe a ratio of
	/// 1.5, and 1 and 1 describe a ratio of one. GetZoomLevel returns the same pair through ref
	/// ints.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809513)]
	void SetZoomLevel([In] int nRatioNumerator, [In] int nRatioDenominator);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809514)]
	void GetZoomLevel([In][Out] ref int nRatioNumerator, [In][Out] ref int nRatioDenominator);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809515)]
	void SelectNone();
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809516)]
	void SelectAll();
	/// <summary>
	/// SelRightIndent, SelHangingIndent and SelIndent are plain ints. They read and write
	/// individual paragraph values, whereas Set/GetSelectedParagraphAttributes move all the
	/// paragraph values in one call.
	/// </summary>
	[DispId(1745027230)]
	int SelRightIndent { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027230)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027230)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	[DispId(1745027229)]
	int SelHangingIndent { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027229)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027229)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	[DispId(1745027228)]
	int SelIndent { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027228)]
	[TypeLibFunc(1024)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027228)]
	[param: In]
	set; }
	[DispId(1745027227)]
	bool ShowRuler { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027227)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027227)]
	[param: In]
	set; }
	[DispId(1745027226)]
	string SelTextHTML { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027226)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027226)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027225)]
	string SelectedTextHTML { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027225)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027225)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027224)]
	string TextHTML { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027224)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027224)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027223)]
	int SelNumberingStyle { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027223)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027223)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	/// <summary>
	/// -512 is the standard DISPID for Font. The value is an StdFont interface, separate from the
	/// FontName and FontSize properties further down, which have their own DispIds.
	/// </summary>
	[DispId(-512)]
	StdFont Font { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-512)]
	[return: MarshalAs(UnmanagedType.Interface)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(-512)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Interface)]
	set; }
	[DispId(1745027222)]
	string SelTextRTF { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027222)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027222)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027221)]
	string SelText { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027221)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027221)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	/// <summary>
	/// This and the following Sel* properties are marshalled as VARIANT. A value read comes back as
	/// whatever boxed type the control chose. A value assigned is converted to a VARIANT according
	/// to its runtime type, so passing an int and passing a short produce different VARIANT types.
	/// </summary>
	[DispId(1745027220)]
	object SelCharOffset { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027220)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027220)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027219)]
	object SelAlignment { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027219)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027219)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027218)]
	object SelBullet { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027218)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027218)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027217)]
	object SelColor { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027217)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027217)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027216)]
	object SelBackColor { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027216)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027216)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027215)]
	object SelFontSize { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027215)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027215)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027214)]
	object SelFontName { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027214)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027214)]
	[TypeLibFunc(1024)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027213)]
	object SelBold { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027213)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027213)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027212)]
	object SelItalic { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027212)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027212)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027211)]
	object SelUnderline { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027211)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027211)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027210)]
	object SelStrikethru { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027210)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027210)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027209)]
	object SelProtected { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027209)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027209)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809529)]
	void SetInitialFolders([In][MarshalAs(UnmanagedType.BStr)] string sOpenFolder, [In][MarshalAs(UnmanagedType.BStr)] string sSaveFolder);
	/// <summary>
	/// Loading and saving auto-type pairs here is keyed by sAppName. LoadAutoTypeFromFile and
	/// SaveAutoTypeToFile at the end of the interface do the same job against a file name.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809530)]
	void LoadAutoTypeFromReg([In][MarshalAs(UnmanagedType.BStr)] string sAppName, [In] bool bAppendToExisting);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809531)]
	void SaveAutoTypeToReg([In][MarshalAs(UnmanagedType.BStr)] string sAppName);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809532)]
	void ShowAutoTypeDialog();
	/// <summary>
	/// Reads one auto-type pair by index into two ref strings. NumAutoTypePairs gives the count to
	/// loop over, and AddAutoTypePair and ClearAutoTypePairs change that count between reads.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809533)]
	void GetAutoTypePair([In] int nWhich, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sKeyCode, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sReplaceWith);
	/// <summary>
	/// The picture is chosen by an int number here, in contrast to AddCustomToolbutton's StdPicture
	/// and AddCustomToolbuttonFname's file path. The name and tooltip arguments are the same in all
	/// three methods.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809534)]
	void AddCustomTBStdPic([In][MarshalAs(UnmanagedType.BStr)] string sName, [In][MarshalAs(UnmanagedType.BStr)] string sTooltip, [In] int nWhichPicture);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809535)]
	void ClearAutoTypePairs();
	[DispId(1745027256)]
	string HTMLImgDir { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027256)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027256)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027255)]
	bool ShowHTMLinDlgs { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027255)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027255)]
	[param: In]
	set; }
	[DispId(1745027254)]
	bool PrintTBShowsDlg { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027254)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027254)]
	[param: In]
	set; }
	[DispId(1745027253)]
	string FontbarLayout { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027253)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027253)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027252)]
	string ToolbarLayout { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027252)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027252)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027251)]
	int NumAutoTypePairs { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027251)]
	[TypeLibFunc(1024)]
	get; }
	[DispId(1745027250)]
	string SelRTF { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027250)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027250)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	/// <summary>
	/// SelStart and SelLength describe the range as a start and a length, while GetSelection and
	/// SetSelection use a start and an end. Mixing the two forms without converting changes the
	/// range that is addressed.
	/// </summary>
	[DispId(1745027249)]
	int SelStart { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027249)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027249)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	[DispId(1745027248)]
	int SelLength { [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027248)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027248)]
	[TypeLibFunc(1024)]
	[param: In]
	set; }
	[DispId(1745027247)]
	string FontName { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027247)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027247)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	/// <summary>
	/// FontSize is a VARIANT-marshalled object, whereas FontName is a BSTR string. A size assigned
	/// here is converted to a VARIANT according to the runtime type of the value passed.
	/// </summary>
	[DispId(1745027246)]
	object FontSize { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027246)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027246)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[DispId(1745027245)]
	object SelNumberingTab { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027245)]
	[TypeLibFunc(1024)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[TypeLibFunc(1024)]
	[DispId(1745027245)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809540)]
	void InsertImageFName([In][MarshalAs(UnmanagedType.BStr)] string sImageFName);
	[DispId(1745027267)]
	bool InsertImagesAsObjects { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027267)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027267)]
	[param: In]
	set; }
	/// <summary>
	/// Read-only count of printable pages computed by the control. InitialPageNumber below is the
	/// writable starting number and does not change this count.
	/// </summary>
	[DispId(1745027266)]
	int NumPrintablePages { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027266)]
	get; }
	[DispId(1745027265)]
	int InitialPageNumber { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027265)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027265)]
	[param: In]
	set; }
	[DispId(1745027264)]
	bool AllowPaste { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027264)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027264)]
	[param: In]
	set; }
	/// <summary>
	/// The recordset is passed as an ADODB Recordset interface, so the ADODB interop assembly must
	/// be referenced. MergeFieldStart and MergeFieldEnd are separate properties because this
	/// signature carries no delimiters, so any delimiter setting has to be on the control already
	/// when the merge is called. MergeWithXML is the string-based counterpart.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809546)]
	void MergeWithRecordset([In][MarshalAs(UnmanagedType.Interface)] Recordset rsMerge);
	/// <summary>
	/// Three ref ints are overwritten with the control's character, paragraph and word counts. The
	/// caller's input values are sent, but only the returned values are meaningful.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809547)]
	void GetDocumentInfo([In][Out] ref int nNumChars, [In][Out] ref int nNumParagraphs, [In][Out] ref int nNumWords);
	/// <summary>
	/// Unlike LoadCustomDictionary, bAppendToExisting defaults to true here. A call that omits it
	/// adds to what is already loaded, and replacing the existing content requires passing false
	/// explicitly.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809548)]
	void LoadCCD([In][MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);
	/// <summary>
	/// Takes the printer as a name string in place of PrintSelection's device-context handle.
	/// bCompleteDocument defaults to true, as it does there.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809549)]
	void PrintSelectionToNamedPrinter([In][MarshalAs(UnmanagedType.BStr)] string sPrinterName, [In] bool bCompleteDocument = true);
	[DispId(1745027273)]
	string TextDOC { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027273)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027273)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027272)]
	string MergeFieldStart { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027272)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027272)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027271)]
	string MergeFieldEnd { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027271)]
	[return: MarshalAs(UnmanagedType.BStr)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027271)]
	[param: In]
	[param: MarshalAs(UnmanagedType.BStr)]
	set; }
	[DispId(1745027270)]
	bool AllowPopupMenu { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027270)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027270)]
	[param: In]
	set; }
	/// <summary>
	/// Marshalled as a VARIANT like the other Sel* objects, so callers check the boxed type before
	/// casting it. SelNumberingStyle above is a plain int and SelNumberingTab is another VARIANT.
	/// </summary>
	[DispId(1745027269)]
	object SelNumberingStart { [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027269)]
	[return: MarshalAs(UnmanagedType.Struct)]
	get; [MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1745027269)]
	[param: In]
	[param: MarshalAs(UnmanagedType.Struct)]
	set; }
	/// <summary>
	/// All eight arguments are [In][Out] ref, in the same order as SetPrintHeadersAndFooters. Every
	/// string variable must be initialised before the call and is replaced with the control's
	/// value.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809550)]
	void GetPrintHeadersAndFooters([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFirstPageHeader, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFirstPageFooter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesHeader, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sRemainingPagesFooter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sHeaderFontName, [In][Out] ref int nHeaderFontSizeInPoints, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sFooterFontName, [In][Out] ref int nFooterFontSizeInPoints);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809551)]
	void MergeWithXML([In][MarshalAs(UnmanagedType.BStr)] string sXML);
	/// <summary>
	/// Adds a caption to the control's popup menu. AllowPopupMenu is a separate property, so
	/// whether the menu appears at all is controlled apart from the items added here.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809552)]
	void AddPopupMenuItem([In][MarshalAs(UnmanagedType.BStr)] string sMenuCaption);
	/// <summary>
	/// bAppendToExisting defaults to true, as in LoadCCD. SaveAutoTypeToFile below writes the pairs
	/// back to a file name, and the registry pair LoadAutoTypeFromReg and SaveAutoTypeToReg does
	/// the same against an application name.
	/// </summary>
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809553)]
	void LoadAutoTypeFromFile([In][MarshalAs(UnmanagedType.BStr)] string sFName, [In] bool bAppendToExisting = true);
	[MethodImpl(MethodImplOptions.InternalCall)]
	[DispId(1610809554)]
	void SaveAutoTypeToFile([In][MarshalAs(UnmanagedType.BStr)] string sFName);
}

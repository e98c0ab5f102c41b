// Types the other files of this folder name but none declares: the coclass interfaces, the event
// interface and the event delegates an imported type library carries beside each _X / XClass, and the
// OLE and rich-edit types the type library brings into this namespace. Written from their users.
namespace MeltaTo
{
    using System;
    using System.Runtime.InteropServices;

    // Coclass interfaces: each is its class interface, bound to its coclass.
    [ComImport, Guid("F476DF04-F34F-4D3C-9896-86920846858F"), CoClass(typeof(SpellEditorClass))]
    public interface SpellEditor : _SpellEditor, __SpellEditor_Event { }

    [ComImport, Guid("E0F27626-5347-4577-8877-97F1E2CFB65F"), CoClass(typeof(OLEObjectClass))]
    public interface OLEObject : _OLEObject { }

    [ComImport, Guid("1B8BD6D5-4B69-4398-A212-1B5D5709136F"), CoClass(typeof(RangeClass))]
    public interface Range : _Range { }

    [ComImport, Guid("47509EFC-D0ED-4EE5-8DA9-4FE29CF606B8"), CoClass(typeof(ParagraphFormatClass))]
    public interface ParagraphFormat : _ParagraphFormat { }

    [ComImport, Guid("7D1C03AE-AE83-4348-B675-13EE9C78498E"), CoClass(typeof(MergeFieldClass))]
    public interface MergeField : _MergeField { }

    [ComImport, Guid("9BD7CBB9-C6D5-4457-A917-3DC52E840EDB"), CoClass(typeof(clsParserClass))]
    public interface clsParser : _clsParser { }

    /// <summary>
    /// Ties the source interface __SpellEditor to its event provider. It declares no events: the
    /// provider offers add_X/remove_X as plain methods, and nothing subscribes through this interface
    /// (the AxSpellEditor wrapper connects its own sink to __SpellEditor).
    /// </summary>
    [ComEventInterface(typeof(__SpellEditor), typeof(__SpellEditor_EventProvider))]
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __SpellEditor_Event { }

    // Event delegates of the __SpellEditor events that interop.MeltaTo.dll.cs does not declare.
    [ComVisible(false)]
    public delegate void __SpellEditor_SpellingErrorEventHandler([In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string BadWord, [In(), MarshalAs(UnmanagedType.BStr)] string Suggestions, [In()] int OffsetOfWord, [In(), Out()] ref eWhatToDo WhatToDo);
    [ComVisible(false)]
    public delegate void __SpellEditor_ToolbuttonClickEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sName);
    [ComVisible(false)]
    public delegate void __SpellEditor_LinkClickedEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sLink, [In()] int nStartPos, [In(), Out()] ref bool bHandleThisLink);
    [ComVisible(false)]
    public delegate void __SpellEditor_FileDroppedEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFNames, [In()] int nPosition, [In(), Out()] ref eDragDropBehaviorTypes eWhatToDoNow);
    [ComVisible(false)]
    public delegate void __SpellEditor_SavingDocumentEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFName, [In(), Out()] ref bool bCancel);
    [ComVisible(false)]
    public delegate void __SpellEditor_SavedDocumentEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFName);
    [ComVisible(false)]
    public delegate void __SpellEditor_OpeningDocumentEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFName, [In(), Out()] ref bool bCancel);
    [ComVisible(false)]
    public delegate void __SpellEditor_OpenedDocumentEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFName);
    [ComVisible(false)]
    public delegate void __SpellEditor_MergeFieldCalcEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFieldNameToCalc, [In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sFieldValue, [In(), MarshalAs(UnmanagedType.Interface)] ADODB.Fields DBFields, [In()] int nNumFields);
    [ComVisible(false)]
    public delegate void __SpellEditor_MergeFieldCalcForXMLEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string sFieldNameToCalc, [In(), Out(), MarshalAs(UnmanagedType.BStr)] ref string sFieldValue, [In(), Out()] ref Array Fields, [In()] int nNumFields);
    [ComVisible(false)]
    public delegate void __SpellEditor_PopupMenuEventEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string WordOver, [In(), MarshalAs(UnmanagedType.BStr)] string WhatHappened, [In(), Out()] ref bool Cancel);

    // OLE interfaces only passed through (no member of them is called here): they carry their OLE
    // interface ids only.
    [ComImport, Guid("0000000F-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IMoniker { }

    [ComImport, Guid("00000102-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IEnumMoniker { }

    [ComImport, Guid("0000000D-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IEnumSTATSTG { }

    [ComImport, Guid("0000010F-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IAdviseSink { }

    [ComImport, Guid("00000103-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IEnumFORMATETC { }

    [ComImport, Guid("00000112-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOleObject { }

    [ComImport, Guid("00000115-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOleInPlaceUIWindow { }

    [ComImport, Guid("00000116-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOleInPlaceFrame { }

    // OLE interfaces the coclasses implement, in vtable order, as RangeClass and SpellEditorClass declare them.
    [ComImport, Guid("0000010E-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IDataObject
    {
        [PreserveSig] int GetData([In, Out] ref FORMATETC pformatetcIn, [In, Out] ref STGMEDIUM pmedium);
        void GetDataHere([In, Out] ref FORMATETC pformatetc, [In, Out] ref STGMEDIUM pmedium);
        [PreserveSig] int QueryGetData([In, Out] ref FORMATETC pformatetc);
        void GetCanonicalFormatEtc([In, Out] ref FORMATETC pformatectIn, [In, Out] ref FORMATETC pformatetcOut);
        void SetData([In, Out] ref FORMATETC pformatetc, [In, Out] ref STGMEDIUM pmedium, [In] int fRelease);
        [return: MarshalAs(UnmanagedType.Interface)] IEnumFORMATETC EnumFormatEtc([In] DATADIR dwDirection);
        void DAdvise([In, Out] ref FORMATETC pformatetc, [In] int ADVF, [In] int pAdvSink, [In, Out] ref int pdwConnection);
        void DUnadvise([In] int dwConnection);
        void EnumDAdvise([In, Out] ref int pIEnumAdvise);
    }

    [ComImport, Guid("00020D03-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IRichEditOleCallback
    {
        void GetNewStorage([In, Out, MarshalAs(UnmanagedType.Interface)] ref IStorage lplpstg);
        void GetInPlaceContext([In, Out, MarshalAs(UnmanagedType.Interface)] ref IOleInPlaceFrame lplpFrame, [In, Out, MarshalAs(UnmanagedType.Interface)] ref IOleInPlaceUIWindow lplpDoc, [In, Out] ref OLEINPLACEFRAMEINFO lpFrameInfo);
        void ShowContainerUI([In] int fShow);
        void QueryInsertObject([In, Out] ref UUID lpclsid, [In, MarshalAs(UnmanagedType.Interface)] IStorage lpstg, [In] int cp);
        void DeleteObject([In, MarshalAs(UnmanagedType.Interface)] IOleObject lpoleobj);
        void QueryAcceptData([In, MarshalAs(UnmanagedType.Interface)] IDataObject lpdataobj, [In, Out] ref short lpcfFormat, [In] int reco, [In] int fReally, [In] int hMetaPict);
        void ContextSensitiveHelp([In] int fEnterMode);
        void GetClipboardData([In, Out] ref CHARRANGE lpchrg, [In] int reco, [In, Out, MarshalAs(UnmanagedType.Interface)] ref IDataObject lplpdataobj);
        void GetDragDropEffect([In] int fDrag, [In] int grfKeyState, [In, Out] ref int pdwEffect);
        void GetContextMenu([In] short seltype, [In, MarshalAs(UnmanagedType.Interface)] IOleObject lpoleobj, [In, Out] ref CHARRANGE lpchrg, [In, Out] ref int lphmenu);
    }

    [ComImport, Guid("CB5BDC81-93C1-11CF-8F20-00805F2CD064"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IObjectSafety
    {
        void GetInterfaceSafetyOptions([In] int riid, [In] ref int pdwSupportedOptions, [In] ref int pdwEnabledOptions);
        void SetInterfaceSafetyOptions([In] int riid, [In] int dwOptionsSetMask, [In] int dwEnabledOptions);
    }

    // OLE structures and enums, 32-bit layouts as STGMEDIUM and STATDATA use them.
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct FORMATETC
    {
        public short cfFormat;
        public int ptd;
        public int dwAspect;
        public int lindex;
        public TYMED TYMED;
    }

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct CHARRANGE
    {
        public int cpMin;
        public int cpMax;
    }

    public enum ADVF
    {
        ADVF_NODATA = 1,
        ADVF_PRIMEFIRST = 2,
        ADVF_ONLYONCE = 4,
        ADVFCACHE_NOHANDLER = 8,
        ADVFCACHE_FORCEBUILTIN = 16,
        ADVFCACHE_ONSAVE = 32,
        ADVF_DATAONSTOP = 64,
    }

    public enum DATADIR
    {
        DATADIR_GET = 1,
        DATADIR_SET = 2,
    }
}

/*
 * Turns callbacks from the MeltaTo.__SpellEditor interface into .NET-style events on an
 * AxSpellEditor. Each callback on AxSpellEditorEventMulticaster packs its parameters into an
 * argument object, or a plain EventArgs when it has none. It hands that object, with the parent as
 * sender, to one of the parent's RaiseOn methods. It then copies chosen fields back into its ref
 * parameters. That copy-back is the only way a change made to the argument object during the raise
 * call, such as a cancel flag or a new key code, reaches the caller of the callback. The small
 * classes hold the values as public writable fields, and the delegates give handler signatures for
 * them.
 */
namespace AxMeltaTo
{
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// Holds the arguments of a key-down callback; both fields are public and writable because
    /// KeyDown reads them back after the raise call.
    /// </summary>
    public class __SpellEditor_KeyDownEvent
    {
        public short keyCode;
        public short shift;

        public __SpellEditor_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    /// <summary>
    /// Holds the single character code of a key-press callback; KeyPress copies keyAscii back, so a
    /// value assigned here replaces the one the caller passed in.
    /// </summary>
    public class __SpellEditor_KeyPressEvent
    {
        public short keyAscii;

        public __SpellEditor_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }

    /// <summary>
    /// Same shape as the key-down arguments; KeyUp copies both fields back to its caller.
    /// </summary>
    public class __SpellEditor_KeyUpEvent
    {
        public short keyCode;
        public short shift;

        public __SpellEditor_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    /// <summary>
    /// Holds button, shift state and position of a mouse-down callback; MouseDown copies all four
    /// fields back, so coordinates can be rewritten as well as the flags.
    /// </summary>
    public class __SpellEditor_MouseDownEvent
    {
        public short button;
        public short shift;
        public float x;
        public float y;

        public __SpellEditor_MouseDownEvent(short button, short shift, float x, float y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Same four fields as the mouse-down arguments, all copied back by MouseMove after the raise
    /// call.
    /// </summary>
    public class __SpellEditor_MouseMoveEvent
    {
        public short button;
        public short shift;
        public float x;
        public float y;

        public __SpellEditor_MouseMoveEvent(short button, short shift, float x, float y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Same four fields again, all copied back by MouseUp.
    /// </summary>
    public class __SpellEditor_MouseUpEvent
    {
        public short button;
        public short shift;
        public float x;
        public float y;

        public __SpellEditor_MouseUpEvent(short button, short shift, float x, float y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Carries only the button name; ToolbuttonClick reads nothing back, so changing sName has no
    /// effect on the caller.
    /// </summary>
    public class __SpellEditor_ToolbuttonClickEvent
    {
        public string sName;

        public __SpellEditor_ToolbuttonClickEvent(string sName)
        {
            this.sName = sName;
        }
    }

    /// <summary>
    /// Carries the file name after a save; SavedDocument has no ref parameter, so this object is
    /// read-only in effect.
    /// </summary>
    public class __SpellEditor_SavedDocumentEvent
    {
        public string sFName;

        public __SpellEditor_SavedDocumentEvent(string sFName)
        {
            this.sFName = sFName;
        }
    }

    /// <summary>
    /// bCancel starts as the value the caller passed in and is the only field OpeningDocument
    /// copies back; a changed sFName is dropped.
    /// </summary>
    public class __SpellEditor_OpeningDocumentEvent
    {
        public string sFName;
        public bool bCancel;

        public __SpellEditor_OpeningDocumentEvent(string sFName, bool bCancel)
        {
            this.sFName = sFName;
            this.bCancel = bCancel;
        }
    }

    /// <summary>
    /// Carries the opened file name one way only; OpenedDocument copies nothing back.
    /// </summary>
    public class __SpellEditor_OpenedDocumentEvent
    {
        public string sFName;

        public __SpellEditor_OpenedDocumentEvent(string sFName)
        {
            this.sFName = sFName;
        }
    }

    /// <summary>
    /// Holds just the cancel flag, which NewDocumentRequest copies back to its caller.
    /// </summary>
    public class __SpellEditor_NewDocumentRequestEvent
    {
        public bool bCancel;

        public __SpellEditor_NewDocumentRequestEvent(bool bCancel)
        {
            this.bCancel = bCancel;
        }
    }

    /// <summary>
    /// ClassInterfaceType.None exposes no automatic class interface to COM, so COM sees this object
    /// only through the interfaces it implements, here MeltaTo.__SpellEditor.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxSpellEditorEventMulticaster : MeltaTo.__SpellEditor
    {
        /// <summary>
        /// Receives every callback and is passed as the sender; it is set once in the constructor,
        /// and a null parent makes each callback throw NullReferenceException.
        /// </summary>
        AxSpellEditor parent;

        public AxSpellEditorEventMulticaster(AxSpellEditor parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Callbacks without arguments create a new empty EventArgs per call and read nothing back.
        /// </summary>
        public virtual void Change()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnChange(parent, e);
        }

        public virtual void Click()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnClickEvent(parent, e);
        }

        public virtual void DblClick()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDblClick(parent, e);
        }

        /// <summary>
        /// Copy-back happens after the raise call; if e.keyCode is set from 65 to 0 during that
        /// call, the caller gets keyCode 0, and if nothing touches e both values return unchanged.
        /// </summary>
        public virtual void KeyDown(ref short keyCode, ref short shift)
        {
            __SpellEditor_KeyDownEvent e = new __SpellEditor_KeyDownEvent(/* keyCode */ keyCode, /* shift */ shift);
            parent.RaiseOnKeyDownEvent(parent, e);
            keyCode = e.keyCode;
            shift = e.shift;
        }

        /// <summary>
        /// Only keyAscii is both input and output; the value in e after the raise call overwrites
        /// the caller's.
        /// </summary>
        public virtual void KeyPress(ref short keyAscii)
        {
            __SpellEditor_KeyPressEvent e = new __SpellEditor_KeyPressEvent( /* keyAscii */ keyAscii);
            parent.RaiseOnKeyPressEvent(parent, e);
            keyAscii = e.keyAscii;
        }

        public virtual void KeyUp(ref short keyCode, ref short shift)
        {
            __SpellEditor_KeyUpEvent e = new __SpellEditor_KeyUpEvent(/* keyCode */ keyCode, /* shift */ shift);
            parent.RaiseOnKeyUpEvent(parent, e);
            keyCode = e.keyCode;
            shift = e.shift;
        }

        /// <summary>
        /// All four ref parameters are overwritten from e after the raise call; reading them before
        /// it would lose any changes made during the call.
        /// </summary>
        public virtual void MouseDown(ref short button, ref short shift, ref float x, ref float y)
        {
            __SpellEditor_MouseDownEvent e = new __SpellEditor_MouseDownEvent(/* button */ button, /* shift */ shift, /* x */ x, /* y */ y);
            parent.RaiseOnMouseDownEvent(parent, e);
            button = e.button;
            shift = e.shift;
            x = e.x;
            y = e.y;
        }

        /// <summary>
        /// Same write-back pattern as MouseDown, for every move reported by the callback.
        /// </summary>
        public virtual void MouseMove(ref short button, ref short shift, ref float x, ref float y)
        {
            __SpellEditor_MouseMoveEvent e = new __SpellEditor_MouseMoveEvent(/* button */ button, /* shift */ shift, /* x */ x, /* y */ y);
            parent.RaiseOnMouseMoveEvent(parent, e);
            button = e.button;
            shift = e.shift;
            x = e.x;
            y = e.y;
        }

        /// <summary>
        /// Same write-back pattern as MouseDown, for the button release.
        /// </summary>
        public virtual void MouseUp(ref short button, ref short shift, ref float x, ref float y)
        {
            __SpellEditor_MouseUpEvent e = new __SpellEditor_MouseUpEvent(/* button */ button, /* shift */ shift, /* x */ x, /* y */ y);
            parent.RaiseOnMouseUpEvent(parent, e);
            button = e.button;
            shift = e.shift;
            x = e.x;
            y = e.y;
        }

        public virtual void SelChange()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnSelChange(parent, e);
        }

        /// <summary>
        /// printEvent, pageNum and totalPages go one way; only cancel is copied back, so e.cancel
        /// decides the value the caller sees.
        /// </summary>
        public virtual void Printing(MeltaTo.ePrintEvents printEvent, int pageNum, int totalPages, ref bool cancel)
        {
            __SpellEditor_PrintingEvent e = new __SpellEditor_PrintingEvent(/* printEvent */ printEvent, /* pageNum */ pageNum, /* totalPages */ totalPages, /* cancel */ cancel);
            parent.RaiseOnPrinting(parent, e);
            cancel = e.cancel;
        }

        public virtual void GainedFocus()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnGainedFocus(parent, e);
        }

        public virtual void LosingFocus()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnLosingFocus(parent, e);
        }

        /// <summary>
        /// badWord and whatToDo are written back from e, while suggestions and offsetOfWord are
        /// input only; the caller therefore sees any replacement word and chosen action set during
        /// the raise call.
        /// </summary>
        public virtual void SpellingError(ref string badWord, string suggestions, int offsetOfWord, ref MeltaTo.eWhatToDo whatToDo)
        {
            __SpellEditor_SpellingErrorEvent e = new __SpellEditor_SpellingErrorEvent(/* badWord */ badWord, /* suggestions */ suggestions, /* offsetOfWord */ offsetOfWord, /* whatToDo */ whatToDo);
            parent.RaiseOnSpellingError(parent, e);
            badWord = e.badWord;
            whatToDo = e.whatToDo;
        }

        public virtual void SpellCheckDone()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnSpellCheckDone(parent, e);
        }

        /// <summary>
        /// No ref parameter, so nothing returns to the caller from e.
        /// </summary>
        public virtual void ToolbuttonClick(string sName)
        {
            __SpellEditor_ToolbuttonClickEvent e = new __SpellEditor_ToolbuttonClickEvent(/* sName */ sName);
            parent.RaiseOnToolbuttonClick(parent, e);
        }

        /// <summary>
        /// bHandleThisLink keeps the caller's value unless e.bHandleThisLink is changed during the
        /// raise call; sLink and nStartPos are input only.
        /// </summary>
        public virtual void LinkClicked(string sLink, int nStartPos, ref bool bHandleThisLink)
        {
            __SpellEditor_LinkClickedEvent e = new __SpellEditor_LinkClickedEvent(/* sLink */ sLink, /* nStartPos */ nStartPos, /* bHandleThisLink */ bHandleThisLink);
            parent.RaiseOnLinkClicked(parent, e);
            bHandleThisLink = e.bHandleThisLink;
        }

        /// <summary>
        /// Only eWhatToDoNow flows back; the dropped names and position are passed one way.
        /// </summary>
        public virtual void FileDropped(string sFNames, int nPosition, ref MeltaTo.eDragDropBehaviorTypes eWhatToDoNow)
        {
            __SpellEditor_FileDroppedEvent e = new __SpellEditor_FileDroppedEvent(/* sFNames */ sFNames, /* nPosition */ nPosition, /* eWhatToDoNow */ eWhatToDoNow);
            parent.RaiseOnFileDropped(parent, e);
            eWhatToDoNow = e.eWhatToDoNow;
        }

        /// <summary>
        /// bCancel enters with the caller's value and leaves with e.bCancel, so an untouched
        /// argument object leaves it as it was.
        /// </summary>
        public virtual void SavingDocument(string sFName, ref bool bCancel)
        {
            __SpellEditor_SavingDocumentEvent e = new __SpellEditor_SavingDocumentEvent(/* sFName */ sFName, /* bCancel */ bCancel);
            parent.RaiseOnSavingDocument(parent, e);
            bCancel = e.bCancel;
        }

        /// <summary>
        /// One-way notification after a save; nothing is copied back.
        /// </summary>
        public virtual void SavedDocument(string sFName)
        {
            __SpellEditor_SavedDocumentEvent e = new __SpellEditor_SavedDocumentEvent(/* sFName */ sFName);
            parent.RaiseOnSavedDocument(parent, e);
        }

        /// <summary>
        /// Mirrors SavingDocument: only the cancel flag returns.
        /// </summary>
        public virtual void OpeningDocument(string sFName, ref bool bCancel)
        {
            __SpellEditor_OpeningDocumentEvent e = new __SpellEditor_OpeningDocumentEvent(/* sFName */ sFName, /* bCancel */ bCancel);
            parent.RaiseOnOpeningDocument(parent, e);
            bCancel = e.bCancel;
        }

        /// <summary>
        /// One-way notification; the name is not copied back.
        /// </summary>
        public virtual void OpenedDocument(string sFName)
        {
            __SpellEditor_OpenedDocumentEvent e = new __SpellEditor_OpenedDocumentEvent(/* sFName */ sFName);
            parent.RaiseOnOpenedDocument(parent, e);
        }

        public virtual void NewDocumentCreated()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnNewDocumentCreated(parent, e);
        }

        /// <summary>
        /// The caller's bCancel is replaced by e.bCancel after the raise call.
        /// </summary>
        public virtual void NewDocumentRequest(ref bool bCancel)
        {
            __SpellEditor_NewDocumentRequestEvent e = new __SpellEditor_NewDocumentRequestEvent(/* bCancel */ bCancel);
            parent.RaiseOnNewDocumentRequest(parent, e);
            bCancel = e.bCancel;
        }

        /// <summary>
        /// nStartPos and nEndPos are input only; bAllowChange returns whatever e.bAllowChange holds
        /// after the raise call.
        /// </summary>
        public virtual void ProtectedTextChange(int nStartPos, int nEndPos, ref bool bAllowChange)
        {
            __SpellEditor_ProtectedTextChangeEvent e = new __SpellEditor_ProtectedTextChangeEvent(/* nStartPos */ nStartPos, /* nEndPos */ nEndPos, /* bAllowChange */ bAllowChange);
            parent.RaiseOnProtectedTextChange(parent, e);
            bAllowChange = e.bAllowChange;
        }

        public virtual void SpellCheckCancelled()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnSpellCheckCancelled(parent, e);
        }

        /// <summary>
        /// mergedFields is a ref array reference, and the reference in e after the raise call
        /// replaces the caller's, so assigning a new array to e.mergedFields swaps it out;
        /// nNumFields is input only.
        /// </summary>
        public virtual void Merge(ref System.Array mergedFields, int nNumFields)
        {
            __SpellEditor_MergeEvent e = new __SpellEditor_MergeEvent(/* mergedFields */ mergedFields, /* nNumFields */ nNumFields);
            parent.RaiseOnMerge(parent, e);
            mergedFields = e.mergedFields;
        }

        /// <summary>
        /// Only sFieldValue is copied back; the field name, the ADODB.Fields object and nNumFields
        /// are passed one way, so the value computed during the raise call becomes the caller's
        /// field value.
        /// </summary>
        public virtual void MergeFieldCalc(string sFieldNameToCalc, ref string sFieldValue, ADODB.Fields dBFields, int nNumFields)
        {
            __SpellEditor_MergeFieldCalcEvent e = new __SpellEditor_MergeFieldCalcEvent(/* sFieldNameToCalc */ sFieldNameToCalc, /* sFieldValue */ sFieldValue, /* dBFields */ dBFields, /* nNumFields */ nNumFields);
            parent.RaiseOnMergeFieldCalc(parent, e);
            sFieldValue = e.sFieldValue;
        }

        /// <summary>
        /// Both sFieldValue and the fields array reference are copied back from e, the value first,
        /// then the array.
        /// </summary>
        public virtual void MergeFieldCalcForXML(string sFieldNameToCalc, ref string sFieldValue, ref System.Array fields, int nNumFields)
        {
            __SpellEditor_MergeFieldCalcForXMLEvent e = new __SpellEditor_MergeFieldCalcForXMLEvent(/* sFieldNameToCalc */ sFieldNameToCalc, /* sFieldValue */ sFieldValue, /* fields */ fields, /* nNumFields */ nNumFields);
            parent.RaiseOnMergeFieldCalcForXML(parent, e);
            sFieldValue = e.sFieldValue;
            fields = e.fields;
        }

        /// <summary>
        /// wordOver and whatHappened are input only; cancel returns from e.cancel.
        /// </summary>
        public virtual void PopupMenuEvent(string wordOver, string whatHappened, ref bool cancel)
        {
            __SpellEditor_PopupMenuEventEvent e = new __SpellEditor_PopupMenuEventEvent(/* wordOver */ wordOver, /* whatHappened */ whatHappened, /* cancel */ cancel);
            parent.RaiseOnPopupMenuEvent(parent, e);
            cancel = e.cancel;
        }
    }

    /// <summary>
    /// Handlers take the sender and the mutable argument object and return void, so a handler
    /// passes results back only by assigning the object's fields.
    /// </summary>
    public delegate void __SpellEditor_FileDroppedEventHandler(object sender, __SpellEditor_FileDroppedEvent e);

    public delegate void __SpellEditor_KeyDownEventHandler(object sender, __SpellEditor_KeyDownEvent e);

    public delegate void __SpellEditor_KeyPressEventHandler(object sender, __SpellEditor_KeyPressEvent e);

    public delegate void __SpellEditor_KeyUpEventHandler(object sender, __SpellEditor_KeyUpEvent e);

    public delegate void __SpellEditor_LinkClickedEventHandler(object sender, __SpellEditor_LinkClickedEvent e);

    public delegate void __SpellEditor_MergeEventHandler(object sender, __SpellEditor_MergeEvent e);

    public delegate void __SpellEditor_MergeFieldCalcEventHandler(object sender, __SpellEditor_MergeFieldCalcEvent e);

    public delegate void __SpellEditor_MergeFieldCalcForXMLEventHandler(object sender, __SpellEditor_MergeFieldCalcForXMLEvent e);

    public delegate void __SpellEditor_MouseDownEventHandler(object sender, __SpellEditor_MouseDownEvent e);

    public delegate void __SpellEditor_MouseMoveEventHandler(object sender, __SpellEditor_MouseMoveEvent e);

    public delegate void __SpellEditor_MouseUpEventHandler(object sender, __SpellEditor_MouseUpEvent e);

    public delegate void __SpellEditor_NewDocumentRequestEventHandler(object sender, __SpellEditor_NewDocumentRequestEvent e);

    public delegate void __SpellEditor_OpenedDocumentEventHandler(object sender, __SpellEditor_OpenedDocumentEvent e);

    public delegate void __SpellEditor_OpeningDocumentEventHandler(object sender, __SpellEditor_OpeningDocumentEvent e);

    public delegate void __SpellEditor_PopupMenuEventEventHandler(object sender, __SpellEditor_PopupMenuEventEvent e);

    public delegate void __SpellEditor_PrintingEventHandler(object sender, __SpellEditor_PrintingEvent e);

    public delegate void __SpellEditor_ProtectedTextChangeEventHandler(object sender, __SpellEditor_ProtectedTextChangeEvent e);

    public delegate void __SpellEditor_SavedDocumentEventHandler(object sender, __SpellEditor_SavedDocumentEvent e);

    public delegate void __SpellEditor_SavingDocumentEventHandler(object sender, __SpellEditor_SavingDocumentEvent e);

    public delegate void __SpellEditor_SpellingErrorEventHandler(object sender, __SpellEditor_SpellingErrorEvent e);

    public delegate void __SpellEditor_ToolbuttonClickEventHandler(object sender, __SpellEditor_ToolbuttonClickEvent e);
}

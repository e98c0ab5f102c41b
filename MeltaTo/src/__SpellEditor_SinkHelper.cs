/*
 * Routes calls made through the __SpellEditor interface to optional delegates, one per interface
 * method. Each method checks its matching m_...Delegate field and, when that field is set, invokes
 * it with the same arguments in the same order. Ref parameters pass straight through, so values a
 * handler writes flow back to whoever called the interface method. When the field is null the call
 * returns with no effect. The fields are public and start out null, so whoever holds an instance
 * assigns them directly; m_dwCookie is an integer kept alongside them that this class only ever
 * sets to zero.
 */
namespace MeltaTo
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FHidden marks the type as hidden in its type library. ClassInterfaceType.None means COM
    /// clients get no generated class interface, only __SpellEditor as implemented here.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __SpellEditor_SinkHelper : __SpellEditor
    {
        /// <summary>
        /// Each interface method has one delegate field. Assigning a field replaces any earlier
        /// handler. A multicast delegate built with Delegate.Combine runs each target in order, and
        /// with ref parameters each later target sees the value left by the one before.
        /// </summary>
        public __SpellEditor_ChangeEventHandler m_ChangeDelegate;
        public __SpellEditor_ClickEventHandler m_ClickDelegate;
        public __SpellEditor_DblClickEventHandler m_DblClickDelegate;
        public __SpellEditor_KeyDownEventHandler m_KeyDownDelegate;
        public __SpellEditor_KeyPressEventHandler m_KeyPressDelegate;
        public __SpellEditor_KeyUpEventHandler m_KeyUpDelegate;
        public __SpellEditor_MouseDownEventHandler m_MouseDownDelegate;
        public __SpellEditor_MouseMoveEventHandler m_MouseMoveDelegate;
        public __SpellEditor_MouseUpEventHandler m_MouseUpDelegate;
        public __SpellEditor_SelChangeEventHandler m_SelChangeDelegate;
        public __SpellEditor_PrintingEventHandler m_PrintingDelegate;
        public __SpellEditor_GainedFocusEventHandler m_GainedFocusDelegate;
        public __SpellEditor_LosingFocusEventHandler m_LosingFocusDelegate;
        public __SpellEditor_SpellingErrorEventHandler m_SpellingErrorDelegate;
        public __SpellEditor_SpellCheckDoneEventHandler m_SpellCheckDoneDelegate;
        public __SpellEditor_ToolbuttonClickEventHandler m_ToolbuttonClickDelegate;
        public __SpellEditor_LinkClickedEventHandler m_LinkClickedDelegate;
        public __SpellEditor_FileDroppedEventHandler m_FileDroppedDelegate;
        public __SpellEditor_SavingDocumentEventHandler m_SavingDocumentDelegate;
        public __SpellEditor_SavedDocumentEventHandler m_SavedDocumentDelegate;
        public __SpellEditor_OpeningDocumentEventHandler m_OpeningDocumentDelegate;
        public __SpellEditor_OpenedDocumentEventHandler m_OpenedDocumentDelegate;
        public __SpellEditor_NewDocumentCreatedEventHandler m_NewDocumentCreatedDelegate;
        public __SpellEditor_NewDocumentRequestEventHandler m_NewDocumentRequestDelegate;
        public __SpellEditor_ProtectedTextChangeEventHandler m_ProtectedTextChangeDelegate;
        public __SpellEditor_SpellCheckCancelledEventHandler m_SpellCheckCancelledDelegate;
        public __SpellEditor_MergeEventHandler m_MergeDelegate;
        public __SpellEditor_MergeFieldCalcEventHandler m_MergeFieldCalcDelegate;
        public __SpellEditor_MergeFieldCalcForXMLEventHandler m_MergeFieldCalcForXMLDelegate;
        public __SpellEditor_PopupMenuEventEventHandler m_PopupMenuEventDelegate;
        /// <summary>
        /// This integer is held next to the handlers; nothing in this class reads it after the
        /// constructor zeroes it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Every method below follows this pattern: a null field means nothing is listening, so the
        /// call does nothing instead of throwing a NullReferenceException.
        /// </summary>
        public void Change()
        {
            if (this.m_ChangeDelegate != null)
            {
                this.m_ChangeDelegate();
                return;
            }
            return;
        }

        public void Click()
        {
            if (this.m_ClickDelegate != null)
            {
                this.m_ClickDelegate();
                return;
            }
            return;
        }

        public void DblClick()
        {
            if (this.m_DblClickDelegate != null)
            {
                this.m_DblClickDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Both shorts are passed by ref, so a handler can overwrite them and the caller reads the
        /// new values; with no handler they come back unchanged. KeyUp has the same shape.
        /// </summary>
        public void KeyDown(ref short a, ref short b)
        {
            if (this.m_KeyDownDelegate != null)
            {
                this.m_KeyDownDelegate(ref a, ref b);
                return;
            }
            return;
        }

        /// <summary>
        /// The single short is passed by ref, so the value the handler leaves in it is what the
        /// caller reads back.
        /// </summary>
        public void KeyPress(ref short a)
        {
            if (this.m_KeyPressDelegate != null)
            {
                this.m_KeyPressDelegate(ref a);
                return;
            }
            return;
        }

        public void KeyUp(ref short a, ref short b)
        {
            if (this.m_KeyUpDelegate != null)
            {
                this.m_KeyUpDelegate(ref a, ref b);
                return;
            }
            return;
        }

        /// <summary>
        /// Two shorts and two floats, all by ref, are forwarded in the same order. MouseMove and
        /// MouseUp follow the identical shape.
        /// </summary>
        public void MouseDown(ref short a, ref short b, ref float c, ref float d)
        {
            if (this.m_MouseDownDelegate != null)
            {
                this.m_MouseDownDelegate(ref a, ref b, ref c, ref d);
                return;
            }
            return;
        }

        public void MouseMove(ref short a, ref short b, ref float c, ref float d)
        {
            if (this.m_MouseMoveDelegate != null)
            {
                this.m_MouseMoveDelegate(ref a, ref b, ref c, ref d);
                return;
            }
            return;
        }

        public void MouseUp(ref short a, ref short b, ref float c, ref float d)
        {
            if (this.m_MouseUpDelegate != null)
            {
                this.m_MouseUpDelegate(ref a, ref b, ref c, ref d);
                return;
            }
            return;
        }

        public void SelChange()
        {
            if (this.m_SelChangeDelegate != null)
            {
                this.m_SelChangeDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Only d is passed by ref; a, b and c are copies, so a handler's changes to them stay
        /// local. If no handler is set, d keeps the value the caller passed in.
        /// </summary>
        public void Printing(ePrintEvents a, int b, int c, ref bool d)
        {
            if (this.m_PrintingDelegate != null)
            {
                this.m_PrintingDelegate(a, b, c, ref d);
                return;
            }
            return;
        }

        public void GainedFocus()
        {
            if (this.m_GainedFocusDelegate != null)
            {
                this.m_GainedFocusDelegate();
                return;
            }
            return;
        }

        public void LosingFocus()
        {
            if (this.m_LosingFocusDelegate != null)
            {
                this.m_LosingFocusDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// a and d are passed by ref, so a handler can replace the string and choose an eWhatToDo
        /// value that the caller then sees. b and c go in as copies.
        /// </summary>
        public void SpellingError(ref string a, string b, int c, ref eWhatToDo d)
        {
            if (this.m_SpellingErrorDelegate != null)
            {
                this.m_SpellingErrorDelegate(ref a, b, c, ref d);
                return;
            }
            return;
        }

        public void SpellCheckDone()
        {
            if (this.m_SpellCheckDoneDelegate != null)
            {
                this.m_SpellCheckDoneDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// This method only delivers the string; nothing comes back to the caller.
        /// </summary>
        public void ToolbuttonClick(string a)
        {
            if (this.m_ToolbuttonClickDelegate != null)
            {
                this.m_ToolbuttonClickDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// The ref bool c is the handler's only way to return a result. For example, if the caller
        /// passes false and no handler is set, false comes back untouched.
        /// </summary>
        public void LinkClicked(string a, int b, ref bool c)
        {
            if (this.m_LinkClickedDelegate != null)
            {
                this.m_LinkClickedDelegate(a, b, ref c);
                return;
            }
            return;
        }

        /// <summary>
        /// The eDragDropBehaviorTypes argument is passed by ref, so a handler can pick the value
        /// the caller receives; without a handler the caller's value is kept.
        /// </summary>
        public void FileDropped(string a, int b, ref eDragDropBehaviorTypes c)
        {
            if (this.m_FileDroppedDelegate != null)
            {
                this.m_FileDroppedDelegate(a, b, ref c);
                return;
            }
            return;
        }

        /// <summary>
        /// SavingDocument and OpeningDocument take a ref bool that a handler may change.
        /// SavedDocument and OpenedDocument only receive the string.
        /// </summary>
        public void SavingDocument(string a, ref bool b)
        {
            if (this.m_SavingDocumentDelegate != null)
            {
                this.m_SavingDocumentDelegate(a, ref b);
                return;
            }
            return;
        }

        public void SavedDocument(string a)
        {
            if (this.m_SavedDocumentDelegate != null)
            {
                this.m_SavedDocumentDelegate(a);
                return;
            }
            return;
        }

        public void OpeningDocument(string a, ref bool b)
        {
            if (this.m_OpeningDocumentDelegate != null)
            {
                this.m_OpeningDocumentDelegate(a, ref b);
                return;
            }
            return;
        }

        public void OpenedDocument(string a)
        {
            if (this.m_OpenedDocumentDelegate != null)
            {
                this.m_OpenedDocumentDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// Like Change, Click and the other parameterless methods, this one only signals that the
        /// event happened.
        /// </summary>
        public void NewDocumentCreated()
        {
            if (this.m_NewDocumentCreatedDelegate != null)
            {
                this.m_NewDocumentCreatedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// The single ref bool goes back to the caller as the handler left it, or unchanged if
        /// there is no handler.
        /// </summary>
        public void NewDocumentRequest(ref bool a)
        {
            if (this.m_NewDocumentRequestDelegate != null)
            {
                this.m_NewDocumentRequestDelegate(ref a);
                return;
            }
            return;
        }

        /// <summary>
        /// The two ints are copies; only c is passed by ref and can carry the handler's answer
        /// back.
        /// </summary>
        public void ProtectedTextChange(int a, int b, ref bool c)
        {
            if (this.m_ProtectedTextChangeDelegate != null)
            {
                this.m_ProtectedTextChangeDelegate(a, b, ref c);
                return;
            }
            return;
        }

        public void SpellCheckCancelled()
        {
            if (this.m_SpellCheckCancelledDelegate != null)
            {
                this.m_SpellCheckCancelledDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Because the Array is passed by ref, a handler can swap in a different array instance,
        /// not just edit its elements, and the caller gets that new instance.
        /// </summary>
        public void Merge(ref Array a, int b)
        {
            if (this.m_MergeDelegate != null)
            {
                this.m_MergeDelegate(ref a, b);
                return;
            }
            return;
        }

        /// <summary>
        /// Of the four arguments only b is passed by ref. c is an ADODB.Fields object handed over
        /// by reference value, so a handler can work with that object but cannot replace the
        /// caller's reference to it.
        /// </summary>
        public void MergeFieldCalc(string a, ref string b, ADODB.Fields c, int d)
        {
            if (this.m_MergeFieldCalcDelegate != null)
            {
                this.m_MergeFieldCalcDelegate(a, ref b, c, d);
                return;
            }
            return;
        }

        /// <summary>
        /// This has the same shape as MergeFieldCalc, but with a by-ref Array in place of the
        /// fields collection, so a handler may replace both b and c.
        /// </summary>
        public void MergeFieldCalcForXML(string a, ref string b, ref Array c, int d)
        {
            if (this.m_MergeFieldCalcForXMLDelegate != null)
            {
                this.m_MergeFieldCalcForXMLDelegate(a, ref b, ref c, d);
                return;
            }
            return;
        }

        /// <summary>
        /// Two strings go in and one ref bool comes back, left as the caller set it when no handler
        /// is assigned.
        /// </summary>
        public void PopupMenuEvent(string a, string b, ref bool c)
        {
            if (this.m_PopupMenuEventDelegate != null)
            {
                this.m_PopupMenuEventDelegate(a, b, ref c);
                return;
            }
            return;
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly can create a sink. It sets
        /// every field to its default, leaving an object with no handlers and a zero m_dwCookie
        /// until fields are assigned.
        /// </summary>
        internal __SpellEditor_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ChangeDelegate = null;
            this.m_ClickDelegate = null;
            this.m_DblClickDelegate = null;
            this.m_KeyDownDelegate = null;
            this.m_KeyPressDelegate = null;
            this.m_KeyUpDelegate = null;
            this.m_MouseDownDelegate = null;
            this.m_MouseMoveDelegate = null;
            this.m_MouseUpDelegate = null;
            this.m_SelChangeDelegate = null;
            this.m_PrintingDelegate = null;
            this.m_GainedFocusDelegate = null;
            this.m_LosingFocusDelegate = null;
            this.m_SpellingErrorDelegate = null;
            this.m_SpellCheckDoneDelegate = null;
            this.m_ToolbuttonClickDelegate = null;
            this.m_LinkClickedDelegate = null;
            this.m_FileDroppedDelegate = null;
            this.m_SavingDocumentDelegate = null;
            this.m_SavedDocumentDelegate = null;
            this.m_OpeningDocumentDelegate = null;
            this.m_OpenedDocumentDelegate = null;
            this.m_NewDocumentCreatedDelegate = null;
            this.m_NewDocumentRequestDelegate = null;
            this.m_ProtectedTextChangeDelegate = null;
            this.m_SpellCheckCancelledDelegate = null;
            this.m_MergeDelegate = null;
            this.m_MergeFieldCalcDelegate = null;
            this.m_MergeFieldCalcForXMLDelegate = null;
            this.m_PopupMenuEventDelegate = null;
        }
    }
}

/*
 * Connects .NET delegates to the COM connection point that the wrapped control exposes for its
 * outgoing events. The constructor only stores the container, and the first add_ call runs Init to
 * look up the connection point and create the sink list. Every add_ method advises a new
 * __SpellEditor_SinkHelper that holds just the delegate for its own event, keeps the returned
 * cookie on it and appends it to one list shared by all events. Every remove_ method unadvises the
 * first matching sink, and once the shared list is empty it releases the connection point so the
 * next add_ starts over. All changes to the three fields run under lock(this), and Dispose or the
 * finalizer unadvises any sinks still connected.
 */
namespace MeltaTo {

    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;


    internal sealed partial class __SpellEditor_EventProvider : __SpellEditor_Event, IDisposable
    {
        /// <summary>
        /// Cast from the constructor argument and kept for the object's lifetime; Init asks it for
        /// the connection point each time the connection has to be rebuilt.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One entry per successful add_ across all thirty events, in the order they were added. It
        /// is null before the first add_ and again after the last sink is removed or after
        /// Teardown, and those null checks are what the remove_ methods and Teardown test.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Set by Init and cleared together with the sink list. A null value here is what makes the
        /// next add_ call run Init again.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the event connection point on the container and starts an empty sink list. The
        /// callers reach it only while m_ConnectionPoint is null and only while holding lock(this),
        /// so two threads cannot both rebuild the connection.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pConnectionPoint = null;
            // The identifier of the outgoing interface whose connection point is wanted, built
            // from its sixteen raw bytes.
            Guid __uuidof = new Guid(new Byte[] { 0x92, 0xB9, 0x4F, 0x57, 0xD6, 0xC6, 0xE3, 0x40, 0xBD, 0xD4, 0xBF, 0xE4, 0xDD, 0x42, 0x9F, 0x15 });
            // The ComTypes interface returns void, so a failing lookup surfaces as an exception.
            // It is thrown before m_ConnectionPoint is assigned, so that field stays null and the
            // next add_ tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref __uuidof, out pConnectionPoint);
            m_ConnectionPoint = pConnectionPoint;
            // Replaces whatever list was there, which on this path is null either because nothing
            // was added yet or because the last sink was removed.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }


        /// <summary>
        /// Subscribes one handler by giving it a COM connection of its own, so adding three Change
        /// handlers makes three Advise calls and three list entries. If the same delegate is added
        /// twice, it gets two sinks and needs two removes.
        /// </summary>
        public void add_Change(__SpellEditor_ChangeEventHandler handler)
        {
            // Serializes this method with the other add_ and remove_ methods and with Teardown,
            // because they all read and replace the same three fields.
            lock (this)
            {
                // Runs lazily on the first subscription of any event, and again after a full
                // removal or a Dispose has cleared the connection point.
                if (m_ConnectionPoint == null) Init();

                // The helper is a new object on every call and is not shared with other handlers,
                // so its cookie identifies exactly this subscription.
                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                // Advise is called before the cookie and delegate are stored on the sink. If it
                // throws, the sink never reaches the list, so no remove_ will later try to
                // unadvise an unknown cookie.
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                // The cookie is the only key that Unadvise accepts, so remove_Change and Teardown
                // read it back from this field.
                newSink.m_dwCookie = dwCookie;
                // Only the Change slot is filled, so the other delegate fields of this sink stay
                // null and the remove_ methods for other events skip it.
                newSink.m_ChangeDelegate = handler;
                // Added last, so the list holds only sinks whose Advise succeeded.
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Undoes one add_Change for an equal handler, searching the shared list from the front.
        /// Sinks that belong to other events have a null m_ChangeDelegate and do not match. When no
        /// sink matches, nothing changes and no exception is raised.
        /// </summary>
        public void remove_Change(__SpellEditor_ChangeEventHandler handler)
        {
            // Uses the same lock as the add_ methods, so the list cannot change between the search
            // and the RemoveAt.
            lock (this)
            {
                // A null list means that nothing is connected yet, or that the connection was
                // already torn down, so there is nothing to unadvise.
                if (m_aEventSinkHelpers == null) return;

                // Captured before removal, so it counts sinks for all events, including the one
                // about to go. Example: with one Change sink and one Click sink the list holds 2,
                // so removing the Change handler leaves the connection open for Click.
                Int32 count = m_aEventSinkHelpers.Count;
                // Changing the list while iterating is safe here only because the loop exits with
                // break right after the single RemoveAt.
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    // Delegate.Equals compares the target object and the method, so a newly
                    // created delegate for the same instance method matches. The null test skips
                    // sinks that were made for other events.
                    if ((sink.m_ChangeDelegate != null) && (sink.m_ChangeDelegate.Equals(handler) == true))
                    {
                        // Removing from the list before calling Unadvise means that if Unadvise
                        // throws, the sink is already gone from the list.
                        m_aEventSinkHelpers.RemoveAt(index);
                        // Disconnects only this subscription, using the cookie from add_Change.
                        // Other sinks stay advised.
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        // A value of 1 or less means the removed sink was the last one in the
                        // list. Example: add Change handler A, then remove A; count is 1, so the
                        // connection point is released.
                        if (count <= 1)
                        {
                            // Drops this wrapper's reference to the COM connection point. After
                            // this the field must not be used until Init assigns a new one.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            // Clearing the list as well makes the null check at the top of every
                            // remove_ method return early until the next add_ calls Init.
                            m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match, so only one of several equal subscriptions
                        // is removed per call.
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Follows the same steps as add_Change but fills only m_ClickDelegate. Every Click handler
        /// gets its own Advise call and cookie, and the entry goes into the list shared with the
        /// other events.
        /// </summary>
        public void add_Click(__SpellEditor_ClickEventHandler handler)
        {
            lock (this)
            {
                // A Click subscription made after every Change handler was removed rebuilds the
                // connection point here, because that removal set it back to null.
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_ClickDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes the first sink whose Click delegate equals the handler. If it was the only sink
        /// of any event in the list, the connection point is released and the fields are cleared.
        /// </summary>
        public void remove_Click(__SpellEditor_ClickEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                // The bound is the count read before removal. The loop cannot go past the
                // shortened list, because the only removal is followed straight away by break.
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_ClickDelegate != null) && (sink.m_ClickDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a DblClick handler over a separate connection, keeping the cookie on the new
        /// sink so that remove_DblClick or Teardown can later unadvise exactly that sink.
        /// </summary>
        public void add_DblClick(__SpellEditor_DblClickEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_DblClickDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// The DblClick counterpart of remove_Change. A handler that was never added, or that was
        /// already removed, finds no match and leaves the state as it was.
        /// </summary>
        public void remove_DblClick(__SpellEditor_DblClickEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_DblClickDelegate != null) && (sink.m_DblClickDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Creates a sink that carries only the KeyDown delegate. Because the list is appended to
        /// only after Advise succeeds, a failed Advise leaves the list as it was.
        /// </summary>
        public void add_KeyDown(__SpellEditor_KeyDownEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_KeyDownDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes one KeyDown subscription. Example: with sinks [KeyDown A, KeyUp B], removing A
        /// gives count 2, so the connection remains for B.
        /// </summary>
        public void remove_KeyDown(__SpellEditor_KeyDownEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_KeyDownDelegate != null) && (sink.m_KeyDownDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Adds a KeyPress handler under the same lock as the other accessors, running Init first
        /// if no connection point is held.
        /// </summary>
        public void add_KeyPress(__SpellEditor_KeyPressEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_KeyPressDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Unadvises the first sink whose KeyPress delegate equals the handler. Sinks holding other
        /// event delegates are passed over through the null check.
        /// </summary>
        public void remove_KeyPress(__SpellEditor_KeyPressEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_KeyPressDelegate != null) && (sink.m_KeyPressDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Connects a KeyUp handler and records its cookie. Two adds of the same delegate lead to
        /// two separate advises.
        /// </summary>
        public void add_KeyUp(__SpellEditor_KeyUpEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_KeyUpDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removing a KeyUp handler that was added twice takes two calls, because the loop ends at
        /// the first match.
        /// </summary>
        public void remove_KeyUp(__SpellEditor_KeyUpEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_KeyUpDelegate != null) && (sink.m_KeyUpDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Registers a MouseDown handler as a new advised sink and adds it to the shared list.
        /// </summary>
        public void add_MouseDown(__SpellEditor_MouseDownEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_MouseDownDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Takes away one MouseDown subscription. The connection point is released only when this
        /// sink was the last entry in the whole list.
        /// </summary>
        public void remove_MouseDown(__SpellEditor_MouseDownEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_MouseDownDelegate != null) && (sink.m_MouseDownDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Fills only m_MouseMoveDelegate on the new sink. Any dispatch for this event is then up
        /// to the sink helper.
        /// </summary>
        public void add_MouseMove(__SpellEditor_MouseMoveEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_MouseMoveDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Finds the first MouseMove sink with an equal delegate, removes it from the list, then
        /// unadvises it by its cookie.
        /// </summary>
        public void remove_MouseMove(__SpellEditor_MouseMoveEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_MouseMoveDelegate != null) && (sink.m_MouseMoveDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a MouseUp handler. If Init throws because the lookup fails, no sink is
        /// created and the exception reaches the caller.
        /// </summary>
        public void add_MouseUp(__SpellEditor_MouseUpEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_MouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removing the last remaining sink here, even one of another event's kind if the count was
        /// 1, releases the connection point and nulls both fields.
        /// </summary>
        public void remove_MouseUp(__SpellEditor_MouseUpEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_MouseUpDelegate != null) && (sink.m_MouseUpDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Advises a new sink for SelChange and keeps it in the list until a matching remove or a
        /// Teardown.
        /// </summary>
        public void add_SelChange(__SpellEditor_SelChangeEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_SelChangeDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Equality comes from Delegate.Equals, so a handler built again from the same object and
        /// method still removes the earlier subscription.
        /// </summary>
        public void remove_SelChange(__SpellEditor_SelChangeEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_SelChangeDelegate != null) && (sink.m_SelChangeDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Adds a Printing handler through the same lazy Init, Advise and record steps as the other
        /// add_ methods.
        /// </summary>
        public void add_Printing(__SpellEditor_PrintingEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_PrintingDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Unadvises one Printing sink. With no list present, for instance after Dispose, it
        /// returns at once.
        /// </summary>
        public void remove_Printing(__SpellEditor_PrintingEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_PrintingDelegate != null) && (sink.m_PrintingDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Connects a GainedFocus handler. The sink and its cookie are owned by the list from here
        /// until removal or Teardown.
        /// </summary>
        public void add_GainedFocus(__SpellEditor_GainedFocusEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_GainedFocusDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes the first equal GainedFocus subscription. When the list held only that sink, the
        /// released connection point is rebuilt by the next add_ of any event.
        /// </summary>
        public void remove_GainedFocus(__SpellEditor_GainedFocusEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_GainedFocusDelegate != null) && (sink.m_GainedFocusDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Gives the LosingFocus handler its own advised sink, separate from GainedFocus sinks even
        /// if the same object handles both.
        /// </summary>
        public void add_LosingFocus(__SpellEditor_LosingFocusEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_LosingFocusDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Matches only on m_LosingFocusDelegate, so a GainedFocus sink for the same object is left
        /// connected.
        /// </summary>
        public void remove_LosingFocus(__SpellEditor_LosingFocusEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_LosingFocusDelegate != null) && (sink.m_LosingFocusDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Registers a SpellingError handler. Each call adds one list entry and one live
        /// connection.
        /// </summary>
        public void add_SpellingError(__SpellEditor_SpellingErrorEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_SpellingErrorDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Unadvises one SpellingError subscription and, if nothing else is left in the list,
        /// releases the connection point.
        /// </summary>
        public void remove_SpellingError(__SpellEditor_SpellingErrorEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_SpellingErrorDelegate != null) && (sink.m_SpellingErrorDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a SpellCheckDone handler using the same lock, lazy Init and cookie steps as
        /// add_Change.
        /// </summary>
        public void add_SpellCheckDone(__SpellEditor_SpellCheckDoneEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_SpellCheckDoneDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes the first SpellCheckDone sink whose delegate equals the handler. If none match,
        /// the loop runs to the end and nothing changes.
        /// </summary>
        public void remove_SpellCheckDone(__SpellEditor_SpellCheckDoneEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_SpellCheckDoneDelegate != null) && (sink.m_SpellCheckDoneDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Advises a sink for ToolbuttonClick and stores the handler in the only delegate slot this
        /// method sets.
        /// </summary>
        public void add_ToolbuttonClick(__SpellEditor_ToolbuttonClickEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_ToolbuttonClickDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// The count check uses the size from before removal. Example: [ToolbuttonClick A] gives
        /// count 1, so removing A releases the connection point.
        /// </summary>
        public void remove_ToolbuttonClick(__SpellEditor_ToolbuttonClickEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_ToolbuttonClickDelegate != null) && (sink.m_ToolbuttonClickDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Adds a LinkClicked handler as its own advised sink in the shared list.
        /// </summary>
        public void add_LinkClicked(__SpellEditor_LinkClickedEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_LinkClickedDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Disconnects one LinkClicked subscription by the cookie stored when it was added.
        /// </summary>
        public void remove_LinkClicked(__SpellEditor_LinkClickedEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_LinkClickedDelegate != null) && (sink.m_LinkClickedDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Connects a FileDropped handler. A second equal handler creates a second sink, not a
        /// combined delegate.
        /// </summary>
        public void add_FileDropped(__SpellEditor_FileDroppedEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_FileDroppedDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes one FileDropped sink. Any later remove_ for the same handler looks for a further
        /// copy and otherwise does nothing.
        /// </summary>
        public void remove_FileDropped(__SpellEditor_FileDroppedEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_FileDroppedDelegate != null) && (sink.m_FileDroppedDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a SavingDocument handler, running Init first when no connection is held.
        /// </summary>
        public void add_SavingDocument(__SpellEditor_SavingDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_SavingDocumentDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Takes out the first matching SavingDocument sink, unadvises it and releases the
        /// connection point if the list held nothing else.
        /// </summary>
        public void remove_SavingDocument(__SpellEditor_SavingDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_SavingDocumentDelegate != null) && (sink.m_SavingDocumentDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Registers a SavedDocument handler on a separate sink from SavingDocument, so each can be
        /// removed on its own.
        /// </summary>
        public void add_SavedDocument(__SpellEditor_SavedDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_SavedDocumentDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Matches on m_SavedDocumentDelegate alone. A SavingDocument sink for the same object is
        /// not affected.
        /// </summary>
        public void remove_SavedDocument(__SpellEditor_SavedDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_SavedDocumentDelegate != null) && (sink.m_SavedDocumentDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Adds an OpeningDocument handler through Advise and records the sink only after the call
        /// succeeds.
        /// </summary>
        public void add_OpeningDocument(__SpellEditor_OpeningDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_OpeningDocumentDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Unadvises one OpeningDocument subscription. The null list check covers a call made
        /// before any add_ or after Dispose.
        /// </summary>
        public void remove_OpeningDocument(__SpellEditor_OpeningDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_OpeningDocumentDelegate != null) && (sink.m_OpeningDocumentDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Connects an OpenedDocument handler with its own cookie so it can be disconnected on its
        /// own.
        /// </summary>
        public void add_OpenedDocument(__SpellEditor_OpenedDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_OpenedDocumentDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes the first equal OpenedDocument sink and stops searching after it.
        /// </summary>
        public void remove_OpenedDocument(__SpellEditor_OpenedDocumentEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_OpenedDocumentDelegate != null) && (sink.m_OpenedDocumentDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a NewDocumentCreated handler as a new advised sink.
        /// </summary>
        public void add_NewDocumentCreated(__SpellEditor_NewDocumentCreatedEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_NewDocumentCreatedDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Disconnects one NewDocumentCreated sink. When it was the only list entry, both shared
        /// fields go back to null.
        /// </summary>
        public void remove_NewDocumentCreated(__SpellEditor_NewDocumentCreatedEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_NewDocumentCreatedDelegate != null) && (sink.m_NewDocumentCreatedDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Registers a NewDocumentRequest handler, sharing the lazily built connection point with
        /// every other event.
        /// </summary>
        public void add_NewDocumentRequest(__SpellEditor_NewDocumentRequestEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_NewDocumentRequestDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes one NewDocumentRequest subscription. The connection point is kept while other
        /// sinks of any event remain.
        /// </summary>
        public void remove_NewDocumentRequest(__SpellEditor_NewDocumentRequestEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_NewDocumentRequestDelegate != null) && (sink.m_NewDocumentRequestDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Adds a ProtectedTextChange handler as a separate advised sink with its own cookie.
        /// </summary>
        public void add_ProtectedTextChange(__SpellEditor_ProtectedTextChangeEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_ProtectedTextChangeDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Unadvises the first ProtectedTextChange sink whose delegate equals the handler, then
        /// stops.
        /// </summary>
        public void remove_ProtectedTextChange(__SpellEditor_ProtectedTextChangeEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_ProtectedTextChangeDelegate != null) && (sink.m_ProtectedTextChangeDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a SpellCheckCancelled handler, separate from SpellCheckDone sinks even for
        /// the same object.
        /// </summary>
        public void add_SpellCheckCancelled(__SpellEditor_SpellCheckCancelledEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_SpellCheckCancelledDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Only sinks with a non-null m_SpellCheckCancelledDelegate can match, so SpellCheckDone
        /// subscriptions remain connected.
        /// </summary>
        public void remove_SpellCheckCancelled(__SpellEditor_SpellCheckCancelledEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_SpellCheckCancelledDelegate != null) && (sink.m_SpellCheckCancelledDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Registers a Merge handler on a new advised sink appended to the shared list.
        /// </summary>
        public void add_Merge(__SpellEditor_MergeEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_MergeDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes one Merge subscription by delegate equality, releasing the connection point when
        /// the list had just that sink.
        /// </summary>
        public void remove_Merge(__SpellEditor_MergeEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_MergeDelegate != null) && (sink.m_MergeDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Connects a MergeFieldCalc handler, separate from Merge and MergeFieldCalcForXML sinks.
        /// </summary>
        public void add_MergeFieldCalc(__SpellEditor_MergeFieldCalcEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_MergeFieldCalcDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Matches on m_MergeFieldCalcDelegate only, so Merge or MergeFieldCalcForXML sinks for the
        /// same object are skipped.
        /// </summary>
        public void remove_MergeFieldCalc(__SpellEditor_MergeFieldCalcEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_MergeFieldCalcDelegate != null) && (sink.m_MergeFieldCalcDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Adds a MergeFieldCalcForXML handler with its own Advise connection and cookie.
        /// </summary>
        public void add_MergeFieldCalcForXML(__SpellEditor_MergeFieldCalcForXMLEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_MergeFieldCalcForXMLDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Unadvises the first equal MergeFieldCalcForXML sink. With no match, the list and
        /// connection are left as they are.
        /// </summary>
        public void remove_MergeFieldCalcForXML(__SpellEditor_MergeFieldCalcForXMLEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_MergeFieldCalcForXMLDelegate != null) && (sink.m_MergeFieldCalcForXMLDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Subscribes a PopupMenuEvent handler. It is the last of the add_ methods and follows the
        /// same lazy Init and Advise steps.
        /// </summary>
        public void add_PopupMenuEvent(__SpellEditor_PopupMenuEventEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) Init();

                __SpellEditor_SinkHelper newSink = new __SpellEditor_SinkHelper();
                int dwCookie;
                m_ConnectionPoint.Advise(newSink, out dwCookie);
                newSink.m_dwCookie = dwCookie;
                newSink.m_PopupMenuEventDelegate = handler;
                m_aEventSinkHelpers.Add(newSink);
            }
        }


        /// <summary>
        /// Removes one PopupMenuEvent subscription, and if it was the final entry, releases the
        /// connection point and clears the list.
        /// </summary>
        public void remove_PopupMenuEvent(__SpellEditor_PopupMenuEventEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers == null) return;

                Int32 count = m_aEventSinkHelpers.Count;
                for (Int32 index = 0; index < count; index++)
                {
                    __SpellEditor_SinkHelper sink = ((__SpellEditor_SinkHelper)(m_aEventSinkHelpers[index]));
                    if ((sink.m_PopupMenuEventDelegate != null) && (sink.m_PopupMenuEventDelegate.Equals(handler) == true))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Only records the container and does not connect yet; the connection point is looked up
        /// on the first add_ call.
        /// </summary>
        public __SpellEditor_EventProvider(Object connectionPointContainer)
        {
            // The cast throws InvalidCastException when the object does not implement
            // IConnectionPointContainer, so a provider cannot be built on an unsuitable object.
            m_ConnectionPointContainer = ((IConnectionPointContainer)(connectionPointContainer));
        }


        /// <summary>
        /// Finalization: unadvises every sink still connected and releases the connection point.
        /// Nothing may escape a finalizer, so a failure of the control here is dropped.
        /// </summary>
        ~__SpellEditor_EventProvider()
        {
            try { Teardown(); } catch (Exception) { }
        }

        /// <summary>
        /// Shared by Dispose and the finalizer. It unadvises every sink still in the list and
        /// releases the connection point under the same lock the accessors use.
        /// </summary>
        private void Teardown()
        {
            lock (this)
            {
                // A null connection point means nothing is connected, either because no handler
                // was added, all were removed, or Teardown already ran. That makes a second call
                // do nothing.
                if (m_ConnectionPoint == null) return;
                // Unadvises by the cookie each sink got from Advise. If one Unadvise throws, the
                // loop stops and the fields are left set.
                foreach (__SpellEditor_SinkHelper sink in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                // Releasing the wrapper before clearing the field mirrors the last-sink path in
                // the remove_ methods.
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                // With both fields null, a later remove_ returns at once and a later add_
                // reconnects through Init.
                m_aEventSinkHelpers = null;
            }
        }


        /// <summary>
        /// Disconnects every handler right away instead of waiting for finalization.
        /// </summary>
        public void Dispose()
        {
            Teardown();
            // Runs only after Teardown returns normally, so the finalizer no longer repeats the
            // work. If Teardown throws, finalization is still pending.
            GC.SuppressFinalize(this);
        }
    }
}

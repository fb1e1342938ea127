/*
 * Turns .NET event subscriptions into COM connection-point advising. The constructor finds the
 * connection point once, and every accessor then works through it. Each add builds a separate sink
 * that carries only that handler and advises it, so three handlers mean three sinks and three
 * cookies. Each remove looks up one sink by its handler and unadvises it. The sink list is the
 * only state the accessors share.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;

namespace ANPOPLib {
    /// <summary>
    /// Lets .NET handlers subscribe to the component's events. Adding a handler creates a sink that
    /// forwards to it and advises that sink on the component's connection point for
    /// _IEventThreadObjEvents; removing the handler unadvises its sink with the cookie stored then.
    /// </summary>
    public sealed class _IEventThreadObjEvents_EventProvider {

        private readonly IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Holds one entry per handler added and not yet removed, in order of adding. Adding the
        /// same delegate twice gives two sinks with two cookies, and each removal drops one of
        /// them.
        /// </summary>
        private readonly List<_IEventThreadObjEvents_SinkHelper> m_aEventSinkHelpers = new List<_IEventThreadObjEvents_SinkHelper>();

        /// <summary>
        /// Made on the component object, which implements IConnectionPointContainer.
        /// </summary>
        public _IEventThreadObjEvents_EventProvider(object pointContainer) {
            // FindConnectionPoint takes the IID by ref, so the type's GUID is first copied into a
            // local.
            Guid iid = typeof(_IEventThreadObjEvents).GUID;
            ((IConnectionPointContainer)pointContainer).FindConnectionPoint(ref iid, out this.m_ConnectionPoint);
        }

        /// <summary>
        /// The handler is set before Advise, so the sink is never advised without it. Advise writes
        /// the cookie straight into the sink through out. The sink is listed only after Advise
        /// returns, so a failing Advise leaves nothing listed.
        /// </summary>
        private void Add(Action<_IEventThreadObjEvents_SinkHelper> setDelegate) {
            _IEventThreadObjEvents_SinkHelper sink = new _IEventThreadObjEvents_SinkHelper();
            setDelegate(sink);
            this.m_ConnectionPoint.Advise(sink, out sink.m_dwCookie);
            this.m_aEventSinkHelpers.Add(sink);
        }

        private void Remove(Func<_IEventThreadObjEvents_SinkHelper, Delegate> getDelegate, Delegate handler) {
            // Matches by delegate equality, which compares target and method. Removing therefore
            // needs the delegate that was added: a second lambda with the same body does not
            // match, which is why the example keeps its handler in a variable. Find takes only the
            // first match.
            _IEventThreadObjEvents_SinkHelper sink = this.m_aEventSinkHelpers.Find(s => Equals(getDelegate(s), handler));
            // A handler that was never added, or has already been removed, matches nothing, and
            // the call does nothing.
            if ((sink != null)) {
                // Unadvise runs before the list removal, so if the component rejects the cookie
                // and throws, the sink stays listed.
                this.m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                this.m_aEventSinkHelpers.Remove(sink);
            }
        }

        /// <summary>
        /// Every event below repeats this pattern and differs only in the sink field. Add and
        /// remove must name the same field, or removal never finds the sink.
        /// </summary>
        public event _IEventThreadObjEvents_OnConnectedEventHandler OnConnected {
            add { this.Add(s => s.m_OnConnectedDelegate = value); }
            remove { this.Remove(s => s.m_OnConnectedDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnClosedEventHandler OnClosed {
            add { this.Add(s => s.m_OnClosedDelegate = value); }
            remove { this.Remove(s => s.m_OnClosedDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnReceivingEventHandler OnReceiving {
            add { this.Add(s => s.m_OnReceivingDelegate = value); }
            remove { this.Remove(s => s.m_OnReceivingDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnDeletedEventHandler OnDeleted {
            add { this.Add(s => s.m_OnDeletedDelegate = value); }
            remove { this.Remove(s => s.m_OnDeletedDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnGetMsgIDEventHandler OnGetMsgID {
            add { this.Add(s => s.m_OnGetMsgIDDelegate = value); }
            remove { this.Remove(s => s.m_OnGetMsgIDDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnGetMsgSizeEventHandler OnGetMsgSize {
            add { this.Add(s => s.m_OnGetMsgSizeDelegate = value); }
            remove { this.Remove(s => s.m_OnGetMsgSizeDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnGetSizeOfMailsEventHandler OnGetSizeOfMails {
            add { this.Add(s => s.m_OnGetSizeOfMailsDelegate = value); }
            remove { this.Remove(s => s.m_OnGetSizeOfMailsDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnGetTotalOfMailsEventHandler OnGetTotalOfMails {
            add { this.Add(s => s.m_OnGetTotalOfMailsDelegate = value); }
            remove { this.Remove(s => s.m_OnGetTotalOfMailsDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnRetrieveEventHandler OnRetrieve {
            add { this.Add(s => s.m_OnRetrieveDelegate = value); }
            remove { this.Remove(s => s.m_OnRetrieveDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnRetrievedEventHandler OnRetrieved {
            add { this.Add(s => s.m_OnRetrievedDelegate = value); }
            remove { this.Remove(s => s.m_OnRetrievedDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnGetMsgHeaderEventHandler OnGetMsgHeader {
            add { this.Add(s => s.m_OnGetMsgHeaderDelegate = value); }
            remove { this.Remove(s => s.m_OnGetMsgHeaderDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnErrorEventHandler OnError {
            add { this.Add(s => s.m_OnErrorDelegate = value); }
            remove { this.Remove(s => s.m_OnErrorDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnSendCommandEventHandler OnSendCommand {
            add { this.Add(s => s.m_OnSendCommandDelegate = value); }
            remove { this.Remove(s => s.m_OnSendCommandDelegate, value); }
        }

        public event _IEventThreadObjEvents_OnServerRespondEventHandler OnServerRespond {
            add { this.Add(s => s.m_OnServerRespondDelegate = value); }
            remove { this.Remove(s => s.m_OnServerRespondDelegate, value); }
        }
    }
}

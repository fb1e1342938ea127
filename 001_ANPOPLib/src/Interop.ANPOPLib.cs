/*
 * Receives callbacks through the _IEventThreadObjEvents interface and hands each one to a managed
 * delegate. The sink keeps one public delegate field per event method. Every event method checks
 * its field for null and, if set, invokes it with the same arguments, so an event with no handler
 * attached is dropped. The fields and the cookie are public so owning code can attach handlers and
 * store the connection value directly. The constructor leaves all of them empty.
 */
namespace ANPOPLib {
    /// <summary>
    /// FHidden marks the class as hidden in the type library, and ClassInterfaceType.None stops a
    /// class interface being generated, so COM sees the class only through the event interface it
    /// implements.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _IEventThreadObjEvents_SinkHelper : _IEventThreadObjEvents {

        /// <summary>
        /// Each delegate field is read when its event arrives, so assigning or clearing one affects
        /// the next event without registering the sink again.
        /// </summary>
        public _IEventThreadObjEvents_OnConnectedEventHandler m_OnConnectedDelegate;

        public _IEventThreadObjEvents_OnClosedEventHandler m_OnClosedDelegate;

        public _IEventThreadObjEvents_OnReceivingEventHandler m_OnReceivingDelegate;

        public _IEventThreadObjEvents_OnDeletedEventHandler m_OnDeletedDelegate;

        public _IEventThreadObjEvents_OnGetMsgIDEventHandler m_OnGetMsgIDDelegate;

        public _IEventThreadObjEvents_OnGetMsgSizeEventHandler m_OnGetMsgSizeDelegate;

        public _IEventThreadObjEvents_OnGetSizeOfMailsEventHandler m_OnGetSizeOfMailsDelegate;

        public _IEventThreadObjEvents_OnGetTotalOfMailsEventHandler m_OnGetTotalOfMailsDelegate;

        public _IEventThreadObjEvents_OnRetrieveEventHandler m_OnRetrieveDelegate;

        public _IEventThreadObjEvents_OnRetrievedEventHandler m_OnRetrievedDelegate;

        public _IEventThreadObjEvents_OnGetMsgHeaderEventHandler m_OnGetMsgHeaderDelegate;

        public _IEventThreadObjEvents_OnErrorEventHandler m_OnErrorDelegate;

        public _IEventThreadObjEvents_OnSendCommandEventHandler m_OnSendCommandDelegate;

        public _IEventThreadObjEvents_OnServerRespondEventHandler m_OnServerRespondDelegate;

        /// <summary>
        /// Holds the connection value for this sink; the constructor sets it to zero, and nothing
        /// in this class reads it.
        /// </summary>
        public int m_dwCookie;

        public void OnConnected() {
            // The null check means an event with no handler returns quietly instead of throwing
            // NullReferenceException into whoever raised it.
            if ((this.m_OnConnectedDelegate != null)) {
                this.m_OnConnectedDelegate();
            }
        }

        public void OnClosed() {
            if ((this.m_OnClosedDelegate != null)) {
                this.m_OnClosedDelegate();
            }
        }

        public void OnReceiving(int a, int b) {
            if ((this.m_OnReceivingDelegate != null)) {
                this.m_OnReceivingDelegate(a, b);
            }
        }

        public void OnDeleted(int a) {
            if ((this.m_OnDeletedDelegate != null)) {
                this.m_OnDeletedDelegate(a);
            }
        }

        public void OnGetMsgID(string a, int b) {
            if ((this.m_OnGetMsgIDDelegate != null)) {
                this.m_OnGetMsgIDDelegate(a, b);
            }
        }

        public void OnGetMsgSize(int a, int b) {
            if ((this.m_OnGetMsgSizeDelegate != null)) {
                this.m_OnGetMsgSizeDelegate(a, b);
            }
        }

        public void OnGetSizeOfMails(int a) {
            if ((this.m_OnGetSizeOfMailsDelegate != null)) {
                this.m_OnGetSizeOfMailsDelegate(a);
            }
        }

        public void OnGetTotalOfMails(int a) {
            if ((this.m_OnGetTotalOfMailsDelegate != null)) {
                this.m_OnGetTotalOfMailsDelegate(a);
            }
        }

        public void OnRetrieve(int a) {
            if ((this.m_OnRetrieveDelegate != null)) {
                this.m_OnRetrieveDelegate(a);
            }
        }

        public void OnRetrieved(string a, int b) {
            if ((this.m_OnRetrievedDelegate != null)) {
                this.m_OnRetrievedDelegate(a, b);
            }
        }

        public void OnGetMsgHeader(string a, int b) {
            if ((this.m_OnGetMsgHeaderDelegate != null)) {
                this.m_OnGetMsgHeaderDelegate(a, b);
            }
        }

        public void OnError(int a, string b) {
            if ((this.m_OnErrorDelegate != null)) {
                this.m_OnErrorDelegate(a, b);
            }
        }

        /// <summary>
        /// The command string is passed by reference, so a handler may replace it and the caller
        /// sees the new value after this returns; with no handler the string is left as it was.
        /// </summary>
        public void OnSendCommand(ref string a) {
            if ((this.m_OnSendCommandDelegate != null)) {
                this.m_OnSendCommandDelegate(ref a);
            }
        }

        /// <summary>
        /// As with OnSendCommand, a handler can rewrite the response text in place and the caller
        /// receives the changed string.
        /// </summary>
        public void OnServerRespond(ref string a) {
            if ((this.m_OnServerRespondDelegate != null)) {
                this.m_OnServerRespondDelegate(ref a);
            }
        }

        /// <summary>
        /// Being internal, the constructor can be called only from this assembly; it starts the
        /// sink with no handlers attached and a cookie of zero.
        /// </summary>
        internal _IEventThreadObjEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnConnectedDelegate = null;
            this.m_OnClosedDelegate = null;
            this.m_OnReceivingDelegate = null;
            this.m_OnDeletedDelegate = null;
            this.m_OnGetMsgIDDelegate = null;
            this.m_OnGetMsgSizeDelegate = null;
            this.m_OnGetSizeOfMailsDelegate = null;
            this.m_OnGetTotalOfMailsDelegate = null;
            this.m_OnRetrieveDelegate = null;
            this.m_OnRetrievedDelegate = null;
            this.m_OnGetMsgHeaderDelegate = null;
            this.m_OnErrorDelegate = null;
            this.m_OnSendCommandDelegate = null;
            this.m_OnServerRespondDelegate = null;
        }
    }
}

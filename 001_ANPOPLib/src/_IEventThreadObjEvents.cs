/*
 * Declares the event interface the POP3 component calls on its advised sinks, and one delegate per
 * interface method. The event provider uses these delegates as the types of its public events, one
 * event per method.
 */
namespace ANPOPLib {
    /// <summary>
    /// The POP3 component's event interface: the component calls these methods on every sink
    /// advised on its connection point for this interface.
    /// </summary>
    public interface _IEventThreadObjEvents {
        void OnConnected();
        void OnClosed();
        void OnReceiving(int a, int b);
        void OnDeleted(int a);
        void OnGetMsgID(string a, int b);
        void OnGetMsgSize(int a, int b);
        void OnGetSizeOfMails(int a);
        void OnGetTotalOfMails(int a);
        void OnRetrieve(int a);
        void OnRetrieved(string a, int b);
        void OnGetMsgHeader(string a, int b);
        void OnError(int a, string b);
        /// <summary>
        /// Both ref methods pass a string that a handler may replace. The tests show the rewritten
        /// text reaching the code that raised the event, as when a command is turned from RETR into
        /// TOP.
        /// </summary>
        void OnSendCommand(ref string a);
        void OnServerRespond(ref string a);
    }

    /// <summary>
    /// Each delegate repeats its interface method's parameter list one for one, ref included, so a
    /// handler gets the component's arguments unchanged.
    /// </summary>
    public delegate void _IEventThreadObjEvents_OnConnectedEventHandler();
    public delegate void _IEventThreadObjEvents_OnClosedEventHandler();
    public delegate void _IEventThreadObjEvents_OnReceivingEventHandler(int a, int b);
    public delegate void _IEventThreadObjEvents_OnDeletedEventHandler(int a);
    public delegate void _IEventThreadObjEvents_OnGetMsgIDEventHandler(string a, int b);
    public delegate void _IEventThreadObjEvents_OnGetMsgSizeEventHandler(int a, int b);
    public delegate void _IEventThreadObjEvents_OnGetSizeOfMailsEventHandler(int a);
    public delegate void _IEventThreadObjEvents_OnGetTotalOfMailsEventHandler(int a);
    public delegate void _IEventThreadObjEvents_OnRetrieveEventHandler(int a);
    public delegate void _IEventThreadObjEvents_OnRetrievedEventHandler(string a, int b);
    public delegate void _IEventThreadObjEvents_OnGetMsgHeaderEventHandler(string a, int b);
    public delegate void _IEventThreadObjEvents_OnErrorEventHandler(int a, string b);
    public delegate void _IEventThreadObjEvents_OnSendCommandEventHandler(ref string a);
    public delegate void _IEventThreadObjEvents_OnServerRespondEventHandler(ref string a);
}

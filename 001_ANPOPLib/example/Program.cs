// Example: subscribing to the POP3 component's events through _IEventThreadObjEvents_EventProvider.
// The real component is a COM server that this machine can't have, so StandInComponent does its
// part: it keeps the sinks advised on its connection point and calls them as the component would.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;
using ANPOPLib;

namespace ANPOPLib.Example {
    /// <summary>A stand-in for the component: one connection point, for _IEventThreadObjEvents.</summary>
    public class StandInComponent : IConnectionPointContainer, IConnectionPoint {
        private int lastCookie;

        /// <summary>The advised sinks, by cookie.</summary>
        public Dictionary<int, object> Sinks { get; } = new Dictionary<int, object>();

        /// <summary>Calls every advised sink, as the component does when an event happens.</summary>
        public void Raise(Action<_IEventThreadObjEvents> call) {
            foreach (var sink in Sinks.Values.ToList()) call((_IEventThreadObjEvents)sink);
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) {
            ppCP = riid == typeof(_IEventThreadObjEvents).GUID ? this : null;
        }

        public void Advise(object pUnkSink, out int pdwCookie) {
            pdwCookie = ++lastCookie;
            Sinks.Add(pdwCookie, pUnkSink);
        }

        public void Unadvise(int dwCookie) {
            if (!Sinks.Remove(dwCookie)) throw new ArgumentException("No sink is advised with cookie " + dwCookie);
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotSupportedException();
        public void GetConnectionInterface(out Guid pIID) => throw new NotSupportedException();
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => throw new NotSupportedException();
        public void EnumConnections(out IEnumConnections ppEnum) => throw new NotSupportedException();
    }

    static class Program {
        static void Main() {
            var component = new StandInComponent();
            var events = new _IEventThreadObjEvents_EventProvider(component);

            _IEventThreadObjEvents_OnConnectedEventHandler connected = () => Console.WriteLine("OnConnected");
            events.OnConnected += connected;
            events.OnGetTotalOfMails += total => Console.WriteLine("OnGetTotalOfMails: " + total + " mails");
            events.OnServerRespond += (ref string response) => {
                Console.WriteLine("OnServerRespond: " + response);
                response = response.Replace("+OK", "+OK (seen by the handler)");
            };

            component.Raise(sink => sink.OnConnected());
            component.Raise(sink => sink.OnGetTotalOfMails(3));
            string text = "+OK 3 messages";
            component.Raise(sink => sink.OnServerRespond(ref text));
            Console.WriteLine("The component got back: " + text);

            events.OnConnected -= connected;
            Console.WriteLine("OnConnected handler removed; sinks advised: " + component.Sinks.Count);
            component.Raise(sink => sink.OnConnected());
            Console.WriteLine("OnConnected raised again: no handler printed it");
        }
    }
}

using System.Linq;
using ANPOPLib;
using ANPOPLib.Example;
using Xunit;

public class EventProviderTests {
    private readonly StandInComponent component = new StandInComponent();
    private readonly _IEventThreadObjEvents_EventProvider events;

    public EventProviderTests() {
        events = new _IEventThreadObjEvents_EventProvider(component);
    }

    [Fact]
    public void SubscribedHandlerGetsTheEventsArguments() {
        string id = null;
        int number = 0;
        events.OnGetMsgID += (a, b) => { id = a; number = b; };

        component.Raise(sink => sink.OnGetMsgID("<1@example>", 2));

        Assert.Equal("<1@example>", id);
        Assert.Equal(2, number);
    }

    [Fact]
    public void HandlerRewritesTheRefStringForTheCaller() {
        events.OnSendCommand += (ref string command) => command = command.Replace("RETR", "TOP");

        string text = "RETR 1";
        component.Raise(sink => sink.OnSendCommand(ref text));

        Assert.Equal("TOP 1", text);
    }

    [Fact]
    public void RemovingAHandlerUnadvisesOnlyItsOwnSink() {
        int connected = 0, closed = 0;
        _IEventThreadObjEvents_OnConnectedEventHandler onConnected = () => connected++;
        events.OnClosed += () => closed++;
        events.OnConnected += onConnected;
        // Only the OnClosed sink is advised before this line reads a key; after the OnConnected
        // add there are two keys, and the first is taken as the OnClosed cookie.
        int closedCookie = component.Sinks.Keys.First();

        events.OnConnected -= onConnected;
        component.Raise(sink => sink.OnConnected());
        component.Raise(sink => sink.OnClosed());

        // After the removal only that cookie is left, showing that the OnConnected sink alone was
        // unadvised.
        Assert.Equal(new[] { closedCookie }, component.Sinks.Keys);
        Assert.Equal(0, connected);
        Assert.Equal(1, closed);
    }

    [Fact]
    public void EventWithoutAHandlerIsDropped() {
        // This handler only makes a sink exist. Raise then reaches that sink with OnError and
        // OnServerRespond, which it has no handlers for, and the response must come back
        // unchanged.
        events.OnClosed += () => { };

        component.Raise(sink => sink.OnError(-1, "connection lost"));
        string response = "+OK";
        component.Raise(sink => sink.OnServerRespond(ref response));

        Assert.Equal("+OK", response);
    }
}

namespace ACAMNESTLib
{
    /// <summary>
    /// Coclass interface of the event handler object that Nesting.CreateEventHandler returns and
    /// RegisterEventHandler takes. Its source interface is INestEventsEvents, so handlers attach
    /// through the events of INestEventsEvents_Event. Neither its default interface nor its class
    /// is declared in this library, so it carries no interface id and cannot be created with New.
    /// </summary>
    public interface NestEvents : INestEventsEvents_Event
    {
    }
}

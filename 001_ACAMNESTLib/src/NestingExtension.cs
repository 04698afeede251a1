namespace ACAMNESTLib
{
    /// <summary>
    /// Coclass interface of the extension handler object that Nesting.CreateExtensionHandler
    /// returns and RegisterExtensionHandler takes. Its source interface is
    /// INestingExtensionEvents, reached through the add_/remove_ methods of
    /// INestingExtensionEvents_Event. Neither its default interface nor its class is declared in
    /// this library, so it carries no interface id and cannot be created with New.
    /// </summary>
    public interface NestingExtension : INestingExtensionEvents_Event
    {
    }
}

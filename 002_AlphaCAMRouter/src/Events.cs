namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Callback passed to the interactive drag methods of IPaths.
    /// </summary>
    [ComImport, Guid("D71FBAC3-B1AB-48A5-8A64-FD8E1B27914D"), TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IDragEvents
    {
    }

    /// <summary>
    /// Post-processor event payload.
    /// </summary>
    [ComImport, Guid("18FE52F7-14C6-4642-AC8C-975361F1E5DE"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface PostData
    {
    }

    [ComImport, Guid("780608F5-2E1C-4B01-A17B-111749EE760F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface PostConfigure
    {
    }

    [ComImport, Guid("F95694DE-AF2A-4B98-A08E-315E94BAEB11"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface EventData
    {
    }

    [ComImport, Guid("FD26965C-EE68-4C26-96C0-C0CAEDFDC052"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface EventDataFileName
    {
    }

    [ComImport, Guid("C4003AA2-54F0-4744-8410-B5E19DD06EDA"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface EventDataText
    {
    }

    /// <summary>
    /// Text entity of a drawing.
    /// </summary>
    [ComImport, Guid("CE464C66-E164-4249-9757-A7381AD8E183"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface Text
    {
    }

    /// <summary>
    /// Event interface of IAddInPostInterfaceEvents. Its provider exposes add_ and remove_ methods
    /// for each event rather than C# events, so the interface itself carries no members.
    /// </summary>
    [ComEventInterface(typeof(IAddInPostInterfaceEvents), typeof(IAddInPostInterfaceEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface IAddInPostInterfaceEvents_Event
    {
    }
}

/*
 * Declares Paths, PathsBuilder and PolyLine with CoClass attributes. C# code writing new Paths(),
 * new PathsBuilder() or new PolyLine() therefore creates the matching class object and returns it
 * through that interface.
 */
namespace AlphaCAMRouter
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("AFA20680-8305-11D2-98D1-00104B4AF281"), CoClass(typeof(PathsClass))]
    public interface Paths : IPaths
    {
    }

    [ComImport, Guid("6C9958D6-E9D7-4A7D-8F19-815DE56426E0"), CoClass(typeof(PathsBuilderClass))]
    public interface PathsBuilder : IPathsBuilder
    {
    }

    [ComImport, Guid("2EBF8F66-48A8-11D2-9872-00104B4AF281"), CoClass(typeof(PolyLineClass))]
    public interface PolyLine : IPolyLine
    {
    }
}

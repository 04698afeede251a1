/*
 * Declares the COM interface for one part of a nest list. The part can be placed in the drawing,
 * measured by its extent and compared with another part, and it holds a set of specific rotation
 * angles.
 */
namespace ACAMNESTLib
{
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("8ACC255D-1758-4296-AE13-FA3DC51E1641"), TypeLibType(4160)]
    public interface INestPart
    {
        /// <summary>
        /// x, y, Angle and Mirror are passed by reference, and the result comes back as an
        /// IDispatch object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(12)]
        object PlacePart([In] ref double x, [In] ref double y, [In] ref double Angle, [In] ref short Mirror, [In] short Subroutine);
        [DispId(0x12), TypeLibFunc((short) 1)]
        void InfoInitRemoved([In] int Data, [In] int Index, [In, MarshalAs(UnmanagedType.IDispatch)] object Drawing);
        [DispId(20)]
        void GetExtentL([In] ref double minx, [In] ref double miny, [In] ref double maxx, [In] ref double maxy);
        [DispId(0x17)]
        short IsSame([In, MarshalAs(UnmanagedType.Interface)] NestPart Part);
        [TypeLibFunc((short) 64), DispId(0x18)]
        void SetExtensionConfig([In, MarshalAs(UnmanagedType.BStr)] string ExtensionName, [In, MarshalAs(UnmanagedType.BStr)] string ConfigString);
        /// <summary>
        /// The getter and setter share DispId 0x1c, which is how COM exposes the single indexed
        /// property SpecificRotation as two methods.
        /// </summary>
        [DispId(0x1c)]
        double get_SpecificRotation([In] int Index);
        [DispId(0x1c)]
        void set_SpecificRotation([In] int Index, [In] double pVal);
        [DispId(0x1d)]
        void AddSpecificRotation([In] double Angle);
        [DispId(30)]
        void RemoveSpecificRotation([In] double Angle);
        [DispId(0x20)]
        int HasRotationByNinety();
    }
}

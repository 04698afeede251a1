#pragma warning disable
namespace ACAMNESTLib
{
    using System;
    using System.Runtime.InteropServices;
    using System.Reflection;
    using System.Collections;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// Units for the area part of the values passed to SetWeightPerArea and SetCostPerArea. The
    /// integers cross the COM boundary unchanged, so renumbering a member would make the server
    /// read a different unit.
    /// </summary>
    public enum AreaUnits
    {
        
        /// <summary>
        /// Value 0 is the enum default, so an uninitialised AreaUnits field or local means square
        /// millimetres.
        /// </summary>
        areaUnitSqMM = 0,
        
        areaUnitSqM = 1,
        
        areaUnitSqInch = 2,
        
        areaUnitSqFt = 3,
    }
    
    /// <summary>
    /// Three-way side choice whose explicit integers 0, 1 and 2 are what the COM server receives,
    /// so members keep these values when edited.
    /// </summary>
    public enum CutOffcutSide
    {
        
        /// <summary>
        /// Zero, so default(CutOffcutSide) is Inside.
        /// </summary>
        Inside = 0,
        
        Centre = 1,
        
        Outside = 2,
    }
    
    /// <summary>
    /// ComImport makes new DatabaseMaterialClass() ask COM to create the object registered under
    /// this GUID instead of allocating a managed object. ClassInterface value 0 is
    /// ClassInterfaceType.None, so no class interface is produced and the object is reached through
    /// IDatabaseMaterial and DatabaseMaterial.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Runtime.InteropServices.GuidAttribute("82CA8D6B-39DD-4036-9EA4-68751525CA41")]
    [System.Reflection.DefaultMemberAttribute("Id")]
    public class DatabaseMaterialClass : IDatabaseMaterial, DatabaseMaterial
    {
        
        /// <summary>
        /// InternalCall on an extern method means there is no managed body; the runtime forwards
        /// the call to the COM object. DispId 2 is the number used when the call goes through
        /// IDispatch. The int result is produced by the server and passed back unchanged.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern int Store();
        
        /// <summary>
        /// Save is a separate COM method from Store with its own DispId 3. Neither calls the other
        /// on the managed side, so a caller wanting both effects makes both calls.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern int Save();
        
        /// <summary>
        /// Because the method is not marked PreserveSig, a failure HRESULT from the server is
        /// raised as a .NET exception rather than returned.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern void Delete();
        
        /// <summary>
        /// Other is marshaled as a COM interface pointer and marked In, so the server receives it
        /// for reading and nothing is copied back into the argument.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern int Clashes([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseMaterial Other);
        
        /// <summary>
        /// The returned interface pointer is wrapped in a runtime callable wrapper typed as
        /// DatabaseThickness. That wrapper holds a reference on the COM object until it is
        /// collected or released with Marshal.ReleaseComObject.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseThickness NewThickness();
        
        /// <summary>
        /// Both arguments are in-only values. A thickness number is passed together with its
        /// LengthUnits, so callers send the unit the number was measured in.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseThickness FindThickness([System.Runtime.InteropServices.In()] double Thickness, [System.Runtime.InteropServices.In()] ACAMNESTLib.LengthUnits Units);
    }
    
    /// <summary>
    /// Collection coclass for materials. Implementing IEnumerable lets foreach run over it, with
    /// the enumerator supplied by the COM server through the custom marshaler on GetEnumerator.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Runtime.InteropServices.GuidAttribute("142B2338-8688-4EE7-B34A-305DBB1BCB7E")]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public class DatabaseMaterialsClass : IDatabaseMaterials, DatabaseMaterials, IEnumerable
    {
        
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM, the slot COM uses for _NewEnum, and TypeLibFunc 1 is
        /// FRestricted, which hides the method from type-library browsers.
        /// EnumeratorToEnumVariantMarshaler wraps the returned IEnumVARIANT in a .NET IEnumerator,
        /// so each element arrives as an object that the caller casts to DatabaseMaterial.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 is DISPID_VALUE, which makes Item the default value of the collection for
        /// late-bound calls. The valid Index range and its starting value are decided by the
        /// server.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseMaterial Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Add and Remove take the same DatabaseMaterial type that Item returns, so an object read
        /// from Item can be passed straight back to Remove.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseMaterial dbMaterial);
        
        /// <summary>
        /// Remove has DispId 3 and returns nothing. If the server rejects the object, the failure
        /// HRESULT surfaces as an exception.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseMaterial dbMaterial);
    }
    
    /// <summary>
    /// Sheet collection with the same layout as the materials collection: an enumerator at DispId
    /// -4, Item at DispId 0, Add at 2 and Remove at 3.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("5F0A5D97-AEF4-4FCE-81E9-FEF202EBDB65")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public class DatabaseSheetsClass : IDatabaseSheets, DatabaseSheets, IEnumerable
    {
        
        /// <summary>
        /// Restricted _NewEnum slot. The custom marshaler turns the server's IEnumVARIANT into an
        /// IEnumerator, so foreach yields objects to cast to DatabaseSheet.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default member for late-bound access through DispId 0. The returned interface pointer is
        /// wrapped as a DatabaseSheet.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseSheet Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// The sheet is passed in-only as an interface pointer. The server decides what Add does
        /// with a sheet already in the collection.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseSheet dbSheet);
        
        /// <summary>
        /// Remove takes the same interface type Item returns, so a sheet from Item or from the
        /// enumerator can be passed back.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseSheet dbSheet);
    }
    
    /// <summary>
    /// Thickness coclass created through COM by GUID. Unlike the other coclasses here it has no
    /// DefaultMember attribute, so it has no default member for late-bound calls.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Runtime.InteropServices.GuidAttribute("9CBA1ED5-B394-4E28-A147-8C52EAB77C28")]
    public class DatabaseThicknessClass : IDatabaseThickness, DatabaseThickness
    {
        
        /// <summary>
        /// The value and its LengthUnits are set in one call, so a new number is never sent without
        /// its unit.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern void SetThickness([System.Runtime.InteropServices.In()] double newThick, [System.Runtime.InteropServices.In()] ACAMNESTLib.LengthUnits newUnits);
        
        /// <summary>
        /// Takes three inputs: the number, a WeightUnits for the weight part and an AreaUnits for
        /// the area part. For example, 5.0 with areaUnitSqM means five of the chosen weight unit
        /// per square metre, while the same 5.0 with areaUnitSqMM means five per square millimetre.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern void SetWeightPerArea([System.Runtime.InteropServices.In()] double newWPA, [System.Runtime.InteropServices.In()] ACAMNESTLib.WeightUnits newWeightUnits, [System.Runtime.InteropServices.In()] ACAMNESTLib.AreaUnits newAreaUnits);
        
        /// <summary>
        /// Only an AreaUnits is passed with the cost, so the number is cost per the chosen area
        /// unit. For example, 12.5 with areaUnitSqFt is 12.5 per square foot, and no currency
        /// argument exists.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void SetCostPerArea([System.Runtime.InteropServices.In()] double newCost, [System.Runtime.InteropServices.In()] ACAMNESTLib.AreaUnits newUnits);
        
        /// <summary>
        /// Store on a thickness uses DispId 11, not the 2 used by the material's Store. Late-bound
        /// callers therefore reach different dispatch numbers for methods with the same name.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern int Store();
        
        /// <summary>
        /// Save returns an int produced by the server. Store and Save are distinct calls, and
        /// neither triggers the other from managed code.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern int Save();
        
        /// <summary>
        /// Delete is void. Server failures arrive as exceptions because the method is not
        /// PreserveSig.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern void Delete();
        
        /// <summary>
        /// Compares this thickness with another DatabaseThickness passed in as an in-only interface
        /// pointer. The int result comes from the server unchanged.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual extern int Clashes([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseThickness Other);
        
        /// <summary>
        /// Returns a new COM interface pointer wrapped as a DatabaseSheet. The wrapper keeps the
        /// server object referenced until it is collected or released.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseSheet NewSheet();
    }
    
    /// <summary>
    /// Thickness collection with the same DispId layout as the other collections: -4, 0, 2 and 3.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Runtime.InteropServices.GuidAttribute("DACBC1D5-64AA-4648-B06C-4E90289DF069")]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public class DatabaseThicknessesClass : IDatabaseThicknesses, DatabaseThicknesses, IEnumerable
    {
        
        /// <summary>
        /// Restricted enumerator marshaled from IEnumVARIANT. Elements come back as objects to cast
        /// to DatabaseThickness.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default indexed member at DispId 0. The server validates Index and reports a bad value
        /// as a failure HRESULT.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseThickness Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Adds a thickness passed as an in-only interface pointer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseThickness dbThickness);
        
        /// <summary>
        /// Removes a thickness. The argument type matches what Item returns.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseThickness dbThickness);
    }
    
    /// <summary>
    /// Zone collection with the same DispId layout as the other collections. Its Add and Remove
    /// parameters keep the name dbSheet but are typed DatabaseZone, and only the type affects
    /// marshaling.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("D6908C61-2E6E-4B36-A147-603BF2DCF875")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public class DatabaseZonesClass : IDatabaseZones, DatabaseZones, IEnumerable
    {
        
        /// <summary>
        /// Restricted _NewEnum slot. foreach over the collection yields objects to cast to
        /// DatabaseZone.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default member at DispId 0, returning a zone wrapped from the server's interface
        /// pointer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ACAMNESTLib.DatabaseZone Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// The parameter name is not part of COM marshaling; the DatabaseZone type and the
        /// Interface MarshalAs decide what crosses the boundary.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseZone dbSheet);
        
        /// <summary>
        /// Removes the given zone through DispId 3.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseZone dbSheet);
    }
    
    /// <summary>
    /// Two-member choice with fixed integers 0 and 1 that are sent to the server as-is.
    /// </summary>
    public enum ExtensionType
    {
        
        nestExtensionTypeLIST = 0,
        
        nestExtensionTypePART = 1,
    }
    
    /// <summary>
    /// Zero means no grain, so a default GrainDirection value carries no X or Y constraint. Values
    /// 1 and 2 select the two axes.
    /// </summary>
    public enum GrainDirection
    {
        
        grainDirNone = 0,
        
        grainDirX = 1,
        
        grainDirY = 2,
    }
    
    /// <summary>
    /// TypeLibType 4288 is 0x1000 + 0x80 + 0x40, the FDispatchable, FNonExtensible and FDual flags.
    /// A ComImport interface without an InterfaceType attribute is treated as dual, and the
    /// declaration order of its members fixes their vtable slots after IDispatch. Reordering,
    /// inserting or removing members here changes which server method each call reaches.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("26947A4F-EE56-4834-A341-A8166EA72D77")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Reflection.DefaultMemberAttribute("Id")]
    public interface IDatabaseMaterial
    {
        
        /// <summary>
        /// Vtable-bound counterpart of the class's Store. The class's extern methods implement
        /// these interface members, and the DispIds on both must match.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        int Store();
        
        /// <summary>
        /// The server's int result is returned as-is. Its meaning is not interpreted on the managed
        /// side.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        int Save();
        
        /// <summary>
        /// Delete takes no arguments and returns nothing. Errors arrive only as exceptions.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void Delete();
        
        /// <summary>
        /// In-only interface argument compared by the server against this material.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        int Clashes([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseMaterial Other);
        
        /// <summary>
        /// Returns a wrapped DatabaseThickness from the server. Because the slot order matters,
        /// this member stays between Clashes and FindThickness.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseThickness NewThickness();
        
        /// <summary>
        /// The last declared member and therefore the last vtable slot this interface uses. New
        /// members would go after it, not before it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseThickness FindThickness([System.Runtime.InteropServices.In()] double Thickness, [System.Runtime.InteropServices.In()] ACAMNESTLib.LengthUnits Units);
    }
    
    /// <summary>
    /// Collection interface for materials. It also extends IEnumerable so managed code can
    /// enumerate it without casting to the class.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("E838A5C4-4986-451E-8BAA-DDDDC5FE51E6")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface IDatabaseMaterials : IEnumerable
    {
        
        /// <summary>
        /// The new keyword hides IEnumerable.GetEnumerator so that this declaration, with its
        /// DispId and custom marshaler, occupies the COM slot. The marshaler converts IEnumVARIANT
        /// to IEnumerator.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 makes Item the default value. The indexing rules come from the server.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseMaterial Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Adds a material passed in-only as an interface pointer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseMaterial dbMaterial);
        
        /// <summary>
        /// Removes a material. It accepts the same interface type Item returns.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseMaterial dbMaterial);
    }
    
    /// <summary>
    /// Sheet collection interface with TypeLibType 4288, so it is dispatchable, dual and
    /// non-extensible, like the other database interfaces.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("6E1E0BC1-947A-47F9-B4DA-3B867F0FD960")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface IDatabaseSheets : IEnumerable
    {
        
        /// <summary>
        /// Hides IEnumerable.GetEnumerator so the marshaled, restricted _NewEnum declaration is the
        /// one bound to the COM slot.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default member returning a wrapped DatabaseSheet.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseSheet Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Adds a sheet through DispId 2.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseSheet dbSheet);
        
        /// <summary>
        /// Removes a sheet through DispId 3.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseSheet dbSheet);
    }
    
    /// <summary>
    /// Thickness interface without a DefaultMember attribute. Its vtable order runs from the three
    /// setters through Store, Save, Delete and Clashes to NewSheet.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("90B2BF65-02D7-47BB-9F1B-4B7035C8D9A2")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IDatabaseThickness
    {
        
        /// <summary>
        /// Value and unit arrive in one call so they stay consistent on the server.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void SetThickness([System.Runtime.InteropServices.In()] double newThick, [System.Runtime.InteropServices.In()] ACAMNESTLib.LengthUnits newUnits);
        
        /// <summary>
        /// Weight per area is given with separate weight and area units, matching the class member
        /// of the same DispId 7.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        void SetWeightPerArea([System.Runtime.InteropServices.In()] double newWPA, [System.Runtime.InteropServices.In()] ACAMNESTLib.WeightUnits newWeightUnits, [System.Runtime.InteropServices.In()] ACAMNESTLib.AreaUnits newAreaUnits);
        
        /// <summary>
        /// Cost per area takes only an area unit.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        void SetCostPerArea([System.Runtime.InteropServices.In()] double newCost, [System.Runtime.InteropServices.In()] ACAMNESTLib.AreaUnits newUnits);
        
        /// <summary>
        /// Store at DispId 11, the same number the class uses, so late-bound and early-bound calls
        /// reach the same server method.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        int Store();
        
        /// <summary>
        /// Int result passed back from the server unchanged.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        int Save();
        
        /// <summary>
        /// Void method. Server errors surface as exceptions.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        void Delete();
        
        /// <summary>
        /// Compares against another thickness passed as an in-only interface pointer.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        int Clashes([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseThickness Other);
        
        /// <summary>
        /// The final slot; it returns a new sheet wrapped as DatabaseSheet.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseSheet NewSheet();
    }
    
    /// <summary>
    /// Thickness collection interface, also exposed as IEnumerable for foreach.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("A09823E9-8D42-42A1-B8DF-A2D9342DAFB1")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface IDatabaseThicknesses : IEnumerable
    {
        
        /// <summary>
        /// The attribute order differs from the sibling declarations but has no effect. DispId -4
        /// and FRestricted still mark the _NewEnum slot.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default member at DispId 0, returning a wrapped thickness.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseThickness Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// Adds a thickness passed in-only.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseThickness dbThickness);
        
        /// <summary>
        /// Removes a thickness passed in-only.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseThickness dbThickness);
    }
    
    /// <summary>
    /// Zone collection interface with the same flags and slot order as the other collection
    /// interfaces.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("07D9A612-7B31-4B54-94BF-2E947A15A8DC")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface IDatabaseZones : IEnumerable
    {
        
        /// <summary>
        /// Restricted enumerator slot, converted from IEnumVARIANT by the custom marshaler.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, C" +
            "ustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a" +
            "3a")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default member returning a wrapped DatabaseZone.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ACAMNESTLib.DatabaseZone Item([System.Runtime.InteropServices.In()] int Index);
        
        /// <summary>
        /// The parameter is named dbSheet but typed DatabaseZone; marshaling follows the type.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void Add([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseZone dbSheet);
        
        /// <summary>
        /// Removes a zone through DispId 3.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void Remove([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.DatabaseZone dbSheet);
    }
    
    /// <summary>
    /// TypeLibType 4160 is 0x1000 + 0x40, so the interface is dispatchable and dual but lacks the
    /// FNonExtensible flag the database interfaces carry. No class declared alongside it implements
    /// it.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("175E5A9E-72D2-4163-B751-382357CD5D6A")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface INestData
    {
        
        /// <summary>
        /// Geometry is marshaled as IDispatch, so the object passed must expose IDispatch to COM.
        /// MaterialName goes as a BSTR, Thickness as a double and Number as a 32-bit int, all
        /// in-only.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4097)]
        void AddSheet([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Geometry, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string MaterialName, [System.Runtime.InteropServices.In()] double Thickness, [System.Runtime.InteropServices.In()] int Number);
        
        /// <summary>
        /// DoNest takes nothing and returns nothing. The server signals failure through an HRESULT
        /// that is raised as an exception.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4098)]
        void DoNest();
        
        /// <summary>
        /// TypeLibFunc 1 marks Init restricted, hiding it from type-library browsers, at DispId
        /// 5000. It receives Nesting and Nestlist objects as in-only interface pointers.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5000)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1)))]
        void Init([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.Nesting nestptr, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ACAMNESTLib.Nestlist list);
    }
}
#pragma warning restore

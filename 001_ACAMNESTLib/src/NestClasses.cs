#pragma warning disable 1591

namespace ACAMNESTLib
{
    
    
    /// <summary>
    /// NestDirection enumeration
    /// </summary>
    public enum NestDirection
    {
        
        /// <summary>
        /// These numbers are the codes the component receives, so renumbering a member sends a
        /// different direction across the boundary. The four single sides take 0 to 3.
        /// </summary>
        nestLEFT = 0,
        
        nestBOTTOM = 1,
        
        nestRIGHT = 2,
        
        nestTOP = 3,
        
        /// <summary>
        /// The corners start at 4, right after the sides, and run to nestTOPRIGHT at 7, so a value
        /// v is a corner exactly when 4 &lt;= v &amp;&amp; v &lt;= 7.
        /// </summary>
        nestTOPLEFT = 4,
        
        nestBOTTOMLEFT = 5,
        
        nestBOTTOMRIGHT = 6,
        
        nestTOPRIGHT = 7,
        
        /// <summary>
        /// Lies outside both the side and corner ranges. Any other integer outside 0 to 8 still
        /// casts to NestDirection but matches no named member, so a switch over this enum needs a
        /// default branch.
        /// </summary>
        nestCUSTOM = 8,
    }

        /// <summary>
        /// A dual COM interface (FDual with FDispatchable): early-bound calls use vtable slots in
        /// declaration order after the IDispatch methods, and late-bound callers use the DispIds.
        /// Adding, removing or reordering members therefore shifts which native slot each call
        /// reaches. FNonExtensible says no members are added at run time.
        /// </summary>
        [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("EE72FD01-BA42-4DFC-8BDE-9D522F43DE75")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Reflection.DefaultMemberAttribute("Materials")]
    public interface ISheetDatabase
    {
        
        /// <summary>
        /// Name goes across as a BSTR, and the result comes back as a DatabaseMaterial interface
        /// pointer, not as an IDispatch object that would need a cast.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseMaterial AddMaterial(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Name lookup. FindMaterialByDatabaseID below reaches the same kind of object by its
        /// integer database ID instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseMaterial FindMaterial(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Takes no input and hands back a DatabaseSheets interface, the collection type for this
        /// database's sheets.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseSheets CreateSheetCollection();
        
        /// <summary>
        /// Sheet lookup by name, paired with FindSheetByDatabaseID for lookup by integer ID.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseSheet FindSheet(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Id is a 32-bit int passed by value, so IDs beyond int.MaxValue cannot be expressed
        /// through this call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseMaterial FindMaterialByDatabaseID(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id);
        
        /// <summary>
        /// The only lookup for a thickness; the interface has no by-name form for thicknesses.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseThickness FindThicknessByDatabaseID(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id);
        
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        DatabaseSheet FindSheetByDatabaseID(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id);
        
        /// <summary>
        /// Save has two ways to report an outcome: its int return and a failing HRESULT, which the
        /// runtime turns into an exception. A caller that ignores either one can miss a failed
        /// save.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        int Save();
        
        /// <summary>
        /// Returns nothing, so the caller sees a failure only as an exception thrown from a failing
        /// HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        void CreateOffcuts();
        
        /// <summary>
        /// Both arguments are typed object but are marshalled as IDispatch pointers rather than
        /// VARIANTs, and the string result comes back as a BSTR that the runtime converts and
        /// frees.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string SaveOffcutToDatabase(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object i_sheet, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object i_drw);
    }

        /// <summary>
        /// A dual, dispatchable collection interface. The DefaultMember names Item, so late-bound
        /// callers can index the object directly. It extends IEnumerable, which lets foreach walk
        /// the sheets through the GetEnumerator below.
        /// </summary>
        [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("0687113C-A6A0-4D3C-B56F-432DF61A5774")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface ISheetList : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM. The custom marshaller wraps the IEnumVARIANT
        /// the component returns in a managed IEnumerator. The new modifier hides
        /// IEnumerable.GetEnumerator, so this marshalled version is the one bound, and FRestricted
        /// keeps it out of reach of macro languages.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalCookie="", MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" +
            "")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 is DISPID_VALUE, which makes Item the default member. The index base is not
        /// stated in this signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        NestSheet Item(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);
        
        /// <summary>
        /// Path is marshalled as IDispatch, so it must be a COM-callable object. The sheet created
        /// from it comes back as a NestSheet.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        NestSheet Add(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Path);
        
        /// <summary>
        /// Removes a sheet by its interface pointer. DeleteSheetByIndex below does the same by
        /// integer position.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        void DeleteSheet(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet);
        
        /// <summary>
        /// The position form of deletion. After a removal, later sheets may take different
        /// positions, so indexes read before the call should be refreshed before they are reused.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        void DeleteSheetByIndex(
                        [System.Runtime.InteropServices.InAttribute()]
                        int SheetIndex);
    }
    
    /// <summary>
    /// NestListSaveFlags enumeration
    /// </summary>
    public enum NestListSaveFlags
    {
        
        /// <summary>
        /// This is the only named value and it is a single bit, 1. The enum has no Flags attribute,
        /// so a combined value such as 3 prints as the number 3.
        /// </summary>
        nestListSaveSheets = 1,
    }

        /// <summary>
        /// A ComImport coclass: FCanCreate makes `new NestDataClass()` create the COM object for
        /// this class GUID. ClassInterfaceType.None means no class interface is generated, so the
        /// object is reached through the interfaces it lists. Each member is virtual extern with
        /// InternalCall, so the runtime routes the call to the native object. The members accept
        /// sheets, run a nest, and take Nesting and Nestlist pointers in a restricted Init.
        /// </summary>
        [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("A3E9AAD4-E240-4382-9DDB-5F4EFC9E8FB9")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class NestDataClass : INestData, NestData
    {
        
        /// <summary>
        /// Geometry goes as IDispatch, MaterialName as a BSTR, Thickness as a double and Number as
        /// a 32-bit int. Nothing in the signature says which length unit Thickness uses.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4097)]
        public virtual extern void AddSheet(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Geometry, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string MaterialName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        double Thickness, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Number);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so its outcome is visible only through the
        /// objects it works on or through an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4098)]
        public virtual extern void DoNest();
        
        /// <summary>
        /// FRestricted hides this from macro languages. DispId 5000 is also used by
        /// NestInformationClass.Init, which causes no clash because DispIds are scoped to each
        /// interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5000)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern void Init(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Nesting nestptr, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist list);
    }
    
    /// <summary>
    /// NestEngineClass
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("9FC79BC5-07C6-4DCF-A08D-80E076BB2316")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class NestEngineClass : INestEngine, NestEngine
    {
        
        /// <summary>
        /// Both arguments are marshalled as plain IUnknown, so any COM object is accepted at the
        /// marshalling stage even without IDispatch. The short result is returned as is.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern short NestPart(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object Part, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object target);
        
        /// <summary>
        /// Takes the engine's settings from a Nestlist passed as a typed interface pointer, not a
        /// late-bound object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void SetEngineParams(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist SourceList);
        
        /// <summary>
        /// Unlike NestDataClass.DoNest, this one receives the part list, sheet list and drawing
        /// explicitly and returns an int. It is FRestricted, so only early-bound callers are
        /// expected to reach it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern int DoNest(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetList SheetList, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Drawing);
        
        /// <summary>
        /// Takes one NestSheet as a typed interface, the same type that ISheetList.Add returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern void PlaceNewSheet(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] NestSheet Sheet);
    }
    
    /// <summary>
    /// NestMethod enumeration
    /// </summary>
    public enum NestMethod
    {
        
        /// <summary>
        /// As the zero value, this is what an uninitialised NestMethod field or a
        /// default(NestMethod) holds.
        /// </summary>
        nestMethodORIGINAL = 0,
        
        /// <summary>
        /// Like NestDirection, these are fixed codes sent to the component, not an ordering of
        /// quality or speed.
        /// </summary>
        nestMethodMANUAL = 1,
        
        nestMethodMINIMUMENTROPY = 2,
        
        /// <summary>
        /// Shares the word CUSTOM with NestDirection.nestCUSTOM, but the two enums are separate
        /// types with different values (3 here, 8 there).
        /// </summary>
        nestMethodCUSTOM = 3,
        
        /// <summary>
        /// Values 4 to 6 continue the sequence without gaps, so integers 0 to 6 each map to exactly
        /// one member.
        /// </summary>
        nestMethodRECTANGLE = 4,
        
        nestMethodRADNEST = 5,
        
        nestMethodVERONEST = 6,
    }
    
    /// <summary>
    /// NestInformationClass
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("FCC7E45F-B0AC-4835-99DF-552F5C18014E")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class NestInformationClass : INestInformation, NestInformation
    {
        
        /// <summary>
        /// Drawing goes as IDispatch and nptr as a typed Nesting interface. FRestricted keeps this
        /// off the late-bound surface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5000)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern void Init(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Drawing, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Nesting nptr);
        
        /// <summary>
        /// DispId 5001 follows Init at 5000. Refresh takes no input, so whatever it reloads is
        /// chosen by the object's own state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5001)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// Only a getter is declared, so assigning Sheets does not compile. Each read is a separate
        /// COM call, so a loop can read it once into a local.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern NestSheets Sheets
        {
            // The accessor repeats DispId 1 and adds InternalCall, since that is what routes the
            // get to the native object. The result is marshalled as a typed NestSheets interface.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// NestPartInstanceClass
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("1287E979-83A6-4C8E-90B2-DB71CA4C1F37")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class NestPartInstanceClass : INestPartInstance, NestPartInstance
    {
        
        /// <summary>
        /// Takes three ints, a BSTR name and an IDispatch drawing in one call. FRestricted hides it
        /// from macro languages.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern void InitRemoved(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Data, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int SheetNum, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Drawing);
        
        /// <summary>
        /// FileName is a BSTR. Width, Height and Flags pass through as plain ints with no managed
        /// checks, so zero or negative sizes reach the component unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern void SavePreviewImage(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Width, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Height, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Flags);
    }
    
    /// <summary>
    /// NestLevel enumeration
    /// </summary>
    public enum NestLevel
    {
        
        /// <summary>
        /// The zero value, so an unassigned NestLevel reads as nestLevelNONE.
        /// </summary>
        nestLevelNONE = 0,
        
        /// <summary>
        /// The numbers are codes, not a ranking: ADVANCED (1) sorts below BASIC (2) and EXPRESS
        /// (3), so compare levels for equality, not with &lt; or &gt;.
        /// </summary>
        nestLevelADVANCED = 1,
        
        nestLevelBASIC = 2,
        
        nestLevelEXPRESS = 3,
    }

        /// <summary>
        /// A second dual, dispatchable collection interface with Item as its default member and
        /// IEnumerable support. Its indexes and its Delete take a VARIANT instead of an int.
        /// </summary>
        [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("98D8443D-C842-4F05-9D64-BB03AE1A65C6")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface ISheetDBase : System.Collections.IEnumerable
    {
        
        /// <summary>
        /// Same DISPID_NEWENUM pattern as ISheetList: the marshaller adapts the component's
        /// IEnumVARIANT to IEnumerator, and new hides the base GetEnumerator.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalCookie="", MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" +
            "")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Index is marshalled as a VARIANT (UnmanagedType.Struct), so an int arrives as a VT_I4
        /// and a string as a VT_BSTR. Which kinds the component accepts is not fixed by this
        /// signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        SheetDBElem Item(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// FromDisk and ToDisk form a load and store pair. Neither takes a path, so the location
        /// comes from the object itself.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        void FromDisk();
        
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void ToDisk();
        
        /// <summary>
        /// Takes a SheetDBElem, the same type that NewSheet and Item return, so a record created by
        /// NewSheet can be handed here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void AddSheet(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] SheetDBElem Sheet);
        
        /// <summary>
        /// Uses the same VARIANT index form as Item, so whatever index kind works for lookup is
        /// passed the same way here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        void Delete(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Takes no input and returns nothing; only an exception reports a failure.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        void Update();
        
        /// <summary>
        /// Returns a fresh SheetDBElem as a typed interface. Whether it already belongs to the
        /// collection is not shown by this signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        SheetDBElem NewSheet();
        
        /// <summary>
        /// Modified is an out parameter, so the runtime copies the flag back after the call. By
        /// default, bool in COM interop is marshalled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        void Refresh(
                        [System.Runtime.InteropServices.OutAttribute()]
                        out bool Modified);
        
        /// <summary>
        /// The result is typed object and marshalled as IDispatch, unlike Item's typed SheetDBElem,
        /// so a caller must cast it before using SheetDBElem members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        object InsertSheet(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Another no-argument, no-result call, like Update.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        void UpdateFromScreen();
        
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        void CreateOffcuts();
        
        /// <summary>
        /// CreateOffcuts and UseOffcuts both take no arguments, so any sheets they touch are chosen
        /// by the database object itself.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        void UseOffcuts();
    }
    
    /// <summary>
    /// NestPartClass
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("485EF309-87A4-41C5-91CC-C9ECB28BF7B5")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class NestPartClass : INestPart, NestPart
    {
        
        /// <summary>
        /// x, y, Angle and Mirror are passed by ref, so the callee receives pointers, and C#
        /// requires each to be assigned before the call. Subroutine is passed by value. The result
        /// comes back as an IDispatch object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public virtual extern object PlacePart(
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double x, 
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double y, 
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double Angle, 
                        [System.Runtime.InteropServices.InAttribute()]
                        ref short Mirror, 
                        [System.Runtime.InteropServices.InAttribute()]
                        short Subroutine);
        
        /// <summary>
        /// FRestricted hides this from macro languages. It takes two ints and an IDispatch drawing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern void InfoInitRemoved(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Data, 
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Drawing);
        
        /// <summary>
        /// The four bounds are ref doubles, so the caller passes its own variables, each already
        /// assigned as C# requires for ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern void GetExtentL(
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double minx, 
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double miny, 
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double maxx, 
                        [System.Runtime.InteropServices.InAttribute()]
                        ref double maxy);
        
        /// <summary>
        /// Compares with another NestPart passed as a typed interface and reports a short, not a
        /// bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern short IsSame(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part);
        
        /// <summary>
        /// FHidden keeps this out of object browsers, but it can still be called. Both strings are
        /// passed as BSTRs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void SetExtensionConfig(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string ExtensionName, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConfigString);
        
        /// <summary>
        /// Shares DispId 28 with set_SpecificRotation: the two form the get and put halves of an
        /// indexed COM property. C# cannot declare such a property, so each half appears as a plain
        /// method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        public virtual extern double get_SpecificRotation(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);
        
        /// <summary>
        /// The put half of the indexed property. Index picks the entry and pVal is the new angle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        public virtual extern void set_SpecificRotation(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index, 
                        [System.Runtime.InteropServices.InAttribute()]
                        double pVal);
        
        /// <summary>
        /// Adds an angle by value. RemoveSpecificRotation below also takes an angle, not an index,
        /// so removal is done by value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        public virtual extern void AddSpecificRotation(
                        [System.Runtime.InteropServices.InAttribute()]
                        double Angle);
        
        /// <summary>
        /// Takes the angle as a double, so a call only matches an entry when the caller passes the
        /// same double value the component holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        public virtual extern void RemoveSpecificRotation(
                        [System.Runtime.InteropServices.InAttribute()]
                        double Angle);
        
        /// <summary>
        /// Reports its answer as an int rather than a bool, so test it against the values the
        /// component uses, not by treating it as true or false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        public virtual extern int HasRotationByNinety();
    }
    
    /// <summary>
    /// NestExtensionClass
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("CEBB82E2-828A-4E84-BC64-D05CB076DB04")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class NestExtensionClass : INestExtension, NestExtension
    {
        
        /// <summary>
        /// Id picks the entry, and the text comes back as a BSTR that the runtime converts to a
        /// string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetText(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id);
        
        /// <summary>
        /// Returns a managed bool, converted from the native result by the marshaller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern bool GetEnabled(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id);
        
        /// <summary>
        /// GetState and SetState read and write a short for the same Id, so a value read here can
        /// be passed straight back to SetState.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern short GetState(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern void SetState(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Id, 
                        [System.Runtime.InteropServices.InAttribute()]
                        short State);
        
        /// <summary>
        /// FRestricted; takes a single int handler and no objects.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern void InitRemoved(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Handler);
        
        /// <summary>
        /// Pairs a Nestlist with a BSTR config string. SetPartConfig below does the same for a
        /// single NestPart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern void SetListConfig(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Nestlist Nestlist, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConfigString);
        
        /// <summary>
        /// Same string-configuration form as SetListConfig, but scoped to one part.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern void SetPartConfig(
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] NestPart Part, 
                        [System.Runtime.InteropServices.InAttribute()]
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConfigString);
        
        /// <summary>
        /// FHidden, like HasUserConfig and ShowUserConfigDialog below. Hidden members are left out
        /// of browsers but stay callable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void FreeListConfig();
        
        /// <summary>
        /// Returns a managed bool, marshalled the same way as GetEnabled's result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern bool HasUserConfig();
        
        /// <summary>
        /// No arguments and no result; whatever it shows or changes is reached only through the
        /// extension's own state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        public virtual extern void ShowUserConfigDialog();
    }
    
    /// <summary>
    /// LengthUnits enumeration
    /// </summary>
    public enum LengthUnits
    {
        
        /// <summary>
        /// Metric units take 0 and 1 and imperial units 2 and 3. As fixed codes, they must not be
        /// reordered.
        /// </summary>
        lenUnitMM = 0,
        
        lenUnitM = 1,
        
        /// <summary>
        /// The value 2 here is a code, not a scale factor; converting between units needs an
        /// explicit factor, such as 25.4 mm per inch.
        /// </summary>
        lenUnitInch = 2,
        
        lenUnitFt = 3,
    }
    
    /// <summary>
    /// NestCutDirection enumeration
    /// </summary>
    public enum NestCutDirection
    {
        
        /// <summary>
        /// The two axis choices are 0 and 1. nestCutAuto at 2 is the only value that does not name
        /// a fixed axis.
        /// </summary>
        nestCutInX = 0,
        
        nestCutInY = 1,
        
        nestCutAuto = 2,
    }
    
    /// <summary>
    /// NestExtensionsClass
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("3061A13F-96CC-45F0-8FD6-F5850D262A55")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public class NestExtensionsClass : INestExtensions, NestExtensions, System.Collections.IEnumerable
    {
        
        /// <summary>
        /// The class implements IEnumerable directly, so foreach over a NestExtensionsClass binds
        /// to this extern method. The marshaller adapts the native IEnumVARIANT into the
        /// IEnumerator that foreach walks.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalCookie="", MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cus" +
            "tomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" +
            "")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// DispId 0 makes Item the default member named by DefaultMember above. Each call crosses
        /// into the component and returns a typed NestExtension.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern NestExtension Item(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Index);
        
        /// <summary>
        /// FRestricted; takes one int and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        public virtual extern void InitRemoved(
                        [System.Runtime.InteropServices.InAttribute()]
                        int Data);
    }
}
#pragma warning restore 1591

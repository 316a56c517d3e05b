/*
 * Declares a .NET view of a COM interface so managed code can call an existing COM object. The
 * object exposes boolean and 16-bit flag properties, counts, string queries, and methods whose ref
 * parameters return data. No managed code implements the interface: a caller obtains the COM
 * object and casts it to this type, and the runtime forwards each member call to it. Strings cross
 * as BSTR and booleans as VARIANT_BOOL. Many properties appear as get_/set_ method pairs that
 * share one dispatch ID. The declaration order of the members is the call layout, so it must be
 * kept exactly.
 */
namespace elbeLia
{
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID is the interface ID the runtime requests from the COM object when a reference is
    /// cast to this type, so a changed GUID makes the cast fail. ComImport means no managed body
    /// exists for any member. With no InterfaceType attribute the interface is treated as dual.
    /// Early-bound calls therefore use vtable slots in declaration order, after the IDispatch
    /// slots, so inserting, removing or reordering a member shifts every slot that follows it.
    /// </summary>
    [GuidAttribute("252B269D-8A45-4E52-922B-AC4C387BEF43")]
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(16)))]
    public interface clsCC___v5
    {
        
        /// <summary>
        /// This boolean is a real C# property. Its getter and setter share one dispatch ID, which
        /// is how COM joins a property get and its put into one property.
        /// </summary>
        [DispId(1073938432)]
        bool CCIsTimeLimited
        {
            // VariantBool marshaling converts the 16-bit VARIANT_BOOL into bool: 0 reads as false
            // and a nonzero value such as -1, the COM value for true, reads as true.
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1073938432)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            // The value goes in by value ([In]), so nothing is written back, unlike the ref-taking
            // set_ methods further down. Assigning true sends -1 and false sends 0.
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1073938432)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// Only a getter is declared, so the COM property cannot be assigned through this
        /// interface. The BSTR result becomes a managed string, and a null BSTR arrives as null, so
        /// callers that parse or compare the text should allow for null.
        /// </summary>
        [DispId(1745027102)]
        string Ablaufdatum
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027102)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Dispatch IDs of these read-only properties descend from 1745027102 to 1745027098 in
        /// declaration order. Late-bound callers reach members by ID, while early-bound calls use
        /// the declaration position, so both must stay as they are.
        /// </summary>
        [DispId(1745027101)]
        string CCUpdateNr
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027101)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027100)]
        string CCVersion
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027100)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Returns a DongleCheck value with no MarshalAs given, so the runtime's default mapping
        /// for that type is used.
        /// </summary>
        [DispId(1745027099)]
        DongleCheck DongleState
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027099)]
            get;
        }

        /// <summary>
        /// Returns a VARIANT_BOOL and reports data through ref parameters. Each one is passed in,
        /// and whatever the COM side writes replaces the caller's variable after the call. SerienNo
        /// is 32-bit. myAppPath is optional: a C# caller may omit it, and the declared default, an
        /// empty string, is then passed in a temporary, so anything written back to it is
        /// discarded.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool GiveLizenzNehmer(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Anrede, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Name, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Firma, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Strasse, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Plz, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Ort, 
                [In()]
                [Out()]
                ref int SerienNo, 
                [In()]
                [Out()]
                [Optional()]
                [DefaultParameterValue("")]
                [MarshalAs(UnmanagedType.BStr)]
                ref string myAppPath);

        /// <summary>
        /// FirstCall is passed by reference in both directions. C# lets a COM ref argument be
        /// written without ref, but any change the callee makes is then lost, so pass a variable to
        /// see it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809376)]
        void LizenzEingabe(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool FirstCall);

        /// <summary>
        /// The three strings and the two 16-bit integers go in by value. AppMajor and AppMinor hold
        /// only -32768 to 32767, so an int needs a cast. DemoVersion is in/out and carries a second
        /// result back beside the VARIANT_BOOL return. OnlyCheck is an optional ref; when it is
        /// omitted, false is passed and any value written back is dropped.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool CopyControl(
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string appPath, 
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string ProgrammTeil, 
                [In()]
                short AppMajor, 
                [In()]
                short AppMinor, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool DemoVersion, 
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string sParam, 
                [In()]
                [Out()]
                [Optional()]
                [DefaultParameterValue(false)]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool OnlyCheck);

        /// <summary>
        /// There is no return value: results come back only through the ref string parameters, so
        /// the caller must pass variables and read them after the call. strAppPath is optional with
        /// an empty-string default and, being ref, can also be overwritten.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        void GetLizenzAdresse(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string LicName, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string LicFirma, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string LicStrasse, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string LicPlz, 
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string LicOrt, 
                [In()]
                [Out()]
                [Optional()]
                [DefaultParameterValue("")]
                [MarshalAs(UnmanagedType.BStr)]
                ref string strAppPath);

        /// <summary>
        /// A read-only 32-bit count. CCNetUsers further down has its own dispatch ID, and
        /// CheckTheModules has a separate 16-bit NetUsers parameter; nothing here ties the three
        /// values together.
        /// </summary>
        [DispId(1745027098)]
        int MaxNetUsers
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027098)]
            get;
        }

        /// <summary>
        /// Steuerung is a 16-bit integer passed by value. The last two parameters are optional refs
        /// with defaults of an empty string and false. Only when the caller passes its own
        /// variables can it see what the COM side writes to them.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809380)]
        void Show2LizenzDruck(
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string ProgrammTeil, 
                [In()]
                short Steuerung, 
                [In()]
                [Out()]
                [Optional()]
                [DefaultParameterValue("")]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Restlaufzeit, 
                [In()]
                [Out()]
                [Optional()]
                [DefaultParameterValue(false)]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool MakeAutomatic);
        
        /// <summary>
        /// From here on, many COM properties are declared as explicit get_/set_ methods marked
        /// SpecialName instead of C# properties, because their put takes the value by reference,
        /// which a C# setter cannot declare. A matching pair shares a dispatch ID, here 1745027097,
        /// and that shared ID is what makes the two one COM property for late-bound callers.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027097)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LizenzOrt();

        /// <summary>
        /// The caller passes a ref string. If the COM side changes it during the put, the change
        /// appears in the caller's variable afterwards.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027097)]
        void set_LizenzOrt(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string value);
        
        /// <summary>
        /// In this pair the setter is declared before the getter, and the order varies from pair to
        /// pair below. Because the slots follow declaration order, these positions must not be
        /// regrouped or sorted.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027096)]
        void set_AdrKonvert(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027096)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_AdrKonvert();
        
        /// <summary>
        /// The boolean pairs share one pattern: the get_ method returns a VARIANT_BOOL converted to
        /// bool, and the set_ method takes a ref bool, sending -1 for true and 0 for false.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027095)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_BasisLight();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027095)]
        void set_BasisLight(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        /// <summary>
        /// Both parameters are in/out. strSecure is a BSTR the COM side can replace. NetUsers is a
        /// 16-bit short, so the largest count it can carry is 32767.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809385)]
        void CheckTheModules(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string strSecure, 
                [In()]
                [Out()]
                ref short NetUsers);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027094)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_LohnSchnittstelle();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027094)]
        void set_LohnSchnittstelle(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027093)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_MehrbenutzerVerwaltung();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027093)]
        void set_MehrbenutzerVerwaltung(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        /// <summary>
        /// This property is 32-bit, the same width as SerienNo in GiveLizenzNehmer. Its setter
        /// takes the value by reference, like the other puts.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027092)]
        void set_ProgSerienNo(
                [In()]
                [Out()]
                ref int value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027092)]
        int get_ProgSerienNo();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027091)]
        void set_UseArchiv(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027091)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseArchiv();
        
        /// <summary>
        /// The setters for dispatch IDs 1745027090, 1745027089 and 1745027088 are declared
        /// together, and their getters come after them. This grouping is part of the slot layout.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027090)]
        void set_UseFibu(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027089)]
        void set_UseDA11(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027088)]
        void set_UseSQL(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027090)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseFibu();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027089)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseDA11();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027088)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseSQL();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027087)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseOenorm();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027087)]
        void set_UseOenorm(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027086)]
        void set_UseGaebExport(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027086)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseGaebExport();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027085)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseGaebErzeugen();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027085)]
        void set_UseGaebErzeugen(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027084)]
        void set_UseGaebImport(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027084)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseGaebImport();
        
        /// <summary>
        /// The User* properties carry 16-bit shorts rather than booleans. A caller holding an int
        /// must cast it, and a value above 32767 does not fit.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027083)]
        void set_UserAufmass(
                [In()]
                [Out()]
                ref short value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027083)]
        short get_UserAufmass();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027082)]
        void set_UserBestellWesen(
                [In()]
                [Out()]
                ref short value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027082)]
        short get_UserBestellWesen();
        
        /// <summary>
        /// This getter is far from its setter, which is declared after set_UserMaterialwesen. The
        /// two still form one COM property because both use dispatch ID 1745027081.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027081)]
        short get_UserMonteurSteuerung();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027080)]
        void set_UseVPSonderProgramme(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027080)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseVPSonderProgramme();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027079)]
        void set_UserKalkulation(
                [In()]
                [Out()]
                ref short value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027079)]
        short get_UserKalkulation();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027078)]
        void set_UserMaterialwesen(
                [In()]
                [Out()]
                ref short value);

        /// <summary>
        /// This is the setter matching get_UserMonteurSteuerung above. Moving it next to its getter
        /// would shift the slots of every member declared between them.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027081)]
        void set_UserMonteurSteuerung(
                [In()]
                [Out()]
                ref short value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027078)]
        short get_UserMaterialwesen();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027077)]
        void set_UserWartungswesen(
                [In()]
                [Out()]
                ref short value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027077)]
        short get_UserWartungswesen();
        
        /// <summary>
        /// The five setters here take dispatch IDs 1745027076 down to 1745027072. Their getters
        /// follow below in the same descending order.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027076)]
        void set_UseWinsoftKWert(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027075)]
        void set_UseWinsoftEnergieberatung(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027074)]
        void set_UseWinsoftHeizkoerper(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027073)]
        void set_UseWinsoftRohrnetz(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027072)]
        void set_UseWinsoftWaermebedarf(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        /// <summary>
        /// These getters pair with the five setters above by dispatch ID, not by position.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027076)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseWinsoftKWert();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027075)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseWinsoftEnergieberatung();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027074)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseWinsoftHeizkoerper();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027073)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseWinsoftRohrnetz();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027072)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseWinsoftWaermebedarf();

        /// <summary>
        /// Returns a VARIANT (UnmanagedType.Struct) as object, so the managed type of the result
        /// depends on what the COM side stores and callers must test or convert it. Modul is in/out
        /// and may be rewritten.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809386)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ModulAufruf(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.BStr)]
                ref string Modul);
        
        /// <summary>
        /// A second block of read-only properties, dispatch IDs 1745027115 to 1745027117. They are
        /// C# properties because no put is declared for them.
        /// </summary>
        [DispId(1745027115)]
        string CCMaster
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027115)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027116)]
        string CCSecureMsg
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027116)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027117)]
        int CCNetUsers
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027117)]
            get;
        }

        /// <summary>
        /// Both strings go in by value and the method returns nothing, so the call reports no
        /// result to the caller.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809391)]
        void ShowLizenzEingabe(
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string appPath, 
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string sParam);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027120)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_MobService();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027120)]
        void set_MobService(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027121)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseWinsoftSanitaer();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027121)]
        void set_UseWinsoftSanitaer(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027122)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseBautagebuch();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027122)]
        void set_UseBautagebuch(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        /// <summary>
        /// For this pair the setter comes before the getter, the reverse of the pairs just above.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027123)]
        void set_UseMareon(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027123)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseMareon();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027125)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseERBuch();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027125)]
        void set_UseERBuch(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        /// <summary>
        /// The dispatch IDs here are out of declaration order: 1745027125 was declared before
        /// 1745027124. Each ID and each position must stay as declared.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027124)]
        void set_UserWorkFlow(
                [In()]
                [Out()]
                ref short value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027124)]
        short get_UserWorkFlow();
        
        /// <summary>
        /// A read-only enuSecureType value returned with default marshaling.
        /// </summary>
        [DispId(1745027126)]
        enuSecureType secureType
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [DispId(1745027126)]
            get;
        }
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027127)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseMobAufmass();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027127)]
        void set_UseMobAufmass(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027128)]
        void set_UseOCR(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027128)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseOCR();

        /// <summary>
        /// Both arguments are by-value BSTRs with empty-string defaults, so a call with no
        /// arguments passes two empty strings. The VARIANT_BOOL result is the only outcome
        /// reported.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809403)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool logOut(
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                [Optional()]
                [DefaultParameterValue("")]
                string Mandant, 
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                [Optional()]
                [DefaultParameterValue("")]
                string Benutzer);

        /// <summary>
        /// Same parameter shape as logOut, but it has its own dispatch ID and slot, so it reaches a
        /// different COM method.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610809406)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool logOffUser(
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                [Optional()]
                [DefaultParameterValue("")]
                string Mandant, 
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                [Optional()]
                [DefaultParameterValue("")]
                string Benutzer);
        
        /// <summary>
        /// Dispatch IDs jump from 1745027128 to 1745027135. The gap does not affect early-bound
        /// calls, which use slot positions.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027135)]
        void set_UseSyncService(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027135)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseSyncService();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027136)]
        void set_UseArchivRevSicher(
                [In()]
                [Out()]
                [MarshalAs(UnmanagedType.VariantBool)]
                ref bool value);

        /// <summary>
        /// Last slot of the layout. Any member added after it must match a slot the COM object
        /// really provides, and any member inserted earlier would move this one.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027136)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool get_UseArchivRevSicher();
    }
}

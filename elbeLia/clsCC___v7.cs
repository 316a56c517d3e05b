/*
 * Declares the managed view of a COM licensing component's interface. Through COM interop, .NET
 * code can read licence holder data, feature switches and user counts, and can call licence
 * dialogs and checks. No member has a managed body: each is marked InternalCall, and the runtime
 * forwards every call to the COM object that was cast to this interface. Strings cross the
 * boundary as BSTRs, and ref parameters marked In and Out are copied in, then copied back after
 * the call. Most feature switches appear as get_/set_ method pairs sharing one DispId rather than
 * as C# properties, because their setters take the new value by reference.
 */
namespace elbeLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID the runtime passes to QueryInterface when an object is cast to
    /// this type, so it must equal the ID the component implements; otherwise the cast throws
    /// InvalidCastException. A ComImport interface without InterfaceType defaults to dual, so
    /// vtable slots follow declaration order here; members must not be reordered, inserted in the
    /// middle or removed, even where getters and setters look interleaved.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10), Guid("520CD9BC-2FE9-4271-81D7-753D40558E91")]
    public interface clsCC___v7
    {
        /// <summary>
        /// One of the few ordinary C# properties: its setter receives the value by value, marked
        /// In, unlike the set_ methods further down, which take theirs by reference.
        /// </summary>
        [DispId(0x40030000)]
        bool CCIsTimeLimited { [DispId(0x40030000), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030000), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// A read-only string property: the getter returns a BSTR that the marshaler turns into a
        /// managed string, and with no setter declared, assigning to it does not compile.
        /// </summary>
        [DispId(0x6803001e)]
        string Ablaufdatum { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x6803001e), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6803001d)]
        string CCUpdateNr { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x6803001d), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6803001c)]
        string CCVersion { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x6803001c), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// DongleCheck is a type declared outside this file; the getter hands back whatever value
        /// the component reports.
        /// </summary>
        [DispId(0x6803001b)]
        DongleCheck DongleState { [DispId(0x6803001b), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Every parameter is ref with In and Out, so the caller must pass initialised variables
        /// and reads the licence holder fields and SerienNo back from them after the call.
        /// myAppPath carries Optional with a default of "", so callers may omit it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001f)]
        bool GiveLizenzNehmer([MarshalAs(UnmanagedType.BStr), In, Out] ref string Anrede, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Name, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Firma, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Strasse, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Plz, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Ort, [In, Out] ref int SerienNo, [MarshalAs(UnmanagedType.BStr), In, Out, Optional, DefaultParameterValue("")] ref string myAppPath);
        /// <summary>
        /// FirstCall is by reference, so a bool variable must be passed, and it may hold a
        /// different value once the call returns.
        /// </summary>
        [DispId(0x60030020), MethodImpl(MethodImplOptions.InternalCall)]
        void LizenzEingabe([In, Out] ref bool FirstCall);
        /// <summary>
        /// The strings and the two shorts are input only, while DemoVersion is by reference and
        /// holds whatever the component left in it. AppMajor and AppMinor are 16-bit, so a version
        /// part above 32767 does not fit. OnlyCheck is false when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030021)]
        bool CopyControl([MarshalAs(UnmanagedType.BStr), In] string appPath, [In, MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short AppMajor, [In] short AppMinor, [In, Out] ref bool DemoVersion, [In, MarshalAs(UnmanagedType.BStr)] string sParam, [In, Out, Optional, DefaultParameterValue(false)] ref bool OnlyCheck);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
        void GetLizenzAdresse([MarshalAs(UnmanagedType.BStr), In, Out] ref string LicName, [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicFirma, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicStrasse, [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicPlz, [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicOrt, [In, Out, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string strAppPath);
        /// <summary>
        /// MaxNetUsers is a 32-bit int, whereas CheckTheModules reports NetUsers through a 16-bit
        /// short.
        /// </summary>
        [DispId(0x6803001a)]
        int MaxNetUsers { [DispId(0x6803001a), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Restlaufzeit and MakeAutomatic are optional by-reference values with defaults "" and
        /// false; Steuerung is a 16-bit input.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        void Show2LizenzDruck([MarshalAs(UnmanagedType.BStr), In] string ProgrammTeil, [In] short Steuerung, [MarshalAs(UnmanagedType.BStr), In, Out, Optional, DefaultParameterValue("")] ref string Restlaufzeit, [In, Out, Optional, DefaultParameterValue(false)] ref bool MakeAutomatic);
        /// <summary>
        /// From here on, most settings are get_X/set_X method pairs marked SpecialName that share
        /// one DispId, as a COM property with get and put does. They stay methods because each
        /// setter takes its value by ref, which a C# accessor cannot declare; to change a setting,
        /// put the value in a local and pass it with ref.
        /// </summary>
        [DispId(0x68030019), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LizenzOrt();
        /// <summary>
        /// p0 is In and Out, so the string variable passed in may hold a different value after the
        /// call.
        /// </summary>
        [DispId(0x68030019), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_LizenzOrt([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_AdrKonvert([In, Out] ref bool p0);
        [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_AdrKonvert();
        [DispId(0x68030017), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_BasisLight();
        [DispId(0x68030017), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_BasisLight([In, Out] ref bool p0);
        /// <summary>
        /// Both arguments are by reference: strSecure and the 16-bit NetUsers are read back from
        /// the caller's variables after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        void CheckTheModules([MarshalAs(UnmanagedType.BStr), In, Out] ref string strSecure, [In, Out] ref short NetUsers);
        [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_LohnSchnittstelle();
        [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_LohnSchnittstelle([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030015)]
        bool get_MehrbenutzerVerwaltung();
        [DispId(0x68030015), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_MehrbenutzerVerwaltung([In, Out] ref bool p0);
        [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_ProgSerienNo([In, Out] ref int p0);
        [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_ProgSerienNo();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030013)]
        void set_UseArchiv([In, Out] ref bool p0);
        [DispId(0x68030013), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseArchiv();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030012)]
        void set_UseFibu([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030011)]
        void set_UseDA11([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030010)]
        void set_UseSQL([In, Out] ref bool p0);
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseFibu();
        [DispId(0x68030011), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseDA11();
        [DispId(0x68030010), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseSQL();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000f)]
        bool get_UseOenorm();
        [DispId(0x6803000f), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseOenorm([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000e)]
        void set_UseGaebExport([In, Out] ref bool p0);
        [DispId(0x6803000e), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseGaebExport();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000d)]
        bool get_UseGaebErzeugen();
        [DispId(0x6803000d), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseGaebErzeugen([In, Out] ref bool p0);
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseGaebImport([In, Out] ref bool p0);
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseGaebImport();
        /// <summary>
        /// Members prefixed User carry short counts, while those prefixed Use carry bool switches;
        /// a count passed to these setters must fit in a signed 16-bit value, -32768 to 32767.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000b)]
        void set_UserAufmass([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000b)]
        short get_UserAufmass();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000a)]
        void set_UserBestellWesen([In, Out] ref short p0);
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserBestellWesen();
        /// <summary>
        /// The matching setter, set_UserMonteurSteuerung with the same DispId 0x68030009, is
        /// declared further down after set_UserMaterialwesen; its position is its vtable slot, so
        /// it has to stay there.
        /// </summary>
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserMonteurSteuerung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030008)]
        void set_UseVPSonderProgramme([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030008)]
        bool get_UseVPSonderProgramme();
        [DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserKalkulation([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030007)]
        short get_UserKalkulation();
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserMaterialwesen([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030009)]
        void set_UserMonteurSteuerung([In, Out] ref short p0);
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserMaterialwesen();
        [DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserWartungswesen([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030005)]
        short get_UserWartungswesen();
        /// <summary>
        /// The five Winsoft setters are listed first and their getters after, each pair tied by
        /// DispId 0x68030000 to 0x68030004 rather than by position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030004)]
        void set_UseWinsoftKWert([In, Out] ref bool p0);
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftEnergieberatung([In, Out] ref bool p0);
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftHeizkoerper([In, Out] ref bool p0);
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftRohrnetz([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        void set_UseWinsoftWaermebedarf([In, Out] ref bool p0);
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftKWert();
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftEnergieberatung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        bool get_UseWinsoftHeizkoerper();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030001)]
        bool get_UseWinsoftRohrnetz();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        bool get_UseWinsoftWaermebedarf();
        /// <summary>
        /// UnmanagedType.Struct on an object return means a VARIANT, so the managed result may be
        /// null, a boxed value or a COM object depending on what the component returns. Modul is by
        /// reference and may come back changed.
        /// </summary>
        [DispId(0x6003002a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ModulAufruf([MarshalAs(UnmanagedType.BStr), In, Out] ref string Modul);
        /// <summary>
        /// CCMaster, CCSecureMsg and CCNetUsers are read-only properties with no setter
        /// counterpart.
        /// </summary>
        [DispId(0x6803002b)]
        string CCMaster { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x6803002b), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6803002c)]
        string CCSecureMsg { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x6803002c), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x6803002d)]
        int CCNetUsers { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002d)] get; }

        /// <summary>
        /// Unlike LizenzEingabe, this takes appPath and sParam by value, so nothing is returned to
        /// the caller through its arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002f)]
        void ShowLizenzEingabe([MarshalAs(UnmanagedType.BStr), In] string appPath, [MarshalAs(UnmanagedType.BStr), In] string sParam);
        [DispId(0x68030030), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_MobService();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030030)]
        void set_MobService([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030031)]
        bool get_UseWinsoftSanitaer();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030031)]
        void set_UseWinsoftSanitaer([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030032)]
        bool get_UseBautagebuch();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030032)]
        void set_UseBautagebuch([In, Out] ref bool p0);
        [DispId(0x68030033), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseMareon([In, Out] ref bool p0);
        [DispId(0x68030033), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseMareon();
        [DispId(0x68030035), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseERBuch();
        [DispId(0x68030035), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseERBuch([In, Out] ref bool p0);
        [DispId(0x68030034), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserWorkFlow([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        short get_UserWorkFlow();
        /// <summary>
        /// enuSecureType is declared outside this file; the property has only a getter.
        /// </summary>
        [DispId(0x68030036)]
        enuSecureType secureType { [DispId(0x68030036), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x68030037), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseMobAufmass();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030037)]
        void set_UseMobAufmass([In, Out] ref bool p0);
        [DispId(0x68030038), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseOCR([In, Out] ref bool p0);
        [DispId(0x68030038), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseOCR();
        /// <summary>
        /// Mandant and Benutzer default to "" through C# optional parameters, so logOut() sends two
        /// empty BSTRs; the compiler fills these in, and the component never sees missing
        /// arguments.
        /// </summary>
        [DispId(0x6003003b), MethodImpl(MethodImplOptions.InternalCall)]
        bool logOut([MarshalAs(UnmanagedType.BStr), In] string Mandant = "", [MarshalAs(UnmanagedType.BStr), In] string Benutzer = "");
        /// <summary>
        /// This declaration has the same defaults as logOut; the two differ only in DispId and
        /// vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003e)]
        bool logOffUser([MarshalAs(UnmanagedType.BStr), In] string Mandant = "", [MarshalAs(UnmanagedType.BStr), In] string Benutzer = "");
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003f)]
        void set_UseSyncService([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003f)]
        bool get_UseSyncService();
        /// <summary>
        /// This is the last slot of the interface. New members may only be appended after it, and
        /// only in the order the component's interface defines them.
        /// </summary>
        [DispId(0x68030040), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseArchivRevSicher([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030040)]
        bool get_UseArchivRevSicher();
    }
}

/*
 * Declares the managed view of a COM interface through which the program reads and changes license
 * state held by an external native component. It offers a few read-only status values, paired
 * get_/set_ methods for per-module switches and user counts, and calls that exchange license or
 * address data by reference. No logic runs in managed code: each call goes through the
 * runtime-callable wrapper to the native object, identified by the GUID and the DispIds. Any
 * shared state lives in that native object, not here.
 */
namespace elbeLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid means that casting a native object to this interface makes the
    /// runtime query the object for this interface ID. No InterfaceType attribute is given, so the
    /// runtime treats the interface as dual and binds calls by vtable slot in declaration order.
    /// Adding, removing or reordering any member here, including the scattered getters and setters,
    /// shifts every later slot and sends calls to the wrong native method.
    /// </summary>
    [ComImport, TypeLibType((short)16), Guid("363B16E6-A697-43A1-8598-59E344184A74")]
    public interface clsCC___v1
    {
        /// <summary>
        /// Unlike most switches below, this is a real C# property whose setter takes its value by
        /// value, and both accessors repeat the property's DispId. By default, COM interop marshals
        /// bool as a VARIANT_BOOL.
        /// </summary>
        [DispId(0x40030000)]
        bool CCIsTimeLimited { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030000)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030000)] [param: In] set; }
        /// <summary>
        /// Read-only values come back as BSTR results, which the marshaler converts to managed
        /// strings and frees.
        /// </summary>
        [DispId(0x6803001e)]
        string Ablaufdatum { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001e)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6803001d)]
        string CCUpdateNr { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001d)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6803001c)]
        string CCVersion { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001c)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6803001b)]
        DongleCheck DongleState { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001b)] get; }
        /// <summary>
        /// All eight arguments are [In, Out] refs. The native side receives the caller's current
        /// values, and any changes it makes are copied back into the caller's variables after the
        /// call; the bool result is the only other output. myAppPath is optional, so a C# caller
        /// may leave it out. Because this is a ComImport interface, C# also lets ref arguments be
        /// passed without the ref keyword, and in that case the written-back value is dropped.
        /// </summary>
        [DispId(0x6003001f), MethodImpl(MethodImplOptions.InternalCall)]
        bool GiveLizenzNehmer(
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Anrede, 
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Name, 
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string Firma, 
            [In, MarshalAs(UnmanagedType.BStr), Out] ref string Strasse, 
            [Out, In, MarshalAs(UnmanagedType.BStr)] ref string Plz, 
            [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Ort, 
            [In, Out] ref int SerienNo, 
            [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string myAppPath
        );
        /// <summary>
        /// FirstCall is passed by reference, so the native code can change it and the caller sees
        /// the new value.
        /// </summary>
        [DispId(0x60030020), MethodImpl(MethodImplOptions.InternalCall)]
        void LizenzEingabe([In, Out] ref bool FirstCall);
        /// <summary>
        /// Only DemoVersion and OnlyCheck travel both ways. appPath, ProgrammTeil and sParam are
        /// input-only BSTRs, and AppMajor and AppMinor are 16-bit, so a version part above 32767
        /// cannot be passed. When OnlyCheck is omitted, the declared false is sent.
        /// </summary>
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall)]
        bool CopyControl(
            [In, MarshalAs(UnmanagedType.BStr)] string appPath, 
            [MarshalAs(UnmanagedType.BStr), In] string ProgrammTeil, 
            [In] short AppMajor, 
            [In] short AppMinor, 
            [In, Out] ref bool DemoVersion, 
            [In, MarshalAs(UnmanagedType.BStr)] string sParam, 
            [Optional, In, Out, DefaultParameterValue(false)] ref bool OnlyCheck
        );
        /// <summary>
        /// Follows the same in/out pattern as GiveLizenzNehmer, but has no return value and no
        /// salutation or serial number fields. To receive results, callers must pass variables
        /// rather than literals.
        /// </summary>
        [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall)]
        void GetLizenzAdresse(
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicName, 
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicFirma, 
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicStrasse, 
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicPlz, 
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicOrt, 
            [MarshalAs(UnmanagedType.BStr), Optional, In, Out, DefaultParameterValue("")] ref string strAppPath
        );
        /// <summary>
        /// This count is an int, while CheckTheModules reports its user count through a short.
        /// </summary>
        [DispId(0x6803001a)]
        int MaxNetUsers { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001a)] get; }
        /// <summary>
        /// Steuerung is a 16-bit input. Restlaufzeit and MakeAutomatic are optional refs: when
        /// omitted they are sent as their declared defaults, and otherwise they are written back.
        /// </summary>
        [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall)]
        void Show2LizenzDruck(
            [In, MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, 
            [In] short Steuerung, 
            [Out, In, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string Restlaufzeit, 
            [Optional, DefaultParameterValue(false), In, Out] ref bool MakeAutomatic
        );
        /// <summary>
        /// From here on, most settings appear as separate get_/set_ methods marked SpecialName
        /// rather than as C# properties, because each setter takes its value by ref, which a C#
        /// property setter cannot. Callers therefore call these methods directly. A getter and its
        /// setter share one DispId, for example 0x68030019 for both LizenzOrt methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030019)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LizenzOrt();
        /// <summary>
        /// The setter passes its BSTR by ref, so the native side may change the caller's string on
        /// return.
        /// </summary>
        [DispId(0x68030019), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_LizenzOrt([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(0x68030018), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_AdrKonvert([In, Out] ref bool p0);
        [DispId(0x68030018), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_AdrKonvert();
        [DispId(0x68030017), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_BasisLight();
        [DispId(0x68030017), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_BasisLight([In, Out] ref bool p0);
        /// <summary>
        /// Both strSecure and NetUsers are written back, so this call returns two results through
        /// its arguments. NetUsers is a short, so it holds at most 32767.
        /// </summary>
        [DispId(0x60030029), MethodImpl(MethodImplOptions.InternalCall)]
        void CheckTheModules(
            [MarshalAs(UnmanagedType.BStr), In, Out] ref string strSecure, 
            [In, Out] ref short NetUsers
        );
        [DispId(0x68030016), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_LohnSchnittstelle();
        [DispId(0x68030016), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_LohnSchnittstelle([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030015)]
        bool get_MehrbenutzerVerwaltung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030015)]
        void set_MehrbenutzerVerwaltung([In, Out] ref bool p0);
        [DispId(0x68030014), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_ProgSerienNo([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030014)]
        int get_ProgSerienNo();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030013)]
        void set_UseArchiv([In, Out] ref bool p0);
        [DispId(0x68030013), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseArchiv();
        /// <summary>
        /// These pairs are declared out of order: set_UseFibu, set_UseDA11 and set_UseSQL come
        /// before their getters. This sequence fixes their vtable slots and must stay as it is.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030012)]
        void set_UseFibu([In, Out] ref bool p0);
        [DispId(0x68030011), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseDA11([In, Out] ref bool p0);
        [DispId(0x68030010), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseSQL([In, Out] ref bool p0);
        [DispId(0x68030012), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseFibu();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030011)]
        bool get_UseDA11();
        [DispId(0x68030010), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseSQL();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000f)]
        bool get_UseOenorm();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000f)]
        void set_UseOenorm([In, Out] ref bool p0);
        [DispId(0x6803000e), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseGaebExport([In, Out] ref bool p0);
        [DispId(0x6803000e), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseGaebExport();
        [DispId(0x6803000d), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseGaebErzeugen();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000d)]
        void set_UseGaebErzeugen([In, Out] ref bool p0);
        [DispId(0x6803000c), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseGaebImport([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000c)]
        bool get_UseGaebImport();
        /// <summary>
        /// The User* members carry short counts rather than flags, so their values range from
        /// -32768 to 32767.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000b)]
        void set_UserAufmass([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000b)]
        short get_UserAufmass();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000a)]
        void set_UserBestellWesen([In, Out] ref short p0);
        [DispId(0x6803000a), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserBestellWesen();
        [DispId(0x68030009), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserMonteurSteuerung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030008)]
        void set_UseVPSonderProgramme([In, Out] ref bool p0);
        [DispId(0x68030008), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseVPSonderProgramme();
        [DispId(0x68030007), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserKalkulation([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030007)]
        short get_UserKalkulation();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030006)]
        void set_UserMaterialwesen([In, Out] ref short p0);
        /// <summary>
        /// This setter sits apart from its getter higher up but shares DispId 0x68030009 with it.
        /// Moving it would change its vtable slot.
        /// </summary>
        [DispId(0x68030009), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserMonteurSteuerung([In, Out] ref short p0);
        [DispId(0x68030006), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserMaterialwesen();
        [DispId(0x68030005), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserWartungswesen([In, Out] ref short p0);
        [DispId(0x68030005), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserWartungswesen();
        /// <summary>
        /// The five switches with DispIds 0x68030004 down to 0x68030000 are declared as all setters
        /// first, then all getters in the same DispId order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030004)]
        void set_UseWinsoftKWert([In, Out] ref bool p0);
        [DispId(0x68030003), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftEnergieberatung([In, Out] ref bool p0);
        [DispId(0x68030002), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftHeizkoerper([In, Out] ref bool p0);
        [DispId(0x68030001), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftRohrnetz([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        void set_UseWinsoftWaermebedarf([In, Out] ref bool p0);
        [DispId(0x68030004), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftKWert();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        bool get_UseWinsoftEnergieberatung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        bool get_UseWinsoftHeizkoerper();
        [DispId(0x68030001), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftRohrnetz();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        bool get_UseWinsoftWaermebedarf();
        /// <summary>
        /// The result is marshaled from a VARIANT, so the managed type of the returned object
        /// depends on what the native side stores in it, and the caller must check or cast it.
        /// Modul is passed by ref and may come back changed.
        /// </summary>
        [DispId(0x6003002a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ModulAufruf([MarshalAs(UnmanagedType.BStr), In, Out] ref string Modul);
        /// <summary>
        /// These three read-only status values have their own DispIds. CCNetUsers is separate from
        /// MaxNetUsers, although both are ints.
        /// </summary>
        [DispId(0x6803002b)]
        string CCMaster { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002b)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6803002c)]
        string CCSecureMsg { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002c)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6803002d)]
        int CCNetUsers { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002d)] get; }
        /// <summary>
        /// Both arguments are input-only, unlike the ref-based LizenzEingabe, so nothing is written
        /// back to the caller.
        /// </summary>
        [DispId(0x6003002f), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowLizenzEingabe([In, MarshalAs(UnmanagedType.BStr)] string appPath, [MarshalAs(UnmanagedType.BStr), In] string sParam);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030030)]
        bool get_MobService();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030030)]
        void set_MobService([In, Out] ref bool p0);
        [DispId(0x68030031), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftSanitaer();
        [DispId(0x68030031), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftSanitaer([In, Out] ref bool p0);
        [DispId(0x68030032), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseBautagebuch();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030032)]
        void set_UseBautagebuch([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030033)]
        void set_UseMareon([In, Out] ref bool p0);
        [DispId(0x68030033), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseMareon();
        [DispId(0x68030035), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseERBuch();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030035)]
        void set_UseERBuch([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        void set_UserWorkFlow([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        short get_UserWorkFlow();
        [DispId(0x68030036)]
        enuSecureType secureType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030036)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030037)]
        bool get_UseMobAufmass();
        /// <summary>
        /// The setters from here on keep the same by-ref bool pattern, even where their
        /// declarations are split over several lines.
        /// </summary>
        [DispId(0x68030037), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseMobAufmass(
            [In, Out] ref bool p0
        );
        [DispId(0x68030038), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseOCR(
            [In, Out] ref bool p0
        );
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030038)]
        bool get_UseOCR();
        /// <summary>
        /// logOut and logOffUser have identical signatures with input-only optional strings, so
        /// either can be called with no arguments. The two differ only in DispId, and the bool
        /// result is their only output.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003b)]
        bool logOut(
            [In, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] string Mandant, 
            [In, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] string Benutzer
        );
        [DispId(0x6003003e), MethodImpl(MethodImplOptions.InternalCall)]
        bool logOffUser(
            [Optional, DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr)] string Mandant, 
            [Optional, DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr)] string Benutzer
        );
        /// <summary>
        /// Here too the setter comes before its getter, and both use 0x6803003f.
        /// </summary>
        [DispId(0x6803003f), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseSyncService([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003f)]
        bool get_UseSyncService();
        /// <summary>
        /// This is the last member, so any new member must be appended after it to keep all
        /// existing vtable slots in place.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030040)]
        void set_UseArchivRevSicher([In, Out] ref bool p0);
        [DispId(0x68030040), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseArchivRevSicher();
    }
}

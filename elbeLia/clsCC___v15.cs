/*
 * Declares a COM interface that managed code uses to call an external component. The component
 * exposes flags, counters, text values and calls that take strings, numbers and by-reference
 * arguments. Every member is bound to a COM slot and has no managed body. Most readable and
 * writable values appear as separate get_/set_ method pairs instead of C# properties, because
 * their setters take the value by reference. Callers get an instance from the component and call
 * members on it directly. The declaration order and the DispId attributes must match the
 * component's type library.
 */
namespace elbeLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes the runtime treat the interface as a COM interface with that
    /// interface ID. With no InterfaceType attribute it is dual, so early-bound calls use vtable
    /// slots in declaration order. Reordering, inserting or removing any member shifts the later
    /// slots and makes calls reach the wrong function, even when names and DispIds still match.
    /// TypeLibType only records type-library flags and does not change how calls are made.
    /// </summary>
    [ComImport, Guid("330D89AF-80DC-4CC7-8AA6-0D7B23CB6FA5"), TypeLibType((short) 0x10)]
    public interface clsCC___v15
    {
        /// <summary>
        /// Unlike most flags here, this is a real C# property whose setter takes the value by value
        /// with [In], so plain assignment works. The getter and setter share one DispId, as every
        /// property accessor pair in this interface does.
        /// </summary>
        [DispId(0x40030000)]
        bool CCIsTimeLimited { [DispId(0x40030000), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030000), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Read-only BSTR properties come back as managed strings. Their content is whatever the
        /// component returns, and the interface applies no format or null check.
        /// </summary>
        [DispId(0x6803001e)]
        string Ablaufdatum { [DispId(0x6803001e), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803001d)]
        string CCUpdateNr { [DispId(0x6803001d), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803001c)]
        string CCVersion { [DispId(0x6803001c), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// DongleCheck is declared elsewhere, and its values are passed through unchanged from the
        /// component.
        /// </summary>
        [DispId(0x6803001b)]
        DongleCheck DongleState { [DispId(0x6803001b), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// All eight arguments are [In, Out] by reference, so the component can overwrite each
        /// caller variable. Callers should read them back after the call, not only the bool result.
        /// myAppPath is optional, so callers may omit it and "" is sent instead.
        /// </summary>
        [DispId(0x6003001f), MethodImpl(MethodImplOptions.InternalCall)]
        bool GiveLizenzNehmer([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Anrede, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Name, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Firma, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Strasse, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Plz, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Ort, [In, Out] ref int SerienNo, [Optional, DefaultParameterValue(""), In, Out, MarshalAs(UnmanagedType.BStr)] ref string myAppPath);
        /// <summary>
        /// FirstCall is by reference, so its value may differ after the call returns.
        /// </summary>
        [DispId(0x60030020), MethodImpl(MethodImplOptions.InternalCall)]
        void LizenzEingabe([In, Out] ref bool FirstCall);
        /// <summary>
        /// appPath, ProgrammTeil and sParam are sent one way as BSTRs. DemoVersion and OnlyCheck
        /// can be written back by the component. AppMajor and AppMinor are 16-bit, so each must fit
        /// in -32768..32767. OnlyCheck can be omitted and then false is passed.
        /// </summary>
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall)]
        bool CopyControl([In, MarshalAs(UnmanagedType.BStr)] string appPath, [In, MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short AppMajor, [In] short AppMinor, [In, Out] ref bool DemoVersion, [In, MarshalAs(UnmanagedType.BStr)] string sParam, [Optional, DefaultParameterValue(false), In, Out] ref bool OnlyCheck);
        /// <summary>
        /// All five address strings are in-out by reference. strAppPath can be omitted, and "" is
        /// then sent.
        /// </summary>
        [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall)]
        void GetLizenzAdresse([In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicFirma, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicStrasse, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicPlz, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicOrt, [Optional, DefaultParameterValue(""), In, Out, MarshalAs(UnmanagedType.BStr)] ref string strAppPath);
        /// <summary>
        /// This is a 32-bit count from the component. The interface sets no range for it.
        /// </summary>
        [DispId(0x6803001a)]
        int MaxNetUsers { [DispId(0x6803001a), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Steuerung is a 16-bit value passed one way. Restlaufzeit and MakeAutomatic are optional
        /// by-reference arguments, so the caller's variables may change when the caller supplies
        /// them.
        /// </summary>
        [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall)]
        void Show2LizenzDruck([In, MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short Steuerung, [Optional, DefaultParameterValue(""), In, Out, MarshalAs(UnmanagedType.BStr)] ref string Restlaufzeit, [Optional, DefaultParameterValue(false), In, Out] ref bool MakeAutomatic);
        /// <summary>
        /// The get_/set_ pairs carry SpecialName but are not joined into a C# property. Callers
        /// therefore call them as methods, for example set_LizenzOrt(ref s) followed by
        /// get_LizenzOrt().
        /// </summary>
        [DispId(0x68030019), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LizenzOrt();
        /// <summary>
        /// The setter takes its value by reference as [In, Out], which a C# property setter cannot
        /// do. The string passed in may be replaced by the component.
        /// </summary>
        [DispId(0x68030019), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_LizenzOrt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Here the setter comes before the getter, the reverse of the pair above. The order
        /// follows the component's slot layout and must be kept as written.
        /// </summary>
        [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_AdrKonvert([In, Out] ref bool p0);
        [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_AdrKonvert();
        [DispId(0x68030017), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_BasisLight();
        [DispId(0x68030017), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_BasisLight([In, Out] ref bool p0);
        [DispId(0x60030029), MethodImpl(MethodImplOptions.InternalCall)]
        void CheckTheModules([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strSecure, [In, Out] ref short NetUsers);
        [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_LohnSchnittstelle();
        [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_LohnSchnittstelle([In, Out] ref bool p0);
        [DispId(0x68030015), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_MehrbenutzerVerwaltung();
        [DispId(0x68030015), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_MehrbenutzerVerwaltung([In, Out] ref bool p0);
        /// <summary>
        /// ProgSerienNo is the only 32-bit integer pair in the interface. Like the other setters,
        /// it needs a variable, not a literal, because the argument is by reference.
        /// </summary>
        [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_ProgSerienNo([In, Out] ref int p0);
        [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_ProgSerienNo();
        [DispId(0x68030013), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseArchiv([In, Out] ref bool p0);
        [DispId(0x68030013), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseArchiv();
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseFibu([In, Out] ref bool p0);
        /// <summary>
        /// The setters for UseFibu, UseDA11 and UseSQL are grouped together, and their getters
        /// follow further down. Each getter matches its setter by DispId, not by position.
        /// </summary>
        [DispId(0x68030011), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseDA11([In, Out] ref bool p0);
        [DispId(0x68030010), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseSQL([In, Out] ref bool p0);
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseFibu();
        [DispId(0x68030011), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseDA11();
        [DispId(0x68030010), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseSQL();
        [DispId(0x6803000f), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseOenorm();
        [DispId(0x6803000f), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseOenorm([In, Out] ref bool p0);
        [DispId(0x6803000e), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseGaebExport([In, Out] ref bool p0);
        [DispId(0x6803000e), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseGaebExport();
        [DispId(0x6803000d), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseGaebErzeugen();
        [DispId(0x6803000d), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseGaebErzeugen([In, Out] ref bool p0);
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseGaebImport([In, Out] ref bool p0);
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseGaebImport();
        /// <summary>
        /// The User* pairs carry 16-bit counts or levels. A value outside the short range cannot be
        /// passed without a checked conversion on the caller's side.
        /// </summary>
        [DispId(0x6803000b), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserAufmass([In, Out] ref short p0);
        [DispId(0x6803000b), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserAufmass();
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserBestellWesen([In, Out] ref short p0);
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserBestellWesen();
        /// <summary>
        /// This getter's setter, with the same DispId 0x68030009, sits further down after
        /// set_UserMaterialwesen. The pair is split on purpose to match the slot order and must not
        /// be moved together.
        /// </summary>
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserMonteurSteuerung();
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseVPSonderProgramme([In, Out] ref bool p0);
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseVPSonderProgramme();
        [DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserKalkulation([In, Out] ref short p0);
        [DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserKalkulation();
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserMaterialwesen([In, Out] ref short p0);
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserMonteurSteuerung([In, Out] ref short p0);
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserMaterialwesen();
        [DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UserWartungswesen([In, Out] ref short p0);
        [DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_UserWartungswesen();
        /// <summary>
        /// The five setters come first, listed from DispId 0x68030004 down to 0x68030000. The five
        /// getters follow in the same descending order.
        /// </summary>
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftKWert([In, Out] ref bool p0);
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftEnergieberatung([In, Out] ref bool p0);
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftHeizkoerper([In, Out] ref bool p0);
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftRohrnetz([In, Out] ref bool p0);
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftWaermebedarf([In, Out] ref bool p0);
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftKWert();
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftEnergieberatung();
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftHeizkoerper();
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftRohrnetz();
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftWaermebedarf();
        /// <summary>
        /// The result is a COM VARIANT, marshalled to a managed object whose runtime type depends
        /// on what the component returns. Callers must test or cast it. Modul is in-out and may be
        /// rewritten.
        /// </summary>
        [DispId(0x6003002a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ModulAufruf([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Modul);
        /// <summary>
        /// From here on the DispIds continue above 0x6803002a. The read-only strings and the
        /// CCNetUsers count follow the same rules as the earlier read-only members.
        /// </summary>
        [DispId(0x6803002b)]
        string CCMaster { [DispId(0x6803002b), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803002c)]
        string CCSecureMsg { [DispId(0x6803002c), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803002d)]
        int CCNetUsers { [DispId(0x6803002d), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Both strings are one-way BSTR inputs, and nothing is returned to the caller.
        /// </summary>
        [DispId(0x6003002f), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowLizenzEingabe([In, MarshalAs(UnmanagedType.BStr)] string appPath, [In, MarshalAs(UnmanagedType.BStr)] string sParam);
        [DispId(0x68030030), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_MobService();
        [DispId(0x68030030), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_MobService([In, Out] ref bool p0);
        [DispId(0x68030031), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseWinsoftSanitaer();
        [DispId(0x68030031), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseWinsoftSanitaer([In, Out] ref bool p0);
        /// <summary>
        /// Several of the following declarations list their attributes in a different order.
        /// Attribute order has no effect, but the member order still sets the slot layout.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030032)]
        bool get_UseBautagebuch();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030032), SpecialName]
        void set_UseBautagebuch([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030033), SpecialName]
        void set_UseMareon([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030033)]
        bool get_UseMareon();
        [DispId(0x68030035), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseERBuch();
        [DispId(0x68030035), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseERBuch([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        void set_UserWorkFlow([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030034), SpecialName]
        short get_UserWorkFlow();
        /// <summary>
        /// enuSecureType is declared elsewhere. The value is only read and cannot be set through
        /// this interface.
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
        /// Both arguments are optional one-way strings. A call with no arguments sends "" for
        /// Mandant and Benutzer.
        /// </summary>
        [DispId(0x6003003b), MethodImpl(MethodImplOptions.InternalCall)]
        bool logOut([In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Mandant, [In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Benutzer);
        /// <summary>
        /// This has the same signature as logOut but a separate DispId and slot. The two calls stay
        /// distinct entry points in the component.
        /// </summary>
        [DispId(0x6003003e), MethodImpl(MethodImplOptions.InternalCall)]
        bool logOffUser([In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Mandant, [In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Benutzer);
        [DispId(0x6803003f), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseSyncService([In, Out] ref bool p0);
        [DispId(0x6803003f), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseSyncService();
        /// <summary>
        /// This is the last slot in the interface. Any new member must be added after it, never
        /// between existing ones, so the earlier slots keep their positions.
        /// </summary>
        [DispId(0x68030040), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_UseArchivRevSicher([In, Out] ref bool p0);
        [DispId(0x68030040), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        bool get_UseArchivRevSicher();
    }
}

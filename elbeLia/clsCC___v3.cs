/*
 * Declares the managed view of a hidden COM interface so .NET code can call an external COM object
 * directly. The object exposes read-only string, integer and bool properties, bool and short flag
 * pairs, methods that fill caller variables by reference, and methods that take only plain inputs.
 * Every member has no managed body. The runtime forwards each call to the COM object through
 * interop, marshalling strings as BSTR. Most settings are declared as separate get_/set_ methods
 * that share one DispId rather than as C# properties, and their setters take the value by
 * reference.
 */
namespace elbeLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FHidden hides the interface from type library browsers. ComImport with this Guid makes the
    /// runtime ask the COM object for this interface ID when a reference is cast to the interface,
    /// so the Guid must match the one the component exposes, or the cast fails.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("78C11DBF-5804-4EAA-91F7-D3C6D13B09C5")]
    [ComImport]
    public interface clsCC___v3
    {
        /// <summary>
        /// With no InterfaceType attribute the runtime treats this as a dual interface, so
        /// declaration order maps members to vtable slots after the IDispatch methods. Moving,
        /// inserting or removing any member, including the oddly interleaved get_/set_ pairs below,
        /// shifts every later slot and sends calls to the wrong native method. This is the only
        /// member declared as a C# property with a setter; its value is passed by value.
        /// </summary>
        [DispId(0x40030000)]
        bool CCIsTimeLimited { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030000)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030000)] [param: In] set; }
        /// <summary>
        /// Read-only from .NET: the returned BSTR is converted to a managed string, and there is no
        /// setter to call.
        /// </summary>
        [DispId(0x6803001E)]
        string Ablaufdatum { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001E)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803001D)]
        string CCUpdateNr { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001D)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803001C)]
        string CCVersion { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001C)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803001B)]
        DongleCheck DongleState { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001B)] get; }

        /// <summary>
        /// Every argument is [In, Out] ref, so the object may overwrite any of them, and the caller
        /// reads them back alongside the bool result. Because this is a COM import, C# lets callers
        /// omit myAppPath, which passes its default "". C# also lets callers drop the ref keyword,
        /// but the compiler then passes a temporary, and anything the object writes into it is
        /// lost.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001F)]
        bool GiveLizenzNehmer([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Anrede, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Name, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Firma, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Strasse, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Plz, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Ort, [In, Out] ref int SerienNo, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string myAppPath);
        /// <summary>
        /// FirstCall is in/out, so pass a variable if the value the object leaves in it after the
        /// call matters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        void LizenzEingabe([In, Out] ref bool FirstCall);
        /// <summary>
        /// The method mixes by-value inputs with two by-ref bools. AppMajor and AppMinor are
        /// 16-bit, so versions above 32767 cannot be passed. DemoVersion and OnlyCheck may be
        /// changed by the object, and OnlyCheck may be omitted, in which case false is sent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030021)]
        bool CopyControl([In, MarshalAs(UnmanagedType.BStr)] string appPath, [In, MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short AppMajor, [In] short AppMinor, [In, Out] ref bool DemoVersion, [In, MarshalAs(UnmanagedType.BStr)] string sParam, [In, Out, Optional, DefaultParameterValue(false)] ref bool OnlyCheck);
        /// <summary>
        /// Returns nothing: any result comes back only through the five ref strings. strAppPath is
        /// optional with default "".
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
        void GetLizenzAdresse([In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicFirma, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicStrasse, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicPlz, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicOrt, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string strAppPath);
        [DispId(0x6803001A)]
        int MaxNetUsers { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001A)] get; }

        /// <summary>
        /// Steuerung is a 16-bit short. Restlaufzeit and MakeAutomatic are optional in/out
        /// arguments with defaults "" and false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        void Show2LizenzDruck([In, MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short Steuerung, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string Restlaufzeit, [In, Out, Optional, DefaultParameterValue(false)] ref bool MakeAutomatic);
        /// <summary>
        /// This property is written as a SpecialName method pair because its setter takes the value
        /// by ref, which a C# property setter cannot. Callers therefore invoke get_LizenzOrt() and
        /// set_LizenzOrt(ref value) as ordinary methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030019)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LizenzOrt();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030019)]
        void set_LizenzOrt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The setter is declared before its getter. Pairs are matched by DispId, not by position,
        /// but the position still fixes the vtable slot, so keep this order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030018)]
        void set_AdrKonvert([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030018)]
        bool get_AdrKonvert();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030017)]
        bool get_BasisLight();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030017)]
        void set_BasisLight([In, Out] ref bool p0);
        /// <summary>
        /// NetUsers is a short, while MaxNetUsers and CCNetUsers are int. For example, a count of
        /// 40000 cannot be passed or returned here without overflow.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        void CheckTheModules([In, Out, MarshalAs(UnmanagedType.BStr)] ref string strSecure, [In, Out] ref short NetUsers);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030016)]
        bool get_LohnSchnittstelle();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030016)]
        void set_LohnSchnittstelle([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030015)]
        bool get_MehrbenutzerVerwaltung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030015)]
        void set_MehrbenutzerVerwaltung([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030014)]
        void set_ProgSerienNo([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030014)]
        int get_ProgSerienNo();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030013)]
        void set_UseArchiv([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030013)]
        bool get_UseArchiv();

        /// <summary>
        /// Three setters are followed by three getters. Each getter belongs to the setter with the
        /// same DispId (0x68030012, 0x68030011, 0x68030010), not to its neighbour.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030012)]
        void set_UseFibu([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030011)]
        void set_UseDA11([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030010)]
        void set_UseSQL([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030012)]
        bool get_UseFibu();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030011)]
        bool get_UseDA11();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030010)]
        bool get_UseSQL();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000F)]
        bool get_UseOenorm();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000F)]
        void set_UseOenorm([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000E)]
        void set_UseGaebExport([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000E)]
        bool get_UseGaebExport();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000D)]
        bool get_UseGaebErzeugen();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000D)]
        void set_UseGaebErzeugen([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000C)]
        void set_UseGaebImport([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000C)]
        bool get_UseGaebImport();
        /// <summary>
        /// The User* members are 16-bit shorts with range -32768 to 32767. Assigning an int needs
        /// an explicit cast, which wraps silently in an unchecked context.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000B)]
        void set_UserAufmass([In, Out] ref short p0);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000B)]
        short get_UserAufmass();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000A)]
        void set_UserBestellWesen([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000A)]
        short get_UserBestellWesen();
        /// <summary>
        /// This getter is far from its setter, set_UserMonteurSteuerung, declared further down.
        /// DispId 0x68030009 is what joins them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030009)]
        short get_UserMonteurSteuerung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030008)]
        void set_UseVPSonderProgramme([In, Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030008)]
        bool get_UseVPSonderProgramme();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030007)]
        void set_UserKalkulation([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030007)]
        short get_UserKalkulation();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030006)]
        void set_UserMaterialwesen([In, Out] ref short p0);
        /// <summary>
        /// This is the setter for get_UserMonteurSteuerung above. It is declared here, after an
        /// unrelated pair, and moving it would shift the vtable slots that follow.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030009)]
        void set_UserMonteurSteuerung([In, Out] ref short p0);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030006)]
        short get_UserMaterialwesen();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030005)]
        void set_UserWartungswesen([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030005)]
        short get_UserWartungswesen();
        /// <summary>
        /// Five setters come first and their five getters follow in the same order, each matched by
        /// DispId from 0x68030004 down to 0x68030000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030004)]
        void set_UseWinsoftKWert([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        void set_UseWinsoftEnergieberatung([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        void set_UseWinsoftHeizkoerper([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030001)]
        void set_UseWinsoftRohrnetz([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        void set_UseWinsoftWaermebedarf([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030004)]
        bool get_UseWinsoftKWert();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        bool get_UseWinsoftEnergieberatung();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        bool get_UseWinsoftHeizkoerper();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030001)]
        bool get_UseWinsoftRohrnetz();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        bool get_UseWinsoftWaermebedarf();

        /// <summary>
        /// The return value is a VARIANT unmarshalled to object, so the caller must check its
        /// runtime type before use. Modul is in/out and may be rewritten by the object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002A)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ModulAufruf([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Modul);
        [DispId(0x6803002B)]
        string CCMaster { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002B)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803002C)]
        string CCSecureMsg { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002C)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x6803002D)]
        int CCNetUsers { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803002D)] get; }
        /// <summary>
        /// Unlike LizenzEingabe and CopyControl, this method takes its strings by value and returns
        /// nothing, so nothing comes back to the caller through its arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002F)]
        void ShowLizenzEingabe([In, MarshalAs(UnmanagedType.BStr)] string appPath, [In, MarshalAs(UnmanagedType.BStr)] string sParam);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030030)]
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
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030033)]
        void set_UseMareon([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030033)]
        bool get_UseMareon();
        /// <summary>
        /// From here on, DispIds are not in declaration order (0x68030035 is declared before
        /// 0x68030034). Late-bound calls resolve by DispId, while early-bound calls use declaration
        /// order, so both must stay as declared.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030035)]
        bool get_UseERBuch();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030035)]
        void set_UseERBuch([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        void set_UserWorkFlow([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030034)]
        short get_UserWorkFlow();
        /// <summary>
        /// Read-only property whose value is returned as an enuSecureType, with no marshalling
        /// override.
        /// </summary>
        [DispId(0x68030036)]
        enuSecureType secureType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030036)] get; }

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030037)]
        bool get_UseMobAufmass();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030037)]
        void set_UseMobAufmass([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030038)]
        void set_UseOCR([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030038)]
        bool get_UseOCR();

        /// <summary>
        /// The C# default values compile to optional parameters, so callers may omit either or both
        /// arguments and "" is sent for each. The bool result is returned directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003B)]
        bool logOut(
            [In, MarshalAs(
                UnmanagedType.BStr)]
                string Mandant = "",
            [In, MarshalAs(
                UnmanagedType.BStr)]
                string Benutzer = "");

        /// <summary>
        /// This method has the same signature as logOut but its own DispId and vtable slot, so the
        /// two are separate calls on the COM object and not aliases.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003E)]
        bool logOffUser(
            [In, MarshalAs(
                UnmanagedType.BStr)]
                string Mandant = "",
            [In, MarshalAs(
                UnmanagedType.BStr)]
                string Benutzer = "");

        /// <summary>
        /// These are the last two get_/set_ pairs. Any new member must be appended after them to
        /// keep every earlier vtable slot where the COM object expects it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003F)]
        void set_UseSyncService([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003F)]
        bool get_UseSyncService();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030040)]
        void set_UseArchivRevSicher([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030040)]
        bool get_UseArchivRevSicher();
    }
}

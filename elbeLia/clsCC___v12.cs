/*
 * Declares a COM interface so .NET code can call an existing COM component through a
 * runtime-callable wrapper, and every member is implemented by that component rather than in
 * managed code. Callers get the object from COM, cast it to this interface, and then read its
 * properties or call its methods. Many flag and number values are reached through explicit
 * get_/set_ method pairs that share a DispId. Setters take their argument by ref, so the component
 * can write back into the caller's variable. Strings cross the boundary as BSTRs, and a failing
 * HRESULT from any member surfaces as a managed exception.
 */
namespace elbeLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport ties this type to a COM object the runtime does not implement. The Guid is the
    /// interface ID the wrapper requests when the object is cast, so changing it makes that cast
    /// throw InvalidCastException. With no InterfaceType attribute the runtime treats the interface
    /// as dual and calls through the vtable in declaration order, so members must not be reordered,
    /// removed or inserted.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10), Guid("44EB445B-60A2-4F8C-9ACE-EFABA6EB1A19")]
    public interface clsCC___v12
    {
        /// <summary>
        /// An ordinary property whose getter and setter share one DispId. Unlike the get_/set_
        /// pairs further down, its setter passes the value in by value, so the component cannot
        /// change the caller's variable.
        /// </summary>
        [DispId(0x40030000)]
bool CCIsTimeLimited { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x40030000)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x40030000)] [param: In] set; }
/// <summary>
/// Read-only; the BSTR the component returns arrives as a managed string, so any date or other
/// meaning has to be parsed by the caller.
/// </summary>
[DispId(0x6803001E)]
string Ablaufdatum { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001E)] [return: MarshalAs(UnmanagedType.BStr)] get; }
[DispId(0x6803001D)]
string CCUpdateNr { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001D)] [return: MarshalAs(UnmanagedType.BStr)] get; }
[DispId(0x6803001C)]
string CCVersion { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001C)] [return: MarshalAs(UnmanagedType.BStr)] get; }
/// <summary>
/// Read-only; the component's value is handed back as a DongleCheck without any managed conversion.
/// </summary>
[DispId(0x6803001B)]
DongleCheck DongleState { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001B)] get; }
/// <summary>
/// All eight arguments are In/Out refs, so the component sees the incoming values and may overwrite
/// each of them. C# requires every ref variable to be definitely assigned before the call.
/// myAppPath is optional, and for COM calls C# may omit it, passing a temporary holding "" whose
/// result is discarded. The bool result is marshaled as a COM boolean.
/// </summary>
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001F)]
bool GiveLizenzNehmer([MarshalAs(UnmanagedType.BStr), In, Out] ref string Anrede, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Name, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Firma, [MarshalAs(UnmanagedType.BStr), Out, In] ref string Strasse, [MarshalAs(UnmanagedType.BStr), Out, In] ref string Plz, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Ort, [In, Out] ref int SerienNo, [MarshalAs(UnmanagedType.BStr), Out, In, Optional, DefaultParameterValue("")] ref string myAppPath);
        /// <summary>
        /// FirstCall is passed by ref, so the component may change it; read the variable again
        /// after the call instead of assuming it keeps its value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030020)]
        void LizenzEingabe([In, Out] ref bool FirstCall);
        /// <summary>
        /// The three strings go in only, while DemoVersion comes back through its ref. AppMajor and
        /// AppMinor are 16-bit, so a version number above 32767 does not fit. OnlyCheck is optional
        /// and defaults to false when omitted.
        /// </summary>
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
bool CopyControl([MarshalAs(UnmanagedType.BStr), In] string appPath, [MarshalAs(UnmanagedType.BStr), In] string ProgrammTeil, [In] short AppMajor, [In] short AppMinor, [In, Out] ref bool DemoVersion, [MarshalAs(UnmanagedType.BStr), In] string sParam, [Out, In, Optional, DefaultParameterValue(false)] ref bool OnlyCheck);
        /// <summary>
        /// Same pattern as GiveLizenzNehmer but with no result value: five In/Out string refs plus
        /// an optional path that defaults to "".
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030022)]
        void GetLizenzAdresse([MarshalAs(UnmanagedType.BStr), In, Out] ref string LicName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicFirma, [MarshalAs(UnmanagedType.BStr), In, Out] ref string LicStrasse, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LicPlz, [MarshalAs(UnmanagedType.BStr), Out, In] ref string LicOrt, [MarshalAs(UnmanagedType.BStr), In, Out, Optional, DefaultParameterValue("")] ref string strAppPath);
        /// <summary>
        /// Read-only 32-bit count. CCNetUsers is also an int, while the NetUsers argument of
        /// CheckTheModules is only a short.
        /// </summary>
        [DispId(0x6803001A)]
int MaxNetUsers { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803001A)] get; }
/// <summary>
/// ProgrammTeil and Steuerung go in by value. Restlaufzeit and MakeAutomatic are optional In/Out
/// refs that default to "" and false, so the component can report back through them.
/// </summary>
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030024)]
void Show2LizenzDruck([MarshalAs(UnmanagedType.BStr), In] string ProgrammTeil, [In] short Steuerung, [MarshalAs(UnmanagedType.BStr), Out, In, Optional, DefaultParameterValue("")] ref string Restlaufzeit, [Out, In, Optional, DefaultParameterValue(false)] ref bool MakeAutomatic);
        /// <summary>
        /// Declared as plain methods rather than a property because the setter takes its value by
        /// ref, which a C# property setter cannot do. Callers write get_LizenzOrt() and
        /// set_LizenzOrt(ref s).
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
[DispId(0x68030019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
string get_LizenzOrt();
        /// <summary>
        /// The caller's string variable is sent In/Out, so after the call it may hold whatever the
        /// component wrote.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
[DispId(0x68030019)]
void set_LizenzOrt([MarshalAs(UnmanagedType.BStr), Out, In] ref string p0);
        /// <summary>
        /// This pair is declared setter first, unlike LizenzOrt above. The order is the vtable slot
        /// order and has to stay as it is.
        /// </summary>
        [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_AdrKonvert([Out, In] ref bool p0);
        [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_AdrKonvert();
        [DispId(0x68030017), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_BasisLight();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030017), SpecialName]
void set_BasisLight([In, Out] ref bool p0);
        /// <summary>
        /// Both arguments are In/Out: strSecure is a BSTR and NetUsers is a 16-bit value, so a
        /// count above 32767 cannot pass through it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030029)]
void CheckTheModules([MarshalAs(UnmanagedType.BStr), In, Out] ref string strSecure, [In, Out] ref short NetUsers);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030016), SpecialName]
bool get_LohnSchnittstelle();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030016), SpecialName]
void set_LohnSchnittstelle([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030015), SpecialName]
bool get_MehrbenutzerVerwaltung();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030015), SpecialName]
void set_MehrbenutzerVerwaltung([In, Out] ref bool p0);
        /// <summary>
        /// The serial number is a 32-bit int passed by ref. Its getter follows directly, matched by
        /// the same DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030014), SpecialName]
void set_ProgSerienNo([In, Out] ref int p0);
        [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
int get_ProgSerienNo();
        [DispId(0x68030013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseArchiv([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030013), SpecialName]
bool get_UseArchiv();
        /// <summary>
        /// Setters for Fibu, DA11 and SQL are grouped here, and their getters follow at 71 to 75.
        /// Pairs are matched by DispId (0x68030012, 0x11, 0x10), not by position, and the
        /// interleaving is vtable order.
        /// </summary>
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseFibu([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030011), SpecialName]
void set_UseDA11([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030010), SpecialName]
void set_UseSQL([In, Out] ref bool p0);
        [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseFibu();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030011), SpecialName]
bool get_UseDA11();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030010), SpecialName]
bool get_UseSQL();
        [DispId(0x6803000F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseOenorm();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000F), SpecialName]
void set_UseOenorm([In, Out] ref bool p0);
        [DispId(0x6803000E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseGaebExport([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000E), SpecialName]
bool get_UseGaebExport();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000D), SpecialName]
bool get_UseGaebErzeugen();
        [DispId(0x6803000D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseGaebErzeugen([In, Out] ref bool p0);
        [DispId(0x6803000C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseGaebImport([In, Out] ref bool p0);
        [DispId(0x6803000C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseGaebImport();
        /// <summary>
        /// From here several members carry short values instead of bool, so each is limited to
        /// -32768..32767 and is passed by ref like the bool setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000B), SpecialName]
void set_UserAufmass([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000B), SpecialName]
short get_UserAufmass();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000A), SpecialName]
void set_UserBestellWesen([In, Out] ref short p0);
        [DispId(0x6803000A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
short get_UserBestellWesen();
        /// <summary>
        /// This getter's setter appears only later, after set_UserMaterialwesen, and is linked to
        /// it through DispId 0x68030009. The split reflects slot order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030009), SpecialName]
short get_UserMonteurSteuerung();
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseVPSonderProgramme([In, Out] ref bool p0);
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseVPSonderProgramme();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030007), SpecialName]
void set_UserKalkulation([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030007), SpecialName]
short get_UserKalkulation();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030006), SpecialName]
void set_UserMaterialwesen([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030009), SpecialName]
void set_UserMonteurSteuerung([In, Out] ref short p0);
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
short get_UserMaterialwesen();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005), SpecialName]
void set_UserWartungswesen([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005), SpecialName]
short get_UserWartungswesen();
        /// <summary>
        /// Five setters run from DispId 0x68030004 down to 0x68030000, followed by their five
        /// getters in the same DispId order. Each getter belongs to the setter with the equal
        /// DispId.
        /// </summary>
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseWinsoftKWert([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003), SpecialName]
void set_UseWinsoftEnergieberatung([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002), SpecialName]
void set_UseWinsoftHeizkoerper([In, Out] ref bool p0);
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseWinsoftRohrnetz([In, Out] ref bool p0);
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseWinsoftWaermebedarf([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004), SpecialName]
bool get_UseWinsoftKWert();
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseWinsoftEnergieberatung();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002), SpecialName]
bool get_UseWinsoftHeizkoerper();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001), SpecialName]
bool get_UseWinsoftRohrnetz();
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseWinsoftWaermebedarf();
        /// <summary>
        /// Modul is an In/Out ref. The result is marshaled as a VARIANT, so the managed object's
        /// runtime type depends on the variant the component returns and callers must check it
        /// before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002A)]
        [return: MarshalAs(UnmanagedType.Struct)]
object ModulAufruf([MarshalAs(UnmanagedType.BStr), In, Out] ref string Modul);
        /// <summary>
        /// Read-only BSTR properties with no setter; CCSecureMsg below follows the same form.
        /// </summary>
        [DispId(0x6803002B)]
string CCMaster { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002B)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x6803002C)]
string CCSecureMsg { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803002C)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Read-only 32-bit value, distinct from MaxNetUsers by DispId (0x6803002D versus
        /// 0x6803001A).
        /// </summary>
        [DispId(0x6803002D)]
int CCNetUsers { [DispId(0x6803002D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
/// <summary>
/// Both strings are by value and In only, so unlike LizenzEingabe nothing is written back to the
/// caller.
/// </summary>
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002F)]
void ShowLizenzEingabe([In, MarshalAs(UnmanagedType.BStr)] string appPath, [MarshalAs(UnmanagedType.BStr), In] string sParam);
        /// <summary>
        /// Bool pair sharing DispId 0x68030030; the setter takes a ref like the other flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030030), SpecialName]
bool get_MobService();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030030), SpecialName]
void set_MobService([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030031), SpecialName]
bool get_UseWinsoftSanitaer();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030031), SpecialName]
void set_UseWinsoftSanitaer([In, Out] ref bool p0);
        [DispId(0x68030032), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseBautagebuch();
        [DispId(0x68030032), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseBautagebuch([In, Out] ref bool p0);
        [DispId(0x68030033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseMareon([In, Out] ref bool p0);
        [DispId(0x68030033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseMareon();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030035), SpecialName]
bool get_UseERBuch();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030035), SpecialName]
void set_UseERBuch([In, Out] ref bool p0);
        /// <summary>
        /// DispId 0x68030034 falls between UseMareon and UseERBuch even though this pair is
        /// declared after UseERBuch. DispIds need not follow declaration order, but vtable slots
        /// do.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030034), SpecialName]
void set_UserWorkFlow([In, Out] ref short p0);
        [DispId(0x68030034), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
short get_UserWorkFlow();
        /// <summary>
        /// Read-only; the component's value arrives typed as enuSecureType.
        /// </summary>
        [DispId(0x68030036)]
        enuSecureType secureType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030036)] get; }
        [DispId(0x68030037), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
bool get_UseMobAufmass();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030037), SpecialName]
void set_UseMobAufmass([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030038), SpecialName]
void set_UseOCR([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030038), SpecialName]
bool get_UseOCR();
        /// <summary>
        /// logOut and logOffUser have the same two optional string parameters but different DispIds
        /// (0x6003003B and 0x6003003E), so they are separate calls on the component. An omitted
        /// argument is sent as "".
        /// </summary>
        [DispId(0x6003003B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
bool logOut([MarshalAs(UnmanagedType.BStr), In, Optional, DefaultParameterValue("")] string Mandant, [Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue(""), In] string Benutzer);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003003E)]
bool logOffUser([MarshalAs(UnmanagedType.BStr), In, Optional, DefaultParameterValue("")] string Mandant, [Optional, DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr)] string Benutzer);
        /// <summary>
        /// Declared setter first, then getter, both on DispId 0x6803003F.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003F), SpecialName]
void set_UseSyncService([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003F), SpecialName]
bool get_UseSyncService();
        /// <summary>
        /// The interface ends with this pair. Anything inserted above it would shift every later
        /// vtable slot and call the wrong member.
        /// </summary>
        [DispId(0x68030040), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
void set_UseArchivRevSicher([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030040), SpecialName]
bool get_UseArchivRevSicher();
    }
}

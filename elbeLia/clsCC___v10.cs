/*
 * Declares a COM-imported interface for reading and changing flags, counts and strings on an
 * external COM object and for calling its operations. Nothing here runs managed code: every member
 * is routed through COM interop to the object that implements this interface ID. Most settable
 * values come as separate get_/set_ method pairs that share one DispId, because their setters take
 * the value by reference. Read-only values are plain C# properties. Declaration order fixes each
 * member's vtable slot, so members must stay exactly where they are.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace elbeLia
{
    /// <summary>
    /// The runtime matches this interface to the COM object by this IID. Casting a runtime callable
    /// wrapper whose object does not answer to this ID throws InvalidCastException.
    /// </summary>
    [Guid("663227AB-26EA-4BA8-BAD4-B1955EDE7CD8")]
    [ComImport]
    [TypeLibType((short)16)]
    public interface clsCC___v10
    {
        /// <summary>
        /// This is the only value here whose setter takes its argument by value ([param: In]), so
        /// it can be an ordinary read/write C# property. Both accessors share one DispId.
        /// </summary>
        [DispId(1073938432)]
        bool CCIsTimeLimited
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1073938432)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1073938432)]
            [param: In]
            set;
        }

        /// <summary>
        /// The BSTR returned by the COM object is copied into a managed string by the marshaler.
        /// This property, like the others below, has no setter.
        /// </summary>
        [DispId(1745027102)]
        string Ablaufdatum
        {
            [DispId(1745027102)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027101)]
        string CCUpdateNr
        {
            [DispId(1745027101)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027100)]
        string CCVersion
        {
            [DispId(1745027100)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The value is returned as the DongleCheck type; no conversion happens on the managed
        /// side.
        /// </summary>
        [DispId(1745027099)]
        DongleCheck DongleState
        {
            [DispId(1745027099)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Each ref string goes out as a BSTR, and the callee may replace it; the marshaler copies
        /// any new value back into the caller's variable. SerienNo works the same way as a 32-bit
        /// int. The bool result crosses as VARIANT_BOOL, the default for bool on COM interfaces.
        /// myAppPath can be omitted because C# lets callers of COM-imported methods skip optional
        /// ref arguments; the compiler then passes a temporary holding "", and any change to it is
        /// lost.
        /// </summary>
        [DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GiveLizenzNehmer(
            [In] [MarshalAs(UnmanagedType.BStr)] [Out] ref string Anrede,
            [In] [MarshalAs(UnmanagedType.BStr)] [Out] ref string Name,
            [In] [MarshalAs(UnmanagedType.BStr)] [Out] ref string Firma,
            [In] [MarshalAs(UnmanagedType.BStr)] [Out] ref string Strasse,
            [In] [MarshalAs(UnmanagedType.BStr)] [Out] ref string Plz,
            [In] [MarshalAs(UnmanagedType.BStr)] [Out] ref string Ort,
            [In] [Out] ref int SerienNo,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] [Optional] [DefaultParameterValue("")] ref string myAppPath);

        /// <summary>
        /// FirstCall is passed by reference, so the caller must supply a variable and read it back
        /// after the call to see any change the COM side made.
        /// </summary>
        [DispId(1610809376)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LizenzEingabe([In] [Out] ref bool FirstCall);

        /// <summary>
        /// appPath, ProgrammTeil and sParam are copied one way only. DemoVersion and OnlyCheck come
        /// back to the caller. Example: CopyControl(p, t, 1, 0, ref demo, s) omits OnlyCheck, so
        /// the compiler passes a temporary false; demo may change after the call, but whatever the
        /// callee writes into OnlyCheck is discarded.
        /// </summary>
        [DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CopyControl(
            [In] [MarshalAs(UnmanagedType.BStr)] string appPath,
            [In] [MarshalAs(UnmanagedType.BStr)] string ProgrammTeil,
            [In] short AppMajor,
            [In] short AppMinor,
            [In] [Out] ref bool DemoVersion,
            [In] [MarshalAs(UnmanagedType.BStr)] string sParam,
            [In] [Out] [Optional] [DefaultParameterValue(false)] ref bool OnlyCheck);

        /// <summary>
        /// There is no return value, so results reach the caller only through the five (or six) ref
        /// strings, each of which may be replaced.
        /// </summary>
        [DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetLizenzAdresse(
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicName,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicFirma,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicStrasse,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicPlz,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicOrt,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] [Optional] [DefaultParameterValue("")] ref string strAppPath);

        [DispId(1745027098)]
        int MaxNetUsers
        {
            [DispId(1745027098)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Steuerung is a 16-bit short, so an int argument needs an explicit cast. Restlaufzeit and
        /// MakeAutomatic are optional ref values that are written back only when the caller passes
        /// its own variables.
        /// </summary>
        [DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Show2LizenzDruck(
            [In] [MarshalAs(UnmanagedType.BStr)] string ProgrammTeil,
            [In] short Steuerung,
            [In] [Out] [MarshalAs(UnmanagedType.BStr)] [Optional] [DefaultParameterValue("")] ref string Restlaufzeit,
            [In] [Out] [Optional] [DefaultParameterValue(false)] ref bool MakeAutomatic);

        /// <summary>
        /// get_LizenzOrt and set_LizenzOrt form one COM property under DispId 1745027097. They are
        /// declared as SpecialName methods because a C# property setter cannot take its value by
        /// reference. Callers therefore write set_LizenzOrt(ref s) instead of assigning.
        /// </summary>
        [DispId(1745027097)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_LizenzOrt();

        [DispId(1745027097)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_LizenzOrt([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string value);

        /// <summary>
        /// Here the setter precedes its getter. For the pairs the position in declaration, not the
        /// getter/setter pairing, decides the vtable slot, so the two must not be swapped.
        /// </summary>
        [DispId(1745027096)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_AdrKonvert([In] [Out] ref bool value);

        [DispId(1745027096)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_AdrKonvert();

        [DispId(1745027095)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_BasisLight();

        [DispId(1745027095)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_BasisLight([In] [Out] ref bool value);

        /// <summary>
        /// Both arguments are in/out: strSecure as a BSTR and NetUsers as a short, each possibly
        /// replaced by the callee.
        /// </summary>
        [DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckTheModules([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strSecure, [In] [Out] ref short NetUsers);

        [DispId(1745027094)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_LohnSchnittstelle();

        [DispId(1745027094)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_LohnSchnittstelle([In] [Out] ref bool value);

        [DispId(1745027093)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_MehrbenutzerVerwaltung();

        [DispId(1745027093)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_MehrbenutzerVerwaltung([In] [Out] ref bool value);

        /// <summary>
        /// ProgSerienNo is a 32-bit int pair, unlike the short-valued User* pairs further down.
        /// </summary>
        [DispId(1745027092)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_ProgSerienNo([In] [Out] ref int value);

        [DispId(1745027092)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        int get_ProgSerienNo();

        [DispId(1745027091)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseArchiv([In] [Out] ref bool value);

        [DispId(1745027091)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseArchiv();

        /// <summary>
        /// set_UseFibu, set_UseDA11 and set_UseSQL are declared together, ahead of their getters at
        /// DispIds 1745027090, 1745027089 and 1745027088 below. Late-bound callers pair accessors
        /// by DispId, early-bound callers by slot.
        /// </summary>
        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseFibu([In] [Out] ref bool value);

        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseDA11([In] [Out] ref bool value);

        [DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseSQL([In] [Out] ref bool value);

        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseFibu();

        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseDA11();

        [DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseSQL();

        [DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseOenorm();

        [DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseOenorm([In] [Out] ref bool value);

        [DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseGaebExport([In] [Out] ref bool value);

        [DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseGaebExport();

        [DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseGaebErzeugen();

        [DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseGaebErzeugen([In] [Out] ref bool value);

        [DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseGaebImport([In] [Out] ref bool value);

        [DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseGaebImport();

        /// <summary>
        /// The User* members carry 16-bit short counts rather than bool flags. A value outside
        /// -32768..32767 cannot be passed without an explicit, truncating cast.
        /// </summary>
        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserAufmass([In] [Out] ref short value);

        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserAufmass();

        [DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserBestellWesen([In] [Out] ref short value);

        [DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserBestellWesen();

        /// <summary>
        /// This getter (DispId 1745027081) is declared apart from its setter, which comes after
        /// set_UserMaterialwesen. That split has to stay as it is to keep the slots aligned.
        /// </summary>
        [DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserMonteurSteuerung();

        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseVPSonderProgramme([In] [Out] ref bool value);

        [DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseVPSonderProgramme();

        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserKalkulation([In] [Out] ref short value);

        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserKalkulation();

        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserMaterialwesen([In] [Out] ref short value);

        [DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserMonteurSteuerung([In] [Out] ref short value);

        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserMaterialwesen();

        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserWartungswesen([In] [Out] ref short value);

        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserWartungswesen();

        /// <summary>
        /// The five UseWinsoft setters come first, with DispIds descending from 1745027076 to
        /// 1745027072. The matching getters follow in the same DispId order.
        /// </summary>
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseWinsoftKWert([In] [Out] ref bool value);

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseWinsoftEnergieberatung([In] [Out] ref bool value);

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseWinsoftHeizkoerper([In] [Out] ref bool value);

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseWinsoftRohrnetz([In] [Out] ref bool value);

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseWinsoftWaermebedarf([In] [Out] ref bool value);

        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseWinsoftKWert();

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseWinsoftEnergieberatung();

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseWinsoftHeizkoerper();

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseWinsoftRohrnetz();

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseWinsoftWaermebedarf();

        /// <summary>
        /// The result crosses as a VARIANT and arrives as object, so the caller has to test its
        /// runtime type before using it. Modul is in/out and may be replaced.
        /// </summary>
        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ModulAufruf([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Modul);

        /// <summary>
        /// From here on, DispIds continue from 1745027115 upward. Read-only CCMaster is returned as
        /// a BSTR copied into a managed string.
        /// </summary>
        [DispId(1745027115)]
        string CCMaster
        {
            [DispId(1745027115)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027116)]
        string CCSecureMsg
        {
            [DispId(1745027116)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// CCNetUsers has its own DispId, separate from MaxNetUsers and from the NetUsers argument
        /// of CheckTheModules, so each read reaches a distinct member of the COM object.
        /// </summary>
        [DispId(1745027117)]
        int CCNetUsers
        {
            [DispId(1745027117)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Both strings are passed by value, so nothing comes back to the caller from this call.
        /// </summary>
        [DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowLizenzEingabe(
            [In] [MarshalAs(UnmanagedType.BStr)] string appPath,
            [In] [MarshalAs(UnmanagedType.BStr)] string sParam);

        [DispId(1745027120)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_MobService();

        [DispId(1745027120)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_MobService([In] [Out] ref bool value);

        [DispId(1745027121)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseWinsoftSanitaer();

        [DispId(1745027121)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseWinsoftSanitaer([In] [Out] ref bool value);

        [DispId(1745027122)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseBautagebuch();

        [DispId(1745027122)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseBautagebuch([In] [Out] ref bool value);

        [DispId(1745027123)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseMareon([In] [Out] ref bool value);

        [DispId(1745027123)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseMareon();

        [DispId(1745027125)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseERBuch();

        [DispId(1745027125)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseERBuch([In] [Out] ref bool value);

        /// <summary>
        /// set_UserWorkFlow and get_UserWorkFlow use DispId 1745027124, yet they are declared after
        /// the 1745027125 pair. Slot order follows declaration, not DispId.
        /// </summary>
        [DispId(1745027124)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UserWorkFlow([In] [Out] ref short value);

        [DispId(1745027124)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_UserWorkFlow();

        /// <summary>
        /// The value is returned as the enuSecureType type, read-only, with no setter.
        /// </summary>
        [DispId(1745027126)]
        enuSecureType secureType
        {
            [DispId(1745027126)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027127)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseMobAufmass();

        [DispId(1745027127)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseMobAufmass([In] [Out] ref bool value);

        [DispId(1745027128)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseOCR([In] [Out] ref bool value);

        [DispId(1745027128)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseOCR();

        /// <summary>
        /// Both arguments are by-value optional BSTRs. If either is omitted, "" is passed in its
        /// place. The bool result crosses as VARIANT_BOOL.
        /// </summary>
        [DispId(1610809403)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool logOut(
            [In]
            [Optional]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)]
            string Mandant,
            [In]
            [Optional]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)]
            string Benutzer);

        /// <summary>
        /// logOffUser has the same signature as logOut but its own DispId and slot, so the two are
        /// distinct calls on the COM object.
        /// </summary>
        [DispId(1610809406)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool logOffUser(
            [In]
            [Optional]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)]
            string Mandant,
            [In]
            [Optional]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)]
            string Benutzer);

        [DispId(1745027135)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseSyncService([In] [Out] ref bool value);

        [DispId(1745027135)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseSyncService();

        /// <summary>
        /// This last pair closes the vtable layout; its setter comes before its getter, matching
        /// the declared order.
        /// </summary>
        [DispId(1745027136)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_UseArchivRevSicher([In] [Out] ref bool value);

        [DispId(1745027136)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_UseArchivRevSicher();
    }
}

/*
 * Declares a COM interface for .NET code to call into an existing COM object. Every member is
 * InternalCall, so each call goes straight through the interop layer to the COM implementation,
 * and nothing here holds state of its own. Strings cross as BSTRs and bools as VARIANT_BOOL. Most
 * parameters are in/out refs that the COM side may rewrite before returning. The member order and
 * the DispIds must match the component's type library: calls bind by vtable slot, or by DispId
 * when dispatched late.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace elbeLia
{
    /// <summary>
    /// ComImport plus Guid make the Guid the interface ID, so casting a COM object to this type
    /// calls QueryInterface with it and throws InvalidCastException if the object does not support
    /// it. TypeLibType 16 is TypeLibTypeFlags.FHidden, which only hides the interface from type
    /// browsers and does not change how calls work. No InterfaceType attribute is given, so the
    /// runtime treats the interface as dual, and the slots follow the declaration order below;
    /// inserting, removing or reordering members shifts every later slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)16)]
    [System.Runtime.InteropServices.Guid("19DE09D3-89EA-4EFD-912B-F65565AC7F22")]
    public interface clsCC___v4
    {
        /// <summary>
        /// The only property here with a C# setter, so it takes a plain value. Its setter's In
        /// attribute marks the value as one-way, unlike the set_ methods further down, which pass
        /// by ref and may receive a changed value back.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1073938432)]
        bool CCIsTimeLimited
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1073938432)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1073938432)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// Read-only from the managed side. The marshaler copies the returned BSTR into a new
        /// managed string and frees the BSTR, so the caller owns only the managed copy.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027102)]
        string Ablaufdatum
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027102)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// CCUpdateNr and CCVersion come back as strings rather than numbers, so any comparison of
        /// them with AppMajor/AppMinor in CopyControl needs the caller to parse them first.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027101)]
        string CCUpdateNr
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027101)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        [System.Runtime.InteropServices.DispId(1745027100)]
        string CCVersion
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027100)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The wrapper does not cache property reads. Each read of DongleState calls into the COM
        /// getter again, so two reads can differ if the COM object changes state in between.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027099)]
        DongleCheck DongleState
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027099)]
            get;
        }

        /// <summary>
        /// All eight parameters are in/out, so each argument must be a variable. Whatever the
        /// caller puts in is sent, and whatever the COM side writes back replaces it, including
        /// SerienNo as a 32-bit int. If myAppPath is omitted, "" is sent. The bool result arrives
        /// as a VARIANT_BOOL converted to true or false.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GiveLizenzNehmer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Anrede, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Name, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Firma, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Strasse, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Plz, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Ort, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int SerienNo, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string myAppPath);

        /// <summary>
        /// FirstCall is passed by ref in both directions, so the caller's flag can come back
        /// changed. The method returns nothing else.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809376)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LizenzEingabe([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool FirstCall);

        /// <summary>
        /// appPath, ProgrammTeil and sParam travel in only, as BSTRs. AppMajor and AppMinor are
        /// 16-bit, so a version part above 32767 cannot be passed without overflow. DemoVersion is
        /// read back after the call. OnlyCheck defaults to false when omitted and is also in/out.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CopyControl([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string appPath, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgrammTeil, [System.Runtime.InteropServices.In] short AppMajor, [System.Runtime.InteropServices.In] short AppMinor, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool DemoVersion, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sParam, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(false)] ref bool OnlyCheck);

        /// <summary>
        /// Returns void, so its results reach the caller only through the five ref strings. Callers
        /// should read them back after the call rather than rely on their initial values.
        /// strAppPath defaults to "" when omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetLizenzAdresse([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicFirma, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicStrasse, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicPlz, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicOrt, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strAppPath);

        /// <summary>
        /// MaxNetUsers is a 32-bit int, while CheckTheModules passes NetUsers as a 16-bit short.
        /// Moving a value from here into that parameter needs a range check, because anything above
        /// 32767 wraps when cast.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027098)]
        int MaxNetUsers
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027098)]
            get;
        }

        /// <summary>
        /// ProgrammTeil and Steuerung are in-only; Steuerung is 16-bit. Restlaufzeit, which
        /// defaults to "", and MakeAutomatic, which defaults to false, are optional in/out refs
        /// that may be rewritten by the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Show2LizenzDruck([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgrammTeil, [System.Runtime.InteropServices.In] short Steuerung, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Restlaufzeit, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(false)] ref bool MakeAutomatic);

        /// <summary>
        /// get_LizenzOrt and set_LizenzOrt share one DispId, so on the COM side they are one
        /// property. They are declared as two methods because the setter takes its value by ref,
        /// which a C# property setter cannot do. The same pattern holds for every get_/set_ pair
        /// below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027097)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_LizenzOrt();

        /// <summary>
        /// The caller must pass the new value in a local variable. Because the value is in/out, the
        /// COM setter may leave a different string in that variable after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027097)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_LizenzOrt([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Here the setter comes before its getter. Pairs in this interface appear in whichever
        /// order the type library lists them, and that order fixes the vtable slots, so regrouping
        /// the methods tidily would misroute calls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027096)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_AdrKonvert([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027096)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_AdrKonvert();

        [System.Runtime.InteropServices.DispId(1745027095)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_BasisLight();

        [System.Runtime.InteropServices.DispId(1745027095)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_BasisLight([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// strSecure and NetUsers both go in and come back. NetUsers is a short here even though
        /// MaxNetUsers and CCNetUsers are ints.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckTheModules([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strSecure, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short NetUsers);

        /// <summary>
        /// A bool flag pair sharing DispId 1745027094. The setter's ref argument follows the same
        /// write-back rule as every other set_ method here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027094)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_LohnSchnittstelle();

        [System.Runtime.InteropServices.DispId(1745027094)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_LohnSchnittstelle([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027093)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_MehrbenutzerVerwaltung();

        [System.Runtime.InteropServices.DispId(1745027093)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_MehrbenutzerVerwaltung([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// ProgSerienNo is a 32-bit int, the same width as the SerienNo out-parameter of
        /// GiveLizenzNehmer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027092)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_ProgSerienNo([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int p0);

        [System.Runtime.InteropServices.DispId(1745027092)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_ProgSerienNo();

        /// <summary>
        /// The UseArchiv pair shares DispId 1745027091. UseArchivRevSicher at the end of the
        /// interface is a separate property with its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027091)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseArchiv([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027091)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseArchiv();

        /// <summary>
        /// The setters for UseFibu, UseDA11 and UseSQL are declared back to back, while their
        /// getters follow further down. Only the shared DispIds, 1745027090, 1745027089 and
        /// 1745027088, tie each setter to its getter, and the positions must stay as they are.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseFibu([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseDA11([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseSQL([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseFibu();

        [System.Runtime.InteropServices.DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseDA11();

        [System.Runtime.InteropServices.DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseSQL();

        /// <summary>
        /// The UseOenorm pair is listed getter first, unlike several neighbouring pairs.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseOenorm();

        [System.Runtime.InteropServices.DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseOenorm([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// The three UseGaeb* pairs use consecutive DispIds counting down, 1745027086, 1745027085
        /// and 1745027084, with getter and setter order varying from pair to pair.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseGaebExport([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseGaebExport();

        [System.Runtime.InteropServices.DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseGaebErzeugen();

        [System.Runtime.InteropServices.DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseGaebErzeugen([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseGaebImport([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027084)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseGaebImport();

        /// <summary>
        /// The User* members take and return a short rather than a bool, so they carry a 16-bit
        /// number rather than an on/off flag. A value must fit in -32768 to 32767 before it is
        /// passed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserAufmass([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserAufmass();

        [System.Runtime.InteropServices.DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserBestellWesen([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027082)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserBestellWesen();

        /// <summary>
        /// The getter of UserMonteurSteuerung is declared here, but its setter comes only after
        /// set_UserMaterialwesen. The shared DispId 1745027081 links them despite the gap.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserMonteurSteuerung();

        [System.Runtime.InteropServices.DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseVPSonderProgramme([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027080)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseVPSonderProgramme();

        [System.Runtime.InteropServices.DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserKalkulation([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserKalkulation();

        /// <summary>
        /// set_UserMaterialwesen and get_UserMaterialwesen sit on either side of
        /// set_UserMonteurSteuerung. This interleaving is part of the slot layout.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserMaterialwesen([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027081)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserMonteurSteuerung([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserMaterialwesen();

        /// <summary>
        /// The UserWartungswesen pair is short-valued, like the other User* members.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserWartungswesen([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserWartungswesen();

        /// <summary>
        /// The five UseWinsoft* setters come first, with DispIds 1745027076 down to 1745027072.
        /// Their getters follow in the same DispId order, and each setter pairs with the getter
        /// that has the same DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftKWert([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftEnergieberatung([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftHeizkoerper([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftRohrnetz([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftWaermebedarf([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// These getters pair with the setters declared just above through matching DispIds, not
        /// through adjacent positions.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftKWert();

        [System.Runtime.InteropServices.DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftEnergieberatung();

        [System.Runtime.InteropServices.DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftHeizkoerper();

        [System.Runtime.InteropServices.DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftRohrnetz();

        [System.Runtime.InteropServices.DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftWaermebedarf();

        /// <summary>
        /// The return value is marshaled as a VARIANT and reaches the caller as a boxed managed
        /// value, or null for an empty VARIANT. Callers should test its runtime type before
        /// casting. Modul is in/out, so the string passed in may be replaced.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809386)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Object ModulAufruf([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Modul);

        /// <summary>
        /// The DispIds jump to 1745027115 here, after the method DispIds 16108093xx above. DispIds
        /// do not follow declaration order, so each one must be kept exactly as declared.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027115)]
        string CCMaster
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027115)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// This read-only string, like CCMaster, is copied into a new managed string on each read.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027116)]
        string CCSecureMsg
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027116)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// CCNetUsers is an int, matching MaxNetUsers but wider than the NetUsers short used by
        /// CheckTheModules.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027117)]
        int CCNetUsers
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027117)]
            get;
        }

        /// <summary>
        /// Both strings travel in only, and the method returns void, so a caller gets no result
        /// back from this call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowLizenzEingabe([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string appPath, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sParam);

        /// <summary>
        /// The MobService pair is listed getter first, with DispId 1745027120.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027120)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_MobService();

        [System.Runtime.InteropServices.DispId(1745027120)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_MobService([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// The UseWinsoftSanitaer pair has its own DispId, 1745027121, apart from the other
        /// UseWinsoft* members, and is declared getter first.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027121)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseWinsoftSanitaer();

        [System.Runtime.InteropServices.DispId(1745027121)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseWinsoftSanitaer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027122)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseBautagebuch();

        [System.Runtime.InteropServices.DispId(1745027122)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseBautagebuch([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// Setter first. The DispIds here, 1745027123 for UseMareon, 1745027125 for UseERBuch and
        /// 1745027124 for UserWorkFlow, are out of numeric order, so keep each exactly as declared.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027123)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseMareon([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027123)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseMareon();

        [System.Runtime.InteropServices.DispId(1745027125)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseERBuch();

        [System.Runtime.InteropServices.DispId(1745027125)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseERBuch([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UserWorkFlow is a short value like the other User* members, not a bool flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027124)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UserWorkFlow([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short p0);

        [System.Runtime.InteropServices.DispId(1745027124)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short get_UserWorkFlow();

        /// <summary>
        /// The managed name secureType plays no part in vtable dispatch; slot position and DispId
        /// do. Its value comes back as an enuSecureType, read fresh from the COM object on each
        /// access.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027126)]
        enuSecureType secureType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027126)]
            get;
        }

        /// <summary>
        /// The UseMobAufmass pair is listed getter first, and the UseOCR pair after it setter
        /// first.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027127)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseMobAufmass();

        [System.Runtime.InteropServices.DispId(1745027127)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseMobAufmass([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027128)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseOCR([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027128)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseOCR();

        /// <summary>
        /// Both arguments are optional, in-only BSTRs that default to "" when omitted. logOut and
        /// logOffUser have the same signature but different DispIds, so they are separate COM
        /// methods, and swapping their declarations would swap which one is called.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809403)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool logOut([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Mandant, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Benutzer);

        [System.Runtime.InteropServices.DispId(1610809406)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool logOffUser([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Mandant, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Benutzer);

        /// <summary>
        /// The UseSyncService pair is listed setter first, with DispId 1745027135.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027135)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseSyncService([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027135)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseSyncService();

        /// <summary>
        /// The last members of the interface. A new member can only be added after this pair, and
        /// only if the COM type library lists it in that same position; anything placed earlier
        /// would shift the following slots.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027136)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_UseArchivRevSicher([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027136)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_UseArchivRevSicher();
    }

}

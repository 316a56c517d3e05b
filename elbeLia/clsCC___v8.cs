/*
 * Declares the managed view of a COM interface whose code lives in an external component. No
 * member has a body, so the runtime forwards every call to the COM object behind it. The members
 * fall into three groups: read-only values (strings, counts, a DongleCheck and an enuSecureType),
 * methods that exchange several ref arguments, and explicit get_/set_ method pairs for bool and
 * short settings. Each get_/set_ pair shares one DispId, and every setter takes its value by ref.
 * Strings cross the boundary as BSTRs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace elbeLia
{
	/// <summary>
	/// The Guid must equal the interface ID the component exposes. ComImport makes the runtime
	/// treat this as an existing COM interface, so casting a COM object to this type succeeds only
	/// if the object answers QueryInterface for that ID. No InterfaceType is given, so the
	/// interface is treated as dual and the declaration order below fixes each member's vtable
	/// slot. Moving, adding or removing a member shifts every later slot, and calls then land on
	/// the wrong native method.
	/// </summary>
	[Guid("48D96D2D-D00D-459F-980A-72EA2A695A93")]
	[ComImport]
	[TypeLibType(16)]
	public interface clsCC___v8
	{

			/// <summary>
			/// A read-write property whose getter and setter share DispId 1073938432. Unlike the
			/// get_/set_ pairs further down, its setter passes the value in only, so the caller's
			/// variable is never written back.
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
			/// Ablaufdatum, CCUpdateNr and CCVersion are read-only BSTR properties. Each read is a
			/// separate call into the component, which returns a fresh managed string.
			/// </summary>
			[DispId(1745027102)]
		string Ablaufdatum
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027102)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

			[DispId(1745027101)]
		string CCUpdateNr
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027101)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

			[DispId(1745027100)]
		string CCVersion
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027100)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

			/// <summary>
			/// A read-only value handed back by the component, with no managed logic in between.
			/// </summary>
			[DispId(1745027099)]
		DongleCheck DongleState
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027099)]
			get;
		}

			/// <summary>
			/// Seven strings and one int are all in/out by ref, so the caller must pass variables
			/// and read the results from them after the call. The bool return carries the
			/// component's own outcome. myAppPath is optional, with an empty-string default
			/// recorded for the type library.
			/// </summary>
			[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool GiveLizenzNehmer([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Anrede, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Name, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Firma, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Strasse, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Plz, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Ort, [In] [Out] ref int SerienNo, [In] [Out] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] ref string myAppPath);

			/// <summary>
			/// FirstCall is passed by ref, so the component may change the caller's flag during the
			/// call.
			/// </summary>
			[DispId(1610809376)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void LizenzEingabe([In] [Out] ref bool FirstCall);

			/// <summary>
			/// appPath, ProgrammTeil and sParam are in-only. AppMajor and AppMinor are 16-bit
			/// shorts, so version parts above 32767 cannot be passed. DemoVersion and OnlyCheck are
			/// in/out, and the component may rewrite them. OnlyCheck defaults to false.
			/// </summary>
			[DispId(1610809377)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool CopyControl([In] [MarshalAs(UnmanagedType.BStr)] string appPath, [In] [MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short AppMajor, [In] short AppMinor, [In] [Out] ref bool DemoVersion, [In] [MarshalAs(UnmanagedType.BStr)] string sParam, [In] [Out] [Optional] [DefaultParameterValue(false)] ref bool OnlyCheck);

			/// <summary>
			/// Returns nothing directly. The five Lic* variables are filled through ref, and
			/// strAppPath is optional with an empty-string default.
			/// </summary>
			[DispId(1610809378)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void GetLizenzAdresse([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicName, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicFirma, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicStrasse, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicPlz, [In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string LicOrt, [In] [Out] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] ref string strAppPath);

			/// <summary>
			/// MaxNetUsers is an int read from the component, while CheckTheModules below exchanges
			/// its user count as a short.
			/// </summary>
			[DispId(1745027098)]
		int MaxNetUsers
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027098)]
			get;
		}

			/// <summary>
			/// ProgrammTeil and Steuerung are in-only, with Steuerung a short. Restlaufzeit and
			/// MakeAutomatic are in/out, with defaults of "" and false.
			/// </summary>
			[DispId(1610809380)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Show2LizenzDruck([In] [MarshalAs(UnmanagedType.BStr)] string ProgrammTeil, [In] short Steuerung, [In] [Out] [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] ref string Restlaufzeit, [In] [Out] [Optional] [DefaultParameterValue(false)] ref bool MakeAutomatic);

			/// <summary>
			/// LizenzOrt is exposed as a get_/set_ method pair sharing DispId 1745027097 instead of
			/// a C# property, because its setter takes the value by ref. Callers invoke both as
			/// ordinary methods and must pass a variable to the setter. The same shape repeats for
			/// every get_/set_ pair below.
			/// </summary>
			[DispId(1745027097)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_LizenzOrt();

			[DispId(1745027097)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_LizenzOrt([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string p0);

			/// <summary>
			/// Here the setter is declared before the getter. The order is kept exactly as declared
			/// because it decides the vtable slots, even though the pairing itself rests only on
			/// the shared DispId.
			/// </summary>
			[DispId(1745027096)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_AdrKonvert([In] [Out] ref bool p0);

			[DispId(1745027096)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_AdrKonvert();

			[DispId(1745027095)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_BasisLight();

			[DispId(1745027095)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_BasisLight([In] [Out] ref bool p0);

			/// <summary>
			/// strSecure and NetUsers are both in/out, so the component can hand back a string and
			/// a short through the caller's variables.
			/// </summary>
			[DispId(1610809385)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void CheckTheModules([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string strSecure, [In] [Out] ref short NetUsers);

			[DispId(1745027094)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_LohnSchnittstelle();

			[DispId(1745027094)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_LohnSchnittstelle([In] [Out] ref bool p0);

			[DispId(1745027093)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_MehrbenutzerVerwaltung();

			[DispId(1745027093)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_MehrbenutzerVerwaltung([In] [Out] ref bool p0);

			[DispId(1745027092)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_ProgSerienNo([In] [Out] ref int p0);

			[DispId(1745027092)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int get_ProgSerienNo();

			[DispId(1745027091)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseArchiv([In] [Out] ref bool p0);

			[DispId(1745027091)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseArchiv();

			/// <summary>
			/// set_UseFibu, set_UseDA11 and set_UseSQL come first, and their getters follow further
			/// down. Each getter matches its setter by DispId 1745027090, 1745027089 or 1745027088.
			/// </summary>
			[DispId(1745027090)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseFibu([In] [Out] ref bool p0);

			[DispId(1745027089)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseDA11([In] [Out] ref bool p0);

			[DispId(1745027088)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseSQL([In] [Out] ref bool p0);

			[DispId(1745027090)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseFibu();

			[DispId(1745027089)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseDA11();

			[DispId(1745027088)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseSQL();

			[DispId(1745027087)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseOenorm();

			[DispId(1745027087)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseOenorm([In] [Out] ref bool p0);

			[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseGaebExport([In] [Out] ref bool p0);

			[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseGaebExport();

			[DispId(1745027085)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseGaebErzeugen();

			[DispId(1745027085)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseGaebErzeugen([In] [Out] ref bool p0);

			[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseGaebImport([In] [Out] ref bool p0);

			[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseGaebImport();

			/// <summary>
			/// The User* accessors carry shorts rather than bools, limiting values to -32768
			/// through 32767.
			/// </summary>
			[DispId(1745027083)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserAufmass([In] [Out] ref short p0);

			[DispId(1745027083)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserAufmass();

			[DispId(1745027082)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserBestellWesen([In] [Out] ref short p0);

			[DispId(1745027082)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserBestellWesen();

			/// <summary>
			/// This getter sits apart from its setter, which is declared after
			/// set_UserMaterialwesen. Both use DispId 1745027081.
			/// </summary>
			[DispId(1745027081)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserMonteurSteuerung();

			[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseVPSonderProgramme([In] [Out] ref bool p0);

			[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseVPSonderProgramme();

			[DispId(1745027079)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserKalkulation([In] [Out] ref short p0);

			[DispId(1745027079)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserKalkulation();

			[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserMaterialwesen([In] [Out] ref short p0);

			[DispId(1745027081)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserMonteurSteuerung([In] [Out] ref short p0);

			[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserMaterialwesen();

			[DispId(1745027077)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserWartungswesen([In] [Out] ref short p0);

			[DispId(1745027077)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserWartungswesen();

			/// <summary>
			/// Five UseWinsoft* setters come first, then five getters in the same order, matched by
			/// DispIds 1745027076 down to 1745027072.
			/// </summary>
			[DispId(1745027076)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseWinsoftKWert([In] [Out] ref bool p0);

			[DispId(1745027075)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseWinsoftEnergieberatung([In] [Out] ref bool p0);

			[DispId(1745027074)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseWinsoftHeizkoerper([In] [Out] ref bool p0);

			[DispId(1745027073)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseWinsoftRohrnetz([In] [Out] ref bool p0);

			[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseWinsoftWaermebedarf([In] [Out] ref bool p0);

			[DispId(1745027076)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseWinsoftKWert();

			[DispId(1745027075)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseWinsoftEnergieberatung();

			[DispId(1745027074)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseWinsoftHeizkoerper();

			[DispId(1745027073)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseWinsoftRohrnetz();

			[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseWinsoftWaermebedarf();

			/// <summary>
			/// Modul is an in/out BSTR. The return value is a VARIANT marshalled to object, so its
			/// runtime type depends on what the component puts in it, and the caller must check the
			/// type before casting.
			/// </summary>
			[DispId(1610809386)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ModulAufruf([In] [Out] [MarshalAs(UnmanagedType.BStr)] ref string Modul);

			/// <summary>
			/// CCMaster, CCSecureMsg and CCNetUsers are read-only, with DispIds 1745027115 to
			/// 1745027117.
			/// </summary>
			[DispId(1745027115)]
		string CCMaster
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027115)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

			[DispId(1745027116)]
		string CCSecureMsg
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027116)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

			[DispId(1745027117)]
		int CCNetUsers
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027117)]
			get;
		}

			/// <summary>
			/// Both strings are in-only and nothing is returned, so this call hands no value back
			/// to the caller.
			/// </summary>
			[DispId(1610809391)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowLizenzEingabe([In] [MarshalAs(UnmanagedType.BStr)] string appPath, [In] [MarshalAs(UnmanagedType.BStr)] string sParam);

			[DispId(1745027120)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_MobService();

			[DispId(1745027120)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_MobService([In] [Out] ref bool p0);

			/// <summary>
			/// Another run of bool get_/set_ pairs, each passing its setter value by ref like the
			/// earlier ones.
			/// </summary>
			[DispId(1745027121)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseWinsoftSanitaer();

			[DispId(1745027121)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseWinsoftSanitaer([In] [Out] ref bool p0);

			[DispId(1745027122)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseBautagebuch();

			[DispId(1745027122)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseBautagebuch([In] [Out] ref bool p0);

			[DispId(1745027123)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseMareon([In] [Out] ref bool p0);

			[DispId(1745027123)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseMareon();

			[DispId(1745027125)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseERBuch();

			[DispId(1745027125)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseERBuch([In] [Out] ref bool p0);

			/// <summary>
			/// A short pair, like the other User* accessors, placed between the bool pairs for
			/// DispIds 1745027123 and 1745027125.
			/// </summary>
			[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UserWorkFlow([In] [Out] ref short p0);

			[DispId(1745027124)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		short get_UserWorkFlow();

			/// <summary>
			/// The lowercase name is the member name the interface declares, and its type is
			/// enuSecureType.
			/// </summary>
			[DispId(1745027126)]
		enuSecureType secureType
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027126)]
			get;
		}

			[DispId(1745027127)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseMobAufmass();

			[DispId(1745027127)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseMobAufmass([In] [Out] ref bool p0);

			[DispId(1745027128)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseOCR([In] [Out] ref bool p0);

			[DispId(1745027128)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseOCR();

			/// <summary>
			/// logOut and logOffUser take in-only strings with C# defaults of "". Calling either
			/// with no arguments therefore passes two empty strings, and the bool return is the
			/// component's result.
			/// </summary>
			[DispId(1610809403)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool logOut([In] [MarshalAs(UnmanagedType.BStr)] string Mandant = "", [In] [MarshalAs(UnmanagedType.BStr)] string Benutzer = "");

			[DispId(1610809406)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool logOffUser([In] [MarshalAs(UnmanagedType.BStr)] string Mandant = "", [In] [MarshalAs(UnmanagedType.BStr)] string Benutzer = "");

			[DispId(1745027135)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseSyncService([In] [Out] ref bool p0);

			[DispId(1745027135)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseSyncService();

			/// <summary>
			/// The last pair fills the interface's final slot. A member added after it would only
			/// work if the native interface has a matching slot in that position.
			/// </summary>
			[DispId(1745027136)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_UseArchivRevSicher([In] [Out] ref bool p0);

			[DispId(1745027136)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool get_UseArchivRevSicher();
	}
}

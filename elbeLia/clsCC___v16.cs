/*
 * Declares the managed view of a COM interface so that .NET code can call an existing COM object
 * through it. No member has a managed body: each is marked as an internal call, and the runtime
 * forwards it to the COM object, which holds all values and does all work. The members fall into
 * read-only status properties, getter/setter pairs for boolean and short flags, and methods that
 * fill in or read back `ref` arguments. Because the interface carries no `InterfaceType`
 * attribute, the runtime treats it as dual, so declaration order fixes the vtable slot each member
 * is called through. The `DispId` on each member is what late-bound callers use.
 */
namespace elbeLia
{
	/// <summary>
	/// Defines the COM interface clsCC.
	/// </summary>
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	[global::System.Runtime.InteropServices.GuidAttribute("EE5D24D2-AF45-42A3-A7BF-719520E587E4")]
	[global::System.Runtime.InteropServices.ComImportAttribute()]
	public interface clsCC___v16
	{
		/// <summary>
		/// Read/write boolean on the COM object. It is declared as a C# property, so both accessors
		/// bind under the single `DispId` shown. That same number is repeated on each accessor.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1073938432)]
		bool CCIsTimeLimited
		{
			// Getter slot. It must stay ahead of the setter, because accessors take consecutive
			// vtable slots in the order written.
			[global::System.Runtime.InteropServices.DispIdAttribute(1073938432)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			// The setter passes the value into the COM object only. Unlike the method-style
			// setters further down, it is not passed by reference.
			[global::System.Runtime.InteropServices.DispIdAttribute(1073938432)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: global::System.Runtime.InteropServices.In()]
			set;
		}
		
		/// <summary>
		/// Read-only string returned as a BSTR. The runtime turns it into a managed string, so the
		/// caller never frees native memory.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027102)]
		string Ablaufdatum
		{
			// The `BStr` return marshaling must match what the COM side allocates. Changing it to
			// another string type would misread the returned pointer.
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027102)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Read-only BSTR string with no setter. The value can only be changed by the COM object
		/// itself.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027101)]
		string CCUpdateNr
		{
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027101)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Read-only BSTR string. Its `DispId` sits one below `CCUpdateNr`, and each property keeps
		/// its own id for late-bound lookup.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027100)]
		string CCVersion
		{
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027100)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Read-only value of the `DongleCheck` type, returned by the COM object. Callers get
		/// whatever value that type defines and cannot assign one.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027099)]
		DongleCheck DongleState
		{
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027099)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Returns a boolean and fills seven `ref` arguments: six BSTR strings and the integer
		/// `SerienNo`. Each argument is marshaled both ways, so the caller must pass assignable
		/// variables, and the COM side may read their starting contents as well as overwrite them.
		/// The eighth argument, `myAppPath`, is marked optional with an empty-string default. It is
		/// also in/out, so the callee may write back into it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809375)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool GiveLizenzNehmer(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Anrede, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Name, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Firma, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Strasse, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Plz, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Ort, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref int SerienNo, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.OptionalAttribute()]
			[global::System.Runtime.InteropServices.DefaultParameterValueAttribute("")]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string myAppPath);
	
		/// <summary>
		/// Takes a single boolean by reference in both directions. `FirstCall` may therefore come
		/// back changed, and a caller that reuses the variable sees the COM object's value.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809376)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void LizenzEingabe(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool FirstCall);
	
		/// <summary>
		/// Returns a boolean and takes path, part name and two 16-bit version numbers as input-only
		/// values. `DemoVersion` is passed by reference both ways, so the outcome may be reported
		/// through it as well as through the return value. `sParam` is input only. `OnlyCheck` is
		/// optional with a default of `false` and may also be written back.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809377)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool CopyControl(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string appPath, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string ProgrammTeil, 
			[global::System.Runtime.InteropServices.InAttribute()]
			short AppMajor, 
			[global::System.Runtime.InteropServices.InAttribute()]
			short AppMinor, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool DemoVersion, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string sParam, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.OptionalAttribute()]
			[global::System.Runtime.InteropServices.DefaultParameterValueAttribute(false)]
			ref bool OnlyCheck);
	
		/// <summary>
		/// Fills five BSTR strings by reference in both directions. There is no return value, so
		/// results arrive only through the arguments. The trailing `strAppPath` is optional with an
		/// empty-string default, and like the others it may be overwritten by the COM side.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809378)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void GetLizenzAdresse(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string LicName, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string LicFirma, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string LicStrasse, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string LicPlz, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string LicOrt, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.OptionalAttribute()]
			[global::System.Runtime.InteropServices.DefaultParameterValueAttribute("")]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string strAppPath);
	
		/// <summary>
		/// Read-only 32-bit count from the COM object. Its type is `int`, unlike the `short` user
		/// counts in the flag pairs below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027098)]
		int MaxNetUsers
		{
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027098)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// `ProgrammTeil` and the 16-bit `Steuerung` go in as input only. `Restlaufzeit` (optional,
		/// default empty string) and `MakeAutomatic` (optional, default `false`) are in/out, so the
		/// call can hand text and a flag back through them.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809380)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Show2LizenzDruck(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string ProgrammTeil, 
			[global::System.Runtime.InteropServices.InAttribute()]
			short Steuerung, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.OptionalAttribute()]
			[global::System.Runtime.InteropServices.DefaultParameterValueAttribute("")]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Restlaufzeit, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.OptionalAttribute()]
			[global::System.Runtime.InteropServices.DefaultParameterValueAttribute(false)]
			ref bool MakeAutomatic);
	
		/// <summary>
		/// Getter half of a property declared as two explicit methods with one shared `DispId`.
		/// Late-bound callers treat them as one property because of that shared id, not because of
		/// their names.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027097)]
		[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		string get_LizenzOrt();
		
		/// <summary>
		/// The setter takes its BSTR by reference in both directions, so the caller must pass a
		/// string variable, and the COM side may leave a different value in it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027097)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_LizenzOrt(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string p0);
		
		/// <summary>
		/// Here the setter is declared before its getter, the reverse of the pair above. This order
		/// sets the vtable slots and must not be rearranged to match the other pairs.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027096)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_AdrKonvert(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Shares `DispId` 1745027096 with the setter above. It returns the boolean the COM object
		/// currently holds.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027096)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_AdrKonvert();
		
		/// <summary>
		/// Boolean getter. In this pair the getter comes first, and the slot order follows exactly
		/// as written.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027095)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_BasisLight();
		
		/// <summary>
		/// Writes the flag through a `ref` bool marshaled both ways. Any change the COM side makes
		/// to the value is copied back into the caller's variable.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027095)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_BasisLight(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Both arguments are in/out. `strSecure` is a BSTR, and `NetUsers` is a 16-bit short, so
		/// it holds only -32768 to 32767. Copying in an `int` count such as `MaxNetUsers` needs an
		/// explicit narrowing cast: for example, 40000 cast to `short` becomes -25536.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809385)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void CheckTheModules(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string strSecure, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short NetUsers);
	
		/// <summary>
		/// Boolean getter, paired by the shared `DispId` 1745027094 with the setter that follows.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027094)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_LohnSchnittstelle();
		
		/// <summary>
		/// Setter taking the flag by reference. The variable passed may be changed on return.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027094)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_LohnSchnittstelle(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Boolean getter for the next pair. Its `DispId` sits one below the previous pair's, and
		/// each pair keeps its own number.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027093)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_MehrbenutzerVerwaltung();
		
		/// <summary>
		/// The value goes in by reference and comes back by reference. Passing a literal from C# is
		/// not possible; a variable is required.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027093)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_MehrbenutzerVerwaltung(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// 32-bit integer setter, declared ahead of its getter. Like the other setters, it takes
		/// the value by reference in both directions.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027092)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_ProgSerienNo(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref int p0);
		
		/// <summary>
		/// Returns the integer stored by the COM object, under the same `DispId` 1745027092 as the
		/// setter just above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027092)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		int get_ProgSerienNo();
		
		/// <summary>
		/// Setter-first pair again. The two methods share `DispId` 1745027091, and their order
		/// fixes their vtable slots.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027091)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseArchiv(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter returning the flag written by the setter just above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027091)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseArchiv();
		
		/// <summary>
		/// Setter with `DispId` 1745027090. Its getter is declared further down, after two other
		/// setters. They still work as one property because they share the id, and the gap between
		/// them must be kept for vtable order.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027090)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseFibu(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Setter with `DispId` 1745027089. Its getter also appears only after the run of setters.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027089)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseDA11(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Setter with `DispId` 1745027088, the last of three consecutive setters. The matching
		/// getters follow in the same order.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027088)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseSQL(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter matching the first of the three setters above, by `DispId` 1745027090.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027090)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseFibu();
		
		/// <summary>
		/// Getter matching the second of the three setters above, by `DispId` 1745027089.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027089)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseDA11();
		
		/// <summary>
		/// Getter matching the third of the three setters above, by `DispId` 1745027088.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027088)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseSQL();
		
		/// <summary>
		/// Getter declared before its setter, sharing `DispId` 1745027087.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027087)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseOenorm();
		
		/// <summary>
		/// Setter for the flag returned just above, taking it by reference in both directions.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027087)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseOenorm(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Setter first, sharing `DispId` 1745027086 with the getter that follows.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027086)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseGaebExport(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Returns the flag the setter above writes.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027086)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseGaebExport();
		
		/// <summary>
		/// Getter first for this pair, whose shared `DispId` is 1745027085.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027085)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseGaebErzeugen();
		
		/// <summary>
		/// Setter whose `ref` bool may come back altered by the COM object.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027085)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseGaebErzeugen(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Setter first, sharing `DispId` 1745027084 with the next getter.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027084)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseGaebImport(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Boolean getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027084)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseGaebImport();
		
		/// <summary>
		/// The value here is a 16-bit `short`, not a boolean. The caller passes a short variable by
		/// reference, and the COM side may write a new value back into it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027083)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserAufmass(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Returns the short stored under `DispId` 1745027083. Reading it into an `int` widens it
		/// without loss.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027083)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserAufmass();
		
		/// <summary>
		/// Short setter declared before its getter. It shares `DispId` 1745027082 with that getter.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027082)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserBestellWesen(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Short getter matching the setter above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027082)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserBestellWesen();
		
		/// <summary>
		/// This getter's setter with `DispId` 1745027081 sits several members further down. The two
		/// stay paired by id alone, and both positions must be kept.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027081)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserMonteurSteuerung();
		
		/// <summary>
		/// Boolean setter first, sharing `DispId` 1745027080 with the getter below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027080)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseVPSonderProgramme(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Boolean getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027080)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseVPSonderProgramme();
		
		/// <summary>
		/// Short setter, paired with the getter below by `DispId` 1745027079.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027079)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserKalkulation(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Returns the short the setter above stores.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027079)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserKalkulation();
		
		/// <summary>
		/// Short setter with `DispId` 1745027078. Its getter comes after the next member, not
		/// directly after this one.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027078)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserMaterialwesen(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Setter for the getter declared earlier with the same `DispId` 1745027081. Its slot sits
		/// here in the vtable, between the setter and getter of the 1745027078 pair.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027081)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserMonteurSteuerung(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Getter matching the setter with `DispId` 1745027078, two members up.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027078)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserMaterialwesen();
		
		/// <summary>
		/// Short setter first, sharing `DispId` 1745027077 with the next getter.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027077)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserWartungswesen(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Short getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027077)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserWartungswesen();
		
		/// <summary>
		/// This setter starts a run of five boolean setters, with `DispId`s counting down from
		/// 1745027076 to 1745027072. The five matching getters follow afterwards in the same order.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027076)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseWinsoftKWert(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Second setter of the run, `DispId` 1745027075.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseWinsoftEnergieberatung(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Third setter of the run, `DispId` 1745027074.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseWinsoftHeizkoerper(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Fourth setter of the run, `DispId` 1745027073.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseWinsoftRohrnetz(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Last setter of the run, `DispId` 1745027072. After it come the five getters.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027072)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseWinsoftWaermebedarf(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter paired by `DispId` 1745027076 with the first setter of the run above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027076)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseWinsoftKWert();
		
		/// <summary>
		/// Getter paired by `DispId` 1745027075.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseWinsoftEnergieberatung();
		
		/// <summary>
		/// Getter paired by `DispId` 1745027074.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseWinsoftHeizkoerper();
		
		/// <summary>
		/// Getter paired by `DispId` 1745027073.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseWinsoftRohrnetz();
		
		/// <summary>
		/// Getter paired by `DispId` 1745027072, which closes the run.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027072)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseWinsoftWaermebedarf();
		
		/// <summary>
		/// Takes `Modul` as a BSTR passed by reference both ways, and returns an `object` marshaled
		/// as `UnmanagedType.Struct`, meaning a VARIANT. The runtime converts the VARIANT to the
		/// matching managed type, so the caller must check the runtime type before casting.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809386)]
		[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		object ModulAufruf(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			ref string Modul);
		
		/// <summary>
		/// Read-only BSTR property. Here the `DispId` attribute on the getter comes after the other
		/// attributes, which does not change its meaning.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027115)]
		string CCMaster
		{
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027115)]
			get;
		}
		
		/// <summary>
		/// Read-only BSTR string exposed by the COM object.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027116)]
		string CCSecureMsg
		{
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027116)]
			get;
		}
		
		/// <summary>
		/// Read-only 32-bit count, declared separately from the 32-bit `MaxNetUsers` and the 16-bit
		/// `NetUsers` argument of `CheckTheModules`.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027117)]
		int CCNetUsers
		{
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027117)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Both strings are input only, with no `ref` and no return value. Any result stays inside
		/// the COM object or its user interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809391)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ShowLizenzEingabe(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string appPath, 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string sParam);
	
		/// <summary>
		/// Getter first, sharing `DispId` 1745027120 with the setter below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027120)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_MobService();
		
		/// <summary>
		/// Boolean setter by reference for the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027120)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_MobService(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter first, sharing `DispId` 1745027121 with the next setter.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027121)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseWinsoftSanitaer();
		
		/// <summary>
		/// Setter closing the pair above. The value is passed by reference both ways.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027121)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseWinsoftSanitaer(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter first, sharing `DispId` 1745027122.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027122)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseBautagebuch();
		
		/// <summary>
		/// Setter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027122)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseBautagebuch(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Setter first. It shares `DispId` 1745027123 with the getter below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027123)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseMareon(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027123)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseMareon();
		
		/// <summary>
		/// Getter with `DispId` 1745027125. It is declared ahead of the pair with 1745027124, so
		/// the slot order here does not follow the ids.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027125)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseERBuch();
		
		/// <summary>
		/// Setter for the getter just above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027125)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseERBuch(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Short setter with `DispId` 1745027124. It is declared after the 1745027125 pair.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027124)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UserWorkFlow(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref short p0);
		
		/// <summary>
		/// Short getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027124)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		short get_UserWorkFlow();
		
		/// <summary>
		/// Read-only value of the `enuSecureType` type. It is spelled in lower camel case, and
		/// late-bound lookup by name uses that exact spelling.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027126)]
		enuSecureType secureType
		{
			[global::System.Runtime.InteropServices.DispIdAttribute(1745027126)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}
		
		/// <summary>
		/// Getter first, sharing `DispId` 1745027127.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027127)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseMobAufmass();
		
		/// <summary>
		/// Setter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027127)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseMobAufmass(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Setter first, sharing `DispId` 1745027128 with the getter below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027128)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseOCR(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027128)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseOCR();
		
		/// <summary>
		/// Returns a boolean and takes two input-only BSTR strings. Each has a C# default of an
		/// empty string, so C# callers may omit one or both, and the empty strings are then passed.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809403)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool logOut(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string Mandant = @"", 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string Benutzer = @"");
	
		/// <summary>
		/// Same shape and defaults as `logOut`, under a different `DispId`, so the COM object
		/// dispatches it separately.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1610809406)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool logOffUser(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string Mandant = @"", 
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			string Benutzer = @"");

		/// <summary>
		/// Setter first, sharing `DispId` 1745027135 with the getter below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027135)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseSyncService(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter closing the pair above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027135)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseSyncService();

		/// <summary>
		/// Setter first, sharing `DispId` 1745027136. This pair takes the last slots, so any new
		/// member must go below it to leave existing slots unchanged.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027136)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		void set_UseArchivRevSicher(
			[global::System.Runtime.InteropServices.InAttribute()]
			[global::System.Runtime.InteropServices.OutAttribute()]
			ref bool p0);
		
		/// <summary>
		/// Getter returning the flag written by the setter above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1745027136)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.CompilerServices.SpecialNameAttribute()]
		bool get_UseArchivRevSicher();
	}
}

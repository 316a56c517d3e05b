/*
 * Declares the managed binding for a COM automation interface. Through it the program reads and
 * sets state held by an unmanaged component: boolean module flags, short counts, an int serial
 * number, several strings, and calls that fill ref parameters or return results. No member has a
 * managed body. Each call goes through the runtime's COM interop to the object that implements the
 * interface, and strings cross as BSTRs. The type is imported and has no InterfaceType attribute,
 * so it is treated as dual. That means declaration order fixes the vtable slot of every member,
 * and that order must match the component exactly. Callers get an instance from the component and
 * call members directly; the interface holds no state of its own.
 */
namespace elbeLia {
  using System.Runtime.InteropServices;
  
  /// <summary>
  /// ComImport marks this as a view of an existing COM interface, not something to implement in C#.
  /// Casting a COM object to it makes the runtime call QueryInterface with the GUID on the next
  /// line. If that GUID does not match the component's interface identifier, the cast fails with
  /// InvalidCastException. The FHidden type-library flag only affects how browsing tools list the
  /// interface, not how calls behave.
  /// </summary>
  [System.Runtime.InteropServices.ComImportAttribute()]
  [System.Runtime.InteropServices.GuidAttribute("7C74BBEA-31A0-45C8-B94B-83D790FC2A3B")]
  [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  public interface clsCC___v14 {
    
    /// <summary>
    /// Declared as a real C# property with both accessors, unlike most flags further down. The
    /// property and each accessor repeat one DispId, so late-bound IDispatch calls and early-bound
    /// vtable calls reach the same COM property. The getter and setter still take two consecutive
    /// vtable slots, getter first, in declaration order.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1073938432)]
    bool CCIsTimeLimited {
      // InternalCall with no body means the runtime supplies the call. It is forwarded through the
      // runtime-callable wrapper to the component, and any failure HRESULT comes back as a managed
      // exception.
      [System.Runtime.InteropServices.DispIdAttribute(1073938432)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      // This setter takes its value one way, marked In only, so nothing is written back to the
      // caller. The explicit set_ methods below take ref arguments instead.
      [System.Runtime.InteropServices.DispIdAttribute(1073938432)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In()]
      set;
    }
    
    /// <summary>
    /// Read-only string. The returned BSTR is copied into a managed string and freed by the
    /// marshaler. A null BSTR from the component arrives as a null string, so callers should check
    /// for null before using string members.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027102)]
    string Ablaufdatum {
      [System.Runtime.InteropServices.DispIdAttribute(1745027102)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
    }
    
    /// <summary>
    /// Read-only string with no setter. Only the component can change the value this returns.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027101)]
    string CCUpdateNr {
      [System.Runtime.InteropServices.DispIdAttribute(1745027101)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
    }
    
    /// <summary>
    /// Read-only, and typed as a string rather than a number. Callers that compare versions must
    /// parse the text themselves, because plain string comparison orders "10" before "9".
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027100)]
    string CCVersion {
      [System.Runtime.InteropServices.DispIdAttribute(1745027100)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
    }
    
    /// <summary>
    /// Read-only property returning a DongleCheck value. It has no setter, so the state can only
    /// change inside the component.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027099)]
    DongleCheck DongleState {
      [System.Runtime.InteropServices.DispIdAttribute(1745027099)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }
    
    /// <summary>
    /// Each of the eight parameters is a ref marked In and Out. Its current value is sent to the
    /// component, and whatever the component writes is copied back into the caller's variable after
    /// the call. Callers read the results from those variables, and the bool return reports the
    /// outcome. myAppPath is optional with an empty default. For imported COM methods, C# also
    /// allows leaving out the ref keyword; the compiler then passes a temporary, so any value
    /// written back into it is lost.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809375)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool GiveLizenzNehmer([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Anrede, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Name, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Firma, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Strasse, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Plz, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Ort, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int SerienNo, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] ref string myAppPath);
    
    /// <summary>
    /// The only argument is an In/Out ref bool. The component can change it, so the caller's
    /// variable may hold a different value once the call returns. Nothing is returned.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809376)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void LizenzEingabe([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool FirstCall);
    
    /// <summary>
    /// appPath, ProgrammTeil and sParam are sent one way, while DemoVersion comes back through its
    /// ref. AppMajor and AppMinor are 16-bit shorts, so values above 32767 cannot be passed.
    /// OnlyCheck is optional and defaults to false; because it is a ref, an omitted argument is
    /// passed as a temporary. The bool return carries the main result.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809377)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool CopyControl([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string appPath, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string ProgrammTeil, [System.Runtime.InteropServices.InAttribute()] short AppMajor, [System.Runtime.InteropServices.InAttribute()] short AppMinor, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool DemoVersion, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string sParam, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] ref bool OnlyCheck);
    
    /// <summary>
    /// Returns nothing directly. All results come back through the five ref strings, which the
    /// component may overwrite. strAppPath is optional with an empty default and is also In/Out, so
    /// even the path the caller supplies may be changed on return.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809378)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void GetLizenzAdresse([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string LicName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string LicFirma, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string LicStrasse, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string LicPlz, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string LicOrt, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] ref string strAppPath);
    
    /// <summary>
    /// Read-only int. CheckTheModules further down reports a user count through a short ref, and
    /// CCNetUsers is an int. Copying a value from an int into a short can overflow above 32767.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027098)]
    int MaxNetUsers {
      [System.Runtime.InteropServices.DispIdAttribute(1745027098)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }
    
    /// <summary>
    /// ProgrammTeil and Steuerung are one-way inputs, with Steuerung a short. Restlaufzeit is an
    /// optional ref string, so the component can return text in it. MakeAutomatic is an optional
    /// ref bool defaulting to false. With both optional refs omitted, the caller gets nothing back
    /// from the call.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809380)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Show2LizenzDruck([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string ProgrammTeil, [System.Runtime.InteropServices.InAttribute()] short Steuerung, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] ref string Restlaufzeit, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] ref bool MakeAutomatic);
    
    /// <summary>
    /// This getter and set_LizenzOrt share one DispId, so they form a single COM property. They are
    /// written as separate methods because a C# property setter cannot take its value by ref, and
    /// the component's setter expects an In/Out BSTR. From C#, call them as ordinary methods.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027097)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
    string get_LizenzOrt();
    
    /// <summary>
    /// The setter passes the caller's string by ref, so the component may replace the caller's
    /// variable. Callers need an assignable variable, not a literal, unless they rely on the
    /// compiler's temporary for COM calls.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027097)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_LizenzOrt([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string p0);
    
    /// <summary>
    /// This setter comes before its getter, the reverse of the LizenzOrt pair above. The order is
    /// kept as declared because each declaration sits in a fixed vtable slot, and swapping them
    /// would send calls to the wrong entry.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027096)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_AdrKonvert([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter paired with set_AdrKonvert by the shared DispId; returns the flag as a bool.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027096)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_AdrKonvert();
    
    /// <summary>
    /// Getter before setter for this flag. Both use one DispId, and the setter takes its bool by
    /// ref.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027095)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_BasisLight();
    
    /// <summary>
    /// Setter for the flag above. Because the argument is In/Out, the component can change the
    /// caller's bool during the call.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027095)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_BasisLight([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Void method, so results come back only through the two refs. strSecure is sent and may be
    /// replaced on return, and NetUsers is a 16-bit short that the component can set. Other user
    /// counts on this interface are ints, so converting between them needs a range check.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809385)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void CheckTheModules([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string strSecure, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short NetUsers);
    
    /// <summary>
    /// Flag pair sharing one DispId, getter declared first. Like every bool on this interface, it
    /// crosses the boundary as a COM VARIANT_BOOL and arrives as a managed bool.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027094)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_LohnSchnittstelle();
    
    /// <summary>
    /// Setter for the flag above, with the value passed by ref.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027094)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_LohnSchnittstelle([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Flag pair with the getter first, the same shape as the one above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027093)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_MehrbenutzerVerwaltung();
    
    /// <summary>
    /// Setter for the flag above. The ref bool may be changed by the component on return.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027093)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_MehrbenutzerVerwaltung([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// The serial number is a 32-bit int, matching the width of SerienNo in GiveLizenzNehmer. The
    /// setter comes first here, and both methods share one DispId.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027092)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_ProgSerienNo([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int p0);
    
    /// <summary>
    /// Returns the serial number set through set_ProgSerienNo or held by the component.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027092)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    int get_ProgSerienNo();
    
    /// <summary>
    /// Setter before getter for this flag, both on one DispId.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseArchiv([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027091)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseArchiv();
    
    /// <summary>
    /// Three setters come in a row here, and their getters follow at the matching DispIds further
    /// down. Each setter is tied to its getter only by the shared DispId, not by position, so
    /// moving one of them would shift later slots.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027090)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseFibu([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Second setter of the run, paired with get_UseDA11 below through DispId 1745027089.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027089)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseDA11([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Third setter of the run, paired with get_UseSQL below.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027088)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseSQL([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter paired with set_UseFibu above through the shared DispId, despite the distance between
    /// them.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027090)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseFibu();
    
    /// <summary>
    /// Getter paired with set_UseDA11 above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027089)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseDA11();
    
    /// <summary>
    /// Getter paired with set_UseSQL above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027088)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseSQL();
    
    /// <summary>
    /// Flag pair with the getter declared before the setter.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027087)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseOenorm();
    
    /// <summary>
    /// Setter for the flag above, taking a ref bool.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027087)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseOenorm([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Setter before getter. The next four flags come in adjacent pairs with descending DispIds,
    /// and within each pair the getter and setter order varies.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027086)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseGaebExport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027086)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseGaebExport();
    
    /// <summary>
    /// Getter first for this flag; its setter follows on the same DispId.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseGaebErzeugen();
    
    /// <summary>
    /// Setter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027085)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseGaebErzeugen([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Setter first for this flag; its getter follows.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseGaebImport([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027084)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseGaebImport();
    
    /// <summary>
    /// The User* members carry shorts, not bools, so each holds a 16-bit value from -32768 to
    /// 32767. The setter passes it by ref, so the component can adjust the caller's value on
    /// return.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027083)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserAufmass([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Returns the short value paired with set_UserAufmass.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027083)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserAufmass();
    
    /// <summary>
    /// Short-valued pair with the setter first, shaped like UserAufmass.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserBestellWesen([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Getter for the short above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027082)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserBestellWesen();
    
    /// <summary>
    /// The getter for UserMonteurSteuerung is declared here, but its setter is declared later,
    /// after set_UserMaterialwesen. This interleaving is part of the slot layout and must be kept
    /// as it is.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserMonteurSteuerung();
    
    /// <summary>
    /// Bool flag pair with the setter first, declared between two short-valued members.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseVPSonderProgramme([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027080)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseVPSonderProgramme();
    
    /// <summary>
    /// Short-valued pair with the setter first.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserKalkulation([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Getter for the short above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027079)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserKalkulation();
    
    /// <summary>
    /// Setter for UserMaterialwesen. Its getter comes two declarations later, after the
    /// out-of-place setter for UserMonteurSteuerung.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserMaterialwesen([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Setter matching get_UserMonteurSteuerung declared earlier, linked by DispId 1745027081.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027081)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserMonteurSteuerung([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Getter matching set_UserMaterialwesen above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027078)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserMaterialwesen();
    
    /// <summary>
    /// Short-valued pair with the setter first.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserWartungswesen([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Getter for the short above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027077)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserWartungswesen();
    
    /// <summary>
    /// Five setters are declared in a row, with DispIds running down from 1745027076 to 1745027072.
    /// The matching five getters follow in the same order, each on its setter's DispId.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseWinsoftKWert([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Second setter of the run of five.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseWinsoftEnergieberatung([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Third setter of the run of five.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseWinsoftHeizkoerper([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Fourth setter of the run of five.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseWinsoftRohrnetz([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Last setter of the run; its getter is the last of the five getters below.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseWinsoftWaermebedarf([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// First of the five getters, matching set_UseWinsoftKWert.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027076)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseWinsoftKWert();
    
    /// <summary>
    /// Getter matching set_UseWinsoftEnergieberatung.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027075)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseWinsoftEnergieberatung();
    
    /// <summary>
    /// Getter matching set_UseWinsoftHeizkoerper.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027074)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseWinsoftHeizkoerper();
    
    /// <summary>
    /// Getter matching set_UseWinsoftRohrnetz.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027073)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseWinsoftRohrnetz();
    
    /// <summary>
    /// Getter matching set_UseWinsoftWaermebedarf, closing the run.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027072)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseWinsoftWaermebedarf();
    
    /// <summary>
    /// The result is marshaled as a VARIANT, since UnmanagedType.Struct on an object means VARIANT.
    /// Its managed type therefore depends on what the component puts in it: VT_BSTR becomes a
    /// string, VT_BOOL a bool, and VT_EMPTY null. Callers must check the type before casting. Modul
    /// is an In/Out ref string and may also be changed on return.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809386)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
    object ModulAufruf([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref string Modul);
    
    /// <summary>
    /// Read-only string. This member and the next two have DispIds above every member before them,
    /// yet they are declared after ModulAufruf. Slot order follows declaration order, not DispId
    /// order.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027115)]
    string CCMaster {
      [System.Runtime.InteropServices.DispIdAttribute(1745027115)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
    }
    
    /// <summary>
    /// Read-only string, converted from a BSTR like the others; a null BSTR arrives as null.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027116)]
    string CCSecureMsg {
      [System.Runtime.InteropServices.DispIdAttribute(1745027116)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
    }
    
    /// <summary>
    /// Read-only int, a different width from the short NetUsers in CheckTheModules.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027117)]
    int CCNetUsers {
      [System.Runtime.InteropServices.DispIdAttribute(1745027117)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }
    
    /// <summary>
    /// Both arguments are one-way strings and nothing comes back, unlike LizenzEingabe, which
    /// returns information through its ref bool.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809391)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ShowLizenzEingabe([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string appPath, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string sParam);
    
    /// <summary>
    /// Flag pair with the getter first, on a shared DispId.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027120)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_MobService();
    
    /// <summary>
    /// Setter for the flag above, taking a ref bool.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027120)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_MobService([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter first; this flag sits outside the earlier run of five similar flags and has its own
    /// later DispId.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027121)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseWinsoftSanitaer();
    
    /// <summary>
    /// Setter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027121)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseWinsoftSanitaer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter first for this flag.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027122)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseBautagebuch();
    
    /// <summary>
    /// Setter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027122)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseBautagebuch([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Setter before getter for this flag.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027123)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseMareon([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027123)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseMareon();
    
    /// <summary>
    /// This pair uses DispId 1745027125 and is declared before the UserWorkFlow pair on 1745027124.
    /// DispIds do not need to be ascending here; the declared order is what decides the slots.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027125)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseERBuch();
    
    /// <summary>
    /// Setter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027125)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseERBuch([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Short-valued pair with the setter first, like the other User* members.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UserWorkFlow([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref short p0);
    
    /// <summary>
    /// Getter for the short above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027124)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    short get_UserWorkFlow();
    
    /// <summary>
    /// Read-only property returning an enuSecureType value; only the component can change it.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027126)]
    enuSecureType secureType {
      [System.Runtime.InteropServices.DispIdAttribute(1745027126)]
      [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }
    
    /// <summary>
    /// Flag pair with the getter first.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027127)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseMobAufmass();
    
    /// <summary>
    /// Setter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027127)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseMobAufmass([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Setter before getter for this flag.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027128)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseOCR([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    /// <summary>
    /// Getter for the flag above.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027128)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseOCR();
    
    /// <summary>
    /// The C# default values make both arguments optional, so logOut() sends two zero-length BSTRs
    /// rather than nulls. Both are sent one way, and the bool return is the only result.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809403)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool logOut([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string Mandant = "", [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string Benutzer = "");
    
    /// <summary>
    /// Same shape as logOut: two optional one-way strings that default to empty, and a bool result.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1610809406)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool logOffUser([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string Mandant = "", [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string Benutzer = "");
    
    /// <summary>
    /// Setter first for this flag, both on DispId 1745027135.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027135)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseSyncService([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    [System.Runtime.InteropServices.DispIdAttribute(1745027135)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseSyncService();
    
    /// <summary>
    /// Last flag pair on the interface, setter first. Declaring a new member anywhere except after
    /// the final one would shift the slots of everything that follows it.
    /// </summary>
    [System.Runtime.InteropServices.DispIdAttribute(1745027136)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void set_UseArchivRevSicher([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool p0);
    
    [System.Runtime.InteropServices.DispIdAttribute(1745027136)]
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool get_UseArchivRevSicher();
  }
}

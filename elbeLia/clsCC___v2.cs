/*
 * Declares a COM-imported interface through which managed code calls an external COM object. The
 * runtime generates no managed body for any member, so every call is forwarded into that object,
 * either through its vtable or, for late-bound callers, through IDispatch using the listed DispId.
 * The members fall into three groups: read-only values, flag and counter values exposed as
 * get_/set_ method pairs that share one DispId per pair, and operations that pass strings as BSTR
 * and return extra results through ref arguments. Nothing is stored on the managed side, so a
 * value written through a setter such as set_UseFibu can only be seen by later calls because the
 * same COM object keeps it. A caller first casts a COM object to this type, which makes the
 * runtime query the object for the GUID below; the cast throws InvalidCastException if the object
 * does not support it.
 */
namespace elbeLia {
    /// <summary>
    /// ComImport without an InterfaceType attribute makes the runtime treat the interface as dual,
    /// so the declaration order of the members defines the vtable slots. Moving, inserting or
    /// removing a member shifts every later slot, and calls then reach the wrong COM method even
    /// though the names still match. The GUID is the interface identity requested by
    /// QueryInterface, so changing it breaks the cast. FHidden only hides the interface in
    /// type-library browsers and does not affect calls.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.Guid("31944FA4-9858-4FF2-BA89-8D468BBE0B54")]
    public interface clsCC___v2 {
        /// <summary>
        /// CCIsTimeLimited is declared as an ordinary C# property with both accessors, unlike most
        /// flags further down. Its getter and setter share DispId 1073938432, so a late-bound
        /// caller tells them apart only by the property-get or property-put invoke kind.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1073938432)]
        bool CCIsTimeLimited {
            // InternalCall means the runtime supplies the body by dispatching into the COM object.
            // In a COM interface, bool marshals as VARIANT_BOOL by default, so a true value
            // crosses the boundary as -1 and false as 0.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1073938432)]
            get;
            // This setter takes its value by value with [In], unlike the ref-based set_ methods
            // below, so the component cannot hand a changed value back through it.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1073938432)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// Ablaufdatum is read-only, and its BSTR result is turned into a managed string. Because
        /// it is typed as string, any parsing is left to the caller, who must handle whatever text
        /// comes back, including an empty string or null from a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027102)]
        string Ablaufdatum {
            // The MarshalAs BStr on the return value makes the marshaller free the BSTR returned
            // by the component after copying it into the managed string.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027102)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The read-only properties CCUpdateNr, CCVersion, DongleState and MaxNetUsers follow
        /// Ablaufdatum with DispIds counting down by one: 1745027102, 1745027101, 1745027100,
        /// 1745027099, 1745027098. A late-bound caller depends on these exact numbers, so they must
        /// stay paired with their names.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027101)]
        string CCUpdateNr {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027101)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// CCVersion is a string rather than a numeric pair, so any comparison with the AppMajor
        /// and AppMinor shorts passed to CopyControl is up to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027100)]
        string CCVersion {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027100)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// DongleState is typed as elbeLia.DongleCheck. With no MarshalAs attribute, its value
        /// crosses the COM boundary using that type's default marshaling.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027099)]
        elbeLia.DongleCheck DongleState {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027099)]
            get;
        }

        /// <summary>
        /// GiveLizenzNehmer marks all eight parameters [In, Out] ref. The caller's current values
        /// are sent to the component, and whatever the component writes is copied back into the
        /// caller's variables when the call returns. In C# each argument must therefore be a
        /// variable, not a literal or property. The bool result is separate from those outputs.
        /// SerienNo is a 32-bit int, matching the ProgSerienNo pair further down. myAppPath carries
        /// Optional with a default of "", so COM-aware callers may leave it out.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809375)]
        bool GiveLizenzNehmer(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Anrede,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Name,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Firma,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Strasse,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Plz,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Ort,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int SerienNo,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string myAppPath);

        /// <summary>
        /// LizenzEingabe returns nothing, so its only result is FirstCall. Because that parameter
        /// is both [In] and [Out], the caller's variable can hold a different value after the call
        /// than before it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809376)]
        void LizenzEingabe([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool FirstCall);

        /// <summary>
        /// In CopyControl, appPath, ProgrammTeil and sParam are in-only BSTRs that the component
        /// cannot change for the caller. AppMajor and AppMinor are 16-bit shorts, limited to the
        /// range -32768 to 32767. DemoVersion is in/out, so its value after the call is the
        /// component's answer, separate from the bool return. OnlyCheck is optional with a default
        /// of false and is also in/out.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809377)]
        bool CopyControl(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string appPath,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgrammTeil,
            [System.Runtime.InteropServices.In] short AppMajor,
            [System.Runtime.InteropServices.In] short AppMinor,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool DemoVersion,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sParam,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(false)] ref bool OnlyCheck);

        /// <summary>
        /// GetLizenzAdresse returns void, so its results arrive only through the five Lic strings
        /// and the optional strAppPath, all in/out BSTRs. A null string passed in marshals as a
        /// null BSTR, so the values to expect afterwards depend entirely on what the component
        /// writes back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809378)]
        void GetLizenzAdresse(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicName,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicFirma,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicStrasse,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicPlz,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LicOrt,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strAppPath);

        /// <summary>
        /// MaxNetUsers is a read-only 32-bit int. It is distinct from CCNetUsers, which has its own
        /// DispId, and from the 16-bit NetUsers argument of CheckTheModules. A value above 32767
        /// fits here but would not fit in that short parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027098)]
        int MaxNetUsers {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027098)]
            get;
        }

        /// <summary>
        /// Show2LizenzDruck passes ProgrammTeil and the 16-bit Steuerung in only. Restlaufzeit,
        /// with a default of "", and MakeAutomatic, with a default of false, are optional in/out
        /// values that the component can overwrite.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809380)]
        void Show2LizenzDruck(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ProgrammTeil,
            [System.Runtime.InteropServices.In] short Steuerung,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Restlaufzeit,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.Optional] [System.Runtime.InteropServices.DefaultParameterValue(false)] ref bool MakeAutomatic);

        /// <summary>
        /// get_LizenzOrt and set_LizenzOrt carry SpecialName and share DispId 1745027097, so COM
        /// sees one property. C# sees two plain methods, because a property setter cannot take its
        /// value by ref. Callers must write get_LizenzOrt() and set_LizenzOrt(ref v), not
        /// LizenzOrt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027097)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_LizenzOrt();

        /// <summary>
        /// The setter's argument is [In, Out] ref, so after set_LizenzOrt returns, the caller's
        /// variable holds whatever the component left in it, which may differ from what was passed.
        /// This pattern holds for every set_ method in this interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027097)]
        void set_LizenzOrt([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Here the setter is declared before its getter, while LizenzOrt has the opposite order.
        /// Because the order follows the vtable, these pairs must not be reordered for neatness.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027096)]
        void set_AdrKonvert([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_AdrKonvert is matched to set_AdrKonvert by the shared DispId 1745027096, not by
        /// position.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027096)]
        bool get_AdrKonvert();

        /// <summary>
        /// BasisLight uses DispId 1745027095, one below AdrKonvert, continuing the descending
        /// property sequence.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027095)]
        bool get_BasisLight();

        /// <summary>
        /// As with every flag setter here, pass a local bool by ref. The flag is stored by the COM
        /// object, so a later get_BasisLight on the same object sees it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027095)]
        void set_BasisLight([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// CheckTheModules returns void, so its results come back only through strSecure, an in/out
        /// BSTR, and NetUsers, an in/out 16-bit short. Any user count above 32767 cannot be
        /// represented in NetUsers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809385)]
        void CheckTheModules(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strSecure,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short NetUsers);

        /// <summary>
        /// LohnSchnittstelle uses DispId 1745027094, with the getter declared before the setter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027094)]
        bool get_LohnSchnittstelle();

        /// <summary>
        /// The ref bool argument is marshaled back as VARIANT_BOOL after the call, so the caller's
        /// flag reflects the component's final value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027094)]
        void set_LohnSchnittstelle([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// MehrbenutzerVerwaltung uses DispId 1745027093.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027093)]
        bool get_MehrbenutzerVerwaltung();

        /// <summary>
        /// The setter follows the same in/out ref pattern as the other flag setters.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027093)]
        void set_MehrbenutzerVerwaltung([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// ProgSerienNo is a 32-bit int pair with DispId 1745027092, the same width as the SerienNo
        /// argument of GiveLizenzNehmer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027092)]
        void set_ProgSerienNo([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int p0);

        /// <summary>
        /// get_ProgSerienNo returns the value currently held by the COM object, which may differ
        /// from what the last set_ProgSerienNo passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027092)]
        int get_ProgSerienNo();

        /// <summary>
        /// UseArchiv uses DispId 1745027091, with the setter declared first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027091)]
        void set_UseArchiv([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseArchiv pairs with set_UseArchiv through DispId 1745027091.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027091)]
        bool get_UseArchiv();

        /// <summary>
        /// The setters for UseFibu, UseDA11 and UseSQL are declared together, using DispIds
        /// 1745027090, 1745027089 and 1745027088. Their getters follow in the same DispId order, so
        /// each getter is paired with its setter by DispId, not by being next to it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027090)]
        void set_UseFibu([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// set_UseDA11 shares DispId 1745027089 with get_UseDA11, which is declared further down.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027089)]
        void set_UseDA11([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// set_UseSQL shares DispId 1745027088 with get_UseSQL further down.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027088)]
        void set_UseSQL([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseFibu reads the value written by set_UseFibu, declared above.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027090)]
        bool get_UseFibu();

        /// <summary>
        /// get_UseDA11 uses DispId 1745027089.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027089)]
        bool get_UseDA11();

        /// <summary>
        /// get_UseSQL uses DispId 1745027088, the last in this group of three.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027088)]
        bool get_UseSQL();

        /// <summary>
        /// UseOenorm uses DispId 1745027087, with the getter declared before the setter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027087)]
        bool get_UseOenorm();

        /// <summary>
        /// The in/out ref bool argument lets the component report back the value it actually
        /// stored.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027087)]
        void set_UseOenorm([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UseGaebExport, UseGaebErzeugen and UseGaebImport use DispIds 1745027086, 1745027085 and
        /// 1745027084, and the setter-before-getter order differs from pair to pair.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027086)]
        void set_UseGaebExport([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseGaebExport pairs with the setter above through DispId 1745027086.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027086)]
        bool get_UseGaebExport();

        /// <summary>
        /// UseGaebErzeugen puts the getter first, unlike the export pair above it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027085)]
        bool get_UseGaebErzeugen();

        /// <summary>
        /// set_UseGaebErzeugen shares DispId 1745027085.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027085)]
        void set_UseGaebErzeugen([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UseGaebImport returns to setter-first order, with DispId 1745027084.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027084)]
        void set_UseGaebImport([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseGaebImport uses DispId 1745027084.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027084)]
        bool get_UseGaebImport();

        /// <summary>
        /// The User* pairs hold 16-bit shorts, not bools, so they carry counts or codes in the
        /// range -32768 to 32767. For example, an unchecked cast of 40000 to short wraps to 40000 -
        /// 65536 = -25536 before it is ever sent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027083)]
        void set_UserAufmass([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// get_UserAufmass returns the short currently stored by the COM object under DispId
        /// 1745027083.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027083)]
        short get_UserAufmass();

        /// <summary>
        /// UserBestellWesen is a short pair with DispId 1745027082.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027082)]
        void set_UserBestellWesen([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// The getter returns a short, so any wider value kept by the component arrives already
        /// limited to 16 bits.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027082)]
        short get_UserBestellWesen();

        /// <summary>
        /// get_UserMonteurSteuerung uses DispId 1745027081, but its setter is declared further down
        /// after set_UserMaterialwesen. The two are joined only by that DispId.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027081)]
        short get_UserMonteurSteuerung();

        /// <summary>
        /// UseVPSonderProgramme is a bool pair with DispId 1745027080, placed between the
        /// short-valued User members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027080)]
        void set_UseVPSonderProgramme([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseVPSonderProgramme uses DispId 1745027080.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027080)]
        bool get_UseVPSonderProgramme();

        /// <summary>
        /// UserKalkulation is a short pair with DispId 1745027079.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027079)]
        void set_UserKalkulation([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// get_UserKalkulation returns a 16-bit value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027079)]
        short get_UserKalkulation();

        /// <summary>
        /// set_UserMaterialwesen uses DispId 1745027078, and its getter appears after
        /// set_UserMonteurSteuerung.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027078)]
        void set_UserMaterialwesen([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// This setter belongs with get_UserMonteurSteuerung through the shared DispId 1745027081,
        /// even though the two are declared apart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027081)]
        void set_UserMonteurSteuerung([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// get_UserMaterialwesen uses DispId 1745027078.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027078)]
        short get_UserMaterialwesen();

        /// <summary>
        /// UserWartungswesen is a short pair with DispId 1745027077.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027077)]
        void set_UserWartungswesen([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// get_UserWartungswesen returns a 16-bit value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027077)]
        short get_UserWartungswesen();

        /// <summary>
        /// The five UseWinsoft setters are declared together with DispIds 1745027076 down to
        /// 1745027072. Their five getters then follow in the same order, ending the descending
        /// property sequence that began at 1745027102.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027076)]
        void set_UseWinsoftKWert([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// set_UseWinsoftEnergieberatung uses DispId 1745027075.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027075)]
        void set_UseWinsoftEnergieberatung([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// set_UseWinsoftHeizkoerper uses DispId 1745027074.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027074)]
        void set_UseWinsoftHeizkoerper([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// set_UseWinsoftRohrnetz uses DispId 1745027073.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027073)]
        void set_UseWinsoftRohrnetz([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// set_UseWinsoftWaermebedarf uses DispId 1745027072, the lowest property DispId in the
        /// interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027072)]
        void set_UseWinsoftWaermebedarf([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseWinsoftKWert pairs with set_UseWinsoftKWert through DispId 1745027076.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027076)]
        bool get_UseWinsoftKWert();

        /// <summary>
        /// get_UseWinsoftEnergieberatung uses DispId 1745027075.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027075)]
        bool get_UseWinsoftEnergieberatung();

        /// <summary>
        /// get_UseWinsoftHeizkoerper uses DispId 1745027074.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027074)]
        bool get_UseWinsoftHeizkoerper();

        /// <summary>
        /// get_UseWinsoftRohrnetz uses DispId 1745027073.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027073)]
        bool get_UseWinsoftRohrnetz();

        /// <summary>
        /// get_UseWinsoftWaermebedarf uses DispId 1745027072.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027072)]
        bool get_UseWinsoftWaermebedarf();

        /// <summary>
        /// ModulAufruf returns object marshaled as UnmanagedType.Struct, meaning a VARIANT. The
        /// managed type of the result therefore depends on the VARIANT type the component sets: an
        /// empty VARIANT arrives as null and a BSTR arrives as string, so callers must check the
        /// type before casting. Modul is an in/out BSTR and may be rewritten by the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809386)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object ModulAufruf([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Modul);

        /// <summary>
        /// CCMaster, CCSecureMsg and CCNetUsers are read-only properties whose DispIds rise from
        /// 1745027115 to 1745027117, above the descending range used earlier.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027115)]
        string CCMaster {
            // The returned BSTR is copied into a managed string, and a null BSTR becomes null.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027115)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// CCSecureMsg is a read-only string with DispId 1745027116.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027116)]
        string CCSecureMsg {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027116)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// CCNetUsers is a 32-bit int, wider than the short NetUsers argument of CheckTheModules.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027117)]
        int CCNetUsers {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027117)]
            get;
        }

        /// <summary>
        /// ShowLizenzEingabe takes both strings in only and returns void, so nothing comes back to
        /// the caller through its parameters or return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809391)]
        void ShowLizenzEingabe(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string appPath,
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sParam);

        /// <summary>
        /// MobService is a bool pair with DispId 1745027120, using the same get_/set_ pattern as
        /// the earlier flags.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027120)]
        bool get_MobService();

        /// <summary>
        /// set_MobService passes its flag by in/out ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027120)]
        void set_MobService([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UseWinsoftSanitaer uses DispId 1745027121. It is declared apart from the other
        /// UseWinsoft flags, so its place in the vtable comes after MobService.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027121)]
        bool get_UseWinsoftSanitaer();

        /// <summary>
        /// set_UseWinsoftSanitaer uses DispId 1745027121.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027121)]
        void set_UseWinsoftSanitaer([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UseBautagebuch is a bool pair with DispId 1745027122.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027122)]
        bool get_UseBautagebuch();

        /// <summary>
        /// set_UseBautagebuch passes its flag by in/out ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027122)]
        void set_UseBautagebuch([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UseMareon uses DispId 1745027123, with the setter declared first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027123)]
        void set_UseMareon([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseMareon uses DispId 1745027123.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027123)]
        bool get_UseMareon();

        /// <summary>
        /// UseERBuch uses DispId 1745027125 and is declared before UserWorkFlow, which has the
        /// lower DispId 1745027124. Declaration order, not DispId order, sets the vtable slots.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027125)]
        bool get_UseERBuch();

        /// <summary>
        /// set_UseERBuch passes its flag by in/out ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027125)]
        void set_UseERBuch([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UserWorkFlow is a 16-bit short pair like the earlier User members, limited to the range
        /// -32768 to 32767.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027124)]
        void set_UserWorkFlow([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short p0);

        /// <summary>
        /// get_UserWorkFlow uses DispId 1745027124.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027124)]
        short get_UserWorkFlow();

        /// <summary>
        /// secureType is a read-only property typed as elbeLia.enuSecureType and marshaled with
        /// that type's default rules. Its lower-case name is what late-bound callers must use.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027126)]
        elbeLia.enuSecureType secureType {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027126)]
            get;
        }

        /// <summary>
        /// UseMobAufmass is a bool pair with DispId 1745027127.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027127)]
        bool get_UseMobAufmass();

        /// <summary>
        /// set_UseMobAufmass passes its flag by in/out ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027127)]
        void set_UseMobAufmass([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// UseOCR uses DispId 1745027128, with the setter declared first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027128)]
        void set_UseOCR([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseOCR uses DispId 1745027128.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027128)]
        bool get_UseOCR();

        /// <summary>
        /// logOut takes two in-only strings with C# default values of "". These compile to Optional
        /// and DefaultParameterValue, so callers may omit either argument, and an omitted one is
        /// sent as an empty string, not null. The bool result is the only output.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809403)]
        bool logOut(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Mandant = "",
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Benutzer = "");

        /// <summary>
        /// logOffUser has the same signature as logOut but its own DispId, 1610809406, so the two
        /// are separate COM methods despite the matching parameters.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809406)]
        bool logOffUser(
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Mandant = "",
            [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Benutzer = "");

        /// <summary>
        /// UseSyncService is a bool pair with DispId 1745027135, with the setter declared first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027135)]
        void set_UseSyncService([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseSyncService uses DispId 1745027135.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027135)]
        bool get_UseSyncService();

        /// <summary>
        /// UseArchivRevSicher uses DispId 1745027136 and is separate from the UseArchiv pair.
        /// Setting one does not involve the other through this interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027136)]
        void set_UseArchivRevSicher([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref bool p0);

        /// <summary>
        /// get_UseArchivRevSicher is the last vtable slot, so new members can only be appended
        /// after it without shifting existing slots.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027136)]
        bool get_UseArchivRevSicher();
    }
}

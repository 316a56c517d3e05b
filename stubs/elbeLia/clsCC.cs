// Stand-in for the elbeLia COM licence object (coclass clsCC of the elbeLia type library, a Windows COM server
// that can't be had here, least of all under Mono). It is a managed class with the members that 008 calls, the
// module flags as real properties (VB can't use the get_/set_ pairs of the interop interfaces), and the events 008
// handles. It holds no licence: CopyControl and GiveLizenzNehmer refuse, every flag is False or 0, MaxNetUsers is 0
// and secureType is secureNone.
using System.Runtime.InteropServices;

namespace elbeLia
{
    /// <summary>
    /// Die Schnittstelle des Lizenzobjekts, wie 008 sie mit New und WithEvents benutzt.
    /// </summary>
    [CoClass(typeof(clsCCClass))]
    public interface clsCC : __clsCC_Event
    {
        bool CopyControl(string appPath, string ProgrammTeil, short AppMajor, short AppMinor, ref bool DemoVersion, string sParam, [Optional, DefaultParameterValue(false)] ref bool OnlyCheck);

        bool GiveLizenzNehmer(ref string Anrede, ref string Name, ref string Firma, ref string Strasse, ref string Plz, ref string Ort, ref int SerienNo, [Optional, DefaultParameterValue("")] ref string myAppPath);

        bool logOut([Optional, DefaultParameterValue("")] string Mandant, [Optional, DefaultParameterValue("")] string Benutzer);

        string Ablaufdatum { get; }

        int MaxNetUsers { get; }

        int ProgSerienNo { get; set; }

        enuSecureType secureType { get; }

        bool AdrKonvert { get; set; }
        bool BasisLight { get; set; }
        bool LohnSchnittstelle { get; set; }
        bool MehrbenutzerVerwaltung { get; set; }
        bool MobService { get; set; }
        bool UseArchiv { get; set; }
        bool UseArchivRevSicher { get; set; }
        bool UseBautagebuch { get; set; }
        bool UseDA11 { get; set; }
        bool UseERBuch { get; set; }
        bool UseFibu { get; set; }
        bool UseGaebErzeugen { get; set; }
        bool UseGaebExport { get; set; }
        bool UseGaebImport { get; set; }
        bool UseMareon { get; set; }
        bool UseMobAufmass { get; set; }
        bool UseOCR { get; set; }
        bool UseOenorm { get; set; }
        bool UseSQL { get; set; }
        bool UseSyncService { get; set; }
        bool UseWinsoftEnergieberatung { get; set; }
        bool UseWinsoftHeizkoerper { get; set; }
        bool UseWinsoftKWert { get; set; }
        bool UseWinsoftRohrnetz { get; set; }
        bool UseWinsoftSanitaer { get; set; }
        bool UseWinsoftWaermebedarf { get; set; }

        short UserAufmass { get; set; }
        short UserBestellWesen { get; set; }
        short UserKalkulation { get; set; }
        short UserMaterialwesen { get; set; }
        short UserMonteurSteuerung { get; set; }
        short UserWartungswesen { get; set; }
        short UserWorkFlow { get; set; }
    }

    public delegate void __clsCC_AdresseFromLizenzEingabeEventHandler(string Anrede, string Name, string Zusatz, string Strasse, string Plz, string Ort);

    public delegate void __clsCC_DongleNotFoundEventHandler();

    public delegate void __clsCC_showDialogEventHandler(ref string sParam);

    /// <summary>
    /// Die Ereignisse des Lizenzobjekts.
    /// </summary>
    public interface __clsCC_Event
    {
        event __clsCC_AdresseFromLizenzEingabeEventHandler AdresseFromLizenzEingabe;

        event __clsCC_DongleNotFoundEventHandler DongleNotFound;

        event __clsCC_showDialogEventHandler showDialog;
    }

    /// <summary>
    /// Der Zustand des Dongles (DongleState der Interop-Schnittstellen); seine Werte nennt kein Aufrufer.
    /// </summary>
    public enum DongleCheck
    {
    }

    /// <summary>
    /// Das Lizenzobjekt ohne Lizenz: es findet keinen Kopierschutz und gibt kein Modul frei.
    /// </summary>
    public class clsCCClass : clsCC
    {
        public event __clsCC_AdresseFromLizenzEingabeEventHandler AdresseFromLizenzEingabe;

        public event __clsCC_DongleNotFoundEventHandler DongleNotFound;

        public event __clsCC_showDialogEventHandler showDialog;

        /// <summary>
        /// Prüft die Lizenz des Programmteils: ohne Lizenz immer False; DemoVersion bleibt, wie der Aufrufer sie übergibt.
        /// </summary>
        public bool CopyControl(string appPath, string ProgrammTeil, short AppMajor, short AppMinor, ref bool DemoVersion, string sParam, [Optional, DefaultParameterValue(false)] ref bool OnlyCheck)
        {
            return false;
        }

        /// <summary>
        /// Liefert den Lizenznehmer: ohne Lizenz leer und False.
        /// </summary>
        public bool GiveLizenzNehmer(ref string Anrede, ref string Name, ref string Firma, ref string Strasse, ref string Plz, ref string Ort, ref int SerienNo, [Optional, DefaultParameterValue("")] ref string myAppPath)
        {
            Anrede = string.Empty;
            Name = string.Empty;
            Firma = string.Empty;
            Strasse = string.Empty;
            Plz = string.Empty;
            Ort = string.Empty;
            SerienNo = 0;
            return false;
        }

        /// <summary>
        /// Meldet den Benutzer ab; ohne Anmeldung gibt es nichts zu tun.
        /// </summary>
        public bool logOut([Optional, DefaultParameterValue("")] string Mandant, [Optional, DefaultParameterValue("")] string Benutzer)
        {
            return true;
        }

        public string Ablaufdatum
        {
            get { return string.Empty; }
        }

        public int MaxNetUsers
        {
            get { return 0; }
        }

        public int ProgSerienNo { get; set; }

        public enuSecureType secureType
        {
            get { return enuSecureType.secureNone; }
        }

        public bool AdrKonvert { get; set; }
        public bool BasisLight { get; set; }
        public bool LohnSchnittstelle { get; set; }
        public bool MehrbenutzerVerwaltung { get; set; }
        public bool MobService { get; set; }
        public bool UseArchiv { get; set; }
        public bool UseArchivRevSicher { get; set; }
        public bool UseBautagebuch { get; set; }
        public bool UseDA11 { get; set; }
        public bool UseERBuch { get; set; }
        public bool UseFibu { get; set; }
        public bool UseGaebErzeugen { get; set; }
        public bool UseGaebExport { get; set; }
        public bool UseGaebImport { get; set; }
        public bool UseMareon { get; set; }
        public bool UseMobAufmass { get; set; }
        public bool UseOCR { get; set; }
        public bool UseOenorm { get; set; }
        public bool UseSQL { get; set; }
        public bool UseSyncService { get; set; }
        public bool UseWinsoftEnergieberatung { get; set; }
        public bool UseWinsoftHeizkoerper { get; set; }
        public bool UseWinsoftKWert { get; set; }
        public bool UseWinsoftRohrnetz { get; set; }
        public bool UseWinsoftSanitaer { get; set; }
        public bool UseWinsoftWaermebedarf { get; set; }

        public short UserAufmass { get; set; }
        public short UserBestellWesen { get; set; }
        public short UserKalkulation { get; set; }
        public short UserMaterialwesen { get; set; }
        public short UserMonteurSteuerung { get; set; }
        public short UserWartungswesen { get; set; }
        public short UserWorkFlow { get; set; }
    }
}

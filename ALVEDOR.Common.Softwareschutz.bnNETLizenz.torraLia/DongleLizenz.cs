using System;
using System.Collections.Generic;
using System.Reflection;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETDongle;

namespace ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia
{
    public class DongleLizenz : ILizenz
    {
        #region private member

        private int _gesamtzahlBenutzer;
        private long _seriennr;
        private int _updatenummer;
        private List<IModul> _programmModule = new List<IModul>();

        #endregion

        #region public member

        /// <summary>
        /// Liefert den Lizenz-Connector: für den Dongle gibt es keinen.
        /// </summary>
        public ILizenzConnector Connector {
            get {
                return null;
            }
        }

        /// <summary>
        /// Hiermit liefert man die ModulInformation bestimmter Module.
        /// Diese Methode übernimmt die Aufgabe von der Klasse ModulInfo der bnAccess3.
        /// </summary>
        /// <param name="modID">ID des Moduls, dessen Informationen man haben möchte</param>
        /// <returns>Eine bnAccess-Modulklasse, die so auch von dieser Lizenzbibliothek zur Laufzeit bereitgestellt wird.</returns>
        public IModul LiefereModulInfo(EnumModulliste modID) {
            return ProgramModule.Find(mod => mod.ID == modID) ?? new DongleModul();
        }

        /// <summary>
        /// Liefert die aktive Anzahl Benutzer im ALVEDOR-Dongle
        /// </summary>
        public int GesamtzahlBenutzer {
            get {
                return this._gesamtzahlBenutzer;
            }
            internal set {
                _gesamtzahlBenutzer = value;
            }
        }

        /// <summary>
        /// Listet alle gültigen Module auf: sie werden nach den Anturregeln zusammengestellt und zurückgegeben: d.h es können ggf auch Module fehlen.
        /// All jene Module werden hier enthalten sein die nicht benötigt werden oder - soweit vorhanden im Dongle - alle freigegeben Module
        /// </summary>
        public List<Contracts.IModul> GültigeModule {
            get {
                List<IModul> modList = new List<IModul>();

                foreach (IModul mod in ProgramModule) {
                    if (mod.Gültig()) {
                        modList.Add(mod);
                    }
                }

                return modList;
            }
        }

        /// <summary>
        /// Liefert den Kopierschutz-Status: wird hier immer auf OKAY gesetzt.
        /// </summary>
        public EnumKopierschutzStatus KopierschutzStatus {
            get {
                return EnumKopierschutzStatus.gültig;
            }
        }

        /// <summary>
        /// Die Lizenzinformation eines alten Schlüssels (Safenet); der Dongle hat keine.
        /// </summary>
        public string LegacyInfo {
            get; set;
        }

        /// <summary>
        /// Liefert das Ende der Dongle-Laufzeit: läuft i.d.R. bis in die Ewigkeit, wenn nichts anderes eingetragen ist.
        /// </summary>
        public DateTime? Laufzeit {
            get; set;
        }

        /// <summary>
        /// Liefert den Lizenznehmer des Dongles.
        /// </summary>
        public ILizenznehmer Lizenznehmer {
            get; set;
        }

        /// <summary>
        /// Liefert den Lizenz-Status
        /// </summary>
        public EnumLizenzStatus LizenzStatus {
            get {
                return EnumLizenzStatus.OhneAktivierung;
            }
        }

        /// <summary>
        /// Liefert eine Liste mit allen in diesem Dongle zugewiesenen Module zurück. Die Anzahl kann die von ProgrammModule überschreiten - wenn ein lizenzierbares
        /// Modul seit dem erlösen wurde und sich bislang nicht hinzugefügt hat. Alle jene Module, die hier aufgelistet sind, sind im Dongle aber auch nicht mehr lizenzierbar.
        /// </summary>
        public List<IModul> ProgramModule {
            get {
                return _programmModule;
            }
        }

        /// <summary>
        /// Liefert die Seriennummer des Dongles
        /// </summary>
        public long Seriennummer {
            get {
                return _seriennr;
            }
            internal set {
                _seriennr = value;
            }
        }

        /// <summary>
        /// Liefert die Seriennummer des Dongles -> als string
        /// </summary>
        public string SeriennummerSerialisiert {
            get {
                return this._seriennr.ToString();
            }
        }

        /// <summary>
        /// Liefert den Wert der die Softwareschutzklasse im Dongle angibt
        /// </summary>
        public string SoftwareschutzArtSerialisiert {
            get {
                return "ALVEDOR-Dongle";
            }
            private set {}
        }

        /// <summary>
        /// Liefert die Dongle-Updatenummer
        /// </summary>
        public int Updatenummer {
            get {
                return _updatenummer;
            }
            set {
                _updatenummer = value;
            }
        }
        #endregion
    }
}

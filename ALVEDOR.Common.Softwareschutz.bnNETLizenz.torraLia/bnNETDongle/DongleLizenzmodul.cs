using System;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts;

namespace ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETDongle
{
    /// <summary>
    /// Ein Modul, wie es der Lizenzserver zum ALVEDOR-Dongle liefert.
    /// </summary>
    public class DongleLizenzmodul : IModul
    {
        public EnumModulliste ID { get; set; }

        /// <summary>
        /// Ohne Datum läuft das Modul nicht ab.
        /// </summary>
        public DateTime? Ablaufdatum { get; set; }

        public int GesamtzahlLizenzen { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// Gültig ist ein Modul mit mindestens einer Lizenz, dessen Ablaufdatum nicht überschritten ist.
        /// </summary>
        public bool Gültig()
        {
            return GesamtzahlLizenzen > 0 && (!Ablaufdatum.HasValue || Ablaufdatum.Value >= DateTime.Today);
        }

        public override string ToString()
        {
            return Name;
        }
    }
}

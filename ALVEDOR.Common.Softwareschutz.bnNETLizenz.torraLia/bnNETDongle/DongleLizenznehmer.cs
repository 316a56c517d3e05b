using ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts;

namespace ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETDongle
{
    /// <summary>
    /// Der Lizenznehmer, wie ihn der Lizenzserver zum ALVEDOR-Dongle liefert.
    /// </summary>
    public class DongleLizenznehmer : ILizenznehmer
    {
        public string Firmenname { get; set; }

        public string Name { get; set; }

        public string Strasse { get; set; }

        public string PLZ { get; set; }

        public string Ort { get; set; }

        public string VaillantLizenzNummer { get; set; }
    }
}

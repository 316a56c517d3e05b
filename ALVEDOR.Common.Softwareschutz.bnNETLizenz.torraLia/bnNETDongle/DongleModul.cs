using ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts;

namespace ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETDongle
{
    /// <summary>
    /// Ein Modul der Dongle-Lizenz, wie es das Programm abfragt; die ID wird beim Übernehmen gesetzt.
    /// </summary>
    public class DongleModul : DongleLizenzmodul
    {
        /// <summary>
        /// Setzt die Modul-ID.
        /// </summary>
        public void SetzeID(EnumModulliste id)
        {
            ID = id;
        }
    }
}

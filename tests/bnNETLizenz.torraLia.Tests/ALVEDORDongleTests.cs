/*
 * Starts a Lizenzserver on the loopback port named by the ServerPort app setting, and checks that
 * ALVEDORDongle connects but gets no licence info, is refused login and sees no logged-in users.
 */
using System;
using System.Configuration;
using System.Threading.Tasks;
using Alvedor.Communication.Server;
using Xunit;

namespace ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia.Tests
{
    public class ALVEDORDongleTests
    {
        [Fact]
        public async Task Lizenzserver_lehnt_Lizenzinfo_und_Anmeldung_ab()
        {
            var url = new Uri("http://127.0.0.1:" + ConfigurationManager.AppSettings["ServerPort"] + "/");

            using (Lizenzserver.Starte(url, null))
            {
                var dongle = new ALVEDORDongle();
                Assert.True(await dongle.Initalize("127.0.0.1"));

                Assert.False(await dongle.GetLicenseInfo());
                // Assert.ThrowsAsync passes only when the exception is exactly of type Exception,
                // not a subclass.
                var fehler = await Assert.ThrowsAsync<Exception>(() => dongle.LogIn("ADMIN"));
                Assert.StartsWith("License request denied", fehler.Message);
                Assert.Empty(await dongle.LiefereAngemeldeteBenutzer());
            }
        }
    }
}

/*
 * Sends a DongleLizenz through a CommunicationMessage and Newtonsoft.Json and back, then checks
 * that the serial number, user count, update number, licensee and single module survive the round
 * trip.
 */
using System;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETDongle;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia;
using Newtonsoft.Json;
using Xunit;

namespace Alvedor.Communication.Tests
{
    public class CommunicationMessageTests
    {
        [Fact]
        public void Lizenz_kommt_ueber_die_Leitung_mit_Lizenznehmer_und_Modulen_zurueck()
        {
            var lizenz = new DongleLizenz { Updatenummer = 3 };
            // Reflection is how this test sets the serial number and the user count, where the
            // other values are set directly.
            typeof(DongleLizenz).GetProperty("Seriennummer").SetValue(lizenz, 4711L);
            typeof(DongleLizenz).GetProperty("GesamtzahlBenutzer").SetValue(lizenz, 5);
            lizenz.Lizenznehmer = new DongleLizenznehmer { Name = "Muster", Ort = "Berlin" };
            lizenz.ProgramModule.Add(new DongleLizenzmodul { ID = EnumModulliste.Kalkulation, GesamtzahlLizenzen = 2, Name = "Kalkulation" });

            // SignalR trägt die Nachricht als JSON mit den Standardeinstellungen.
            var leitung = JsonConvert.SerializeObject(new CommunicationMessage("REQUEST_LICENSE_INFO_RESPONSE", (object)lizenz));
            var gelesen = JsonConvert.DeserializeObject<CommunicationMessage>(leitung).GetBodyAsObject<DongleLizenz>();

            // The long 4711 comes back as the string "4711" in SeriennummerSerialisiert.
            Assert.Equal("4711", gelesen.SeriennummerSerialisiert);
            Assert.Equal(5, gelesen.GesamtzahlBenutzer);
            Assert.Equal(3, gelesen.Updatenummer);
            Assert.Equal("Berlin", Assert.IsType<DongleLizenznehmer>(gelesen.Lizenznehmer).Ort);
            // Assert.Single fails unless exactly one module came back, so the module list is
            // neither lost nor doubled.
            var modul = Assert.IsType<DongleLizenzmodul>(Assert.Single(gelesen.ProgramModule));
            Assert.Equal(EnumModulliste.Kalkulation, modul.ID);
            // The Kalkulation module with 2 licences must still count as valid after
            // deserializing.
            Assert.True(gelesen.LiefereModulInfo(EnumModulliste.Kalkulation).Gültig());
        }
    }
}

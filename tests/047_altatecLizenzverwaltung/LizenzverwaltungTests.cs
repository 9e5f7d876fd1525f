using System;
using System.IO;
using System.Linq;
using System.Windows;
using altatec.Entities.Lizenzverwaltung;
using altatec.Lizenzverwaltung.ViewModel;
using altatec.MVVM.Communication;
using altatec.Settings;
using Microsoft.Win32;
using MySql.Data.MySqlClient;
using Xunit;

// altatecClient and the view model messenger are one static state per process: the tests take turns.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace altatec.Lizenzverwaltung.Tests
{
    public class LizenzverwaltungTests
    {
        private const string Key = "Software\\VB and VBA Program Settings\\Lantelix EDV - Dienstleistungen\\ALTATEC\\\\";

        public LizenzverwaltungTests()
        {
            // altatecClient.Init on this machine's settings (db/settings.sh); the report folder is added when missing.
            if (Config.FromRegistry("Pfad_Report") == null)
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(Key, true))
                    key.SetValue("Pfad_Report", Config.FromRegistry("Pfad_Programm"));
            altatecClient.Init();
            // The licence checker is looked for in the WAV folder: here the stand-in beside the tests.
            altatecClient.Paths.WavPfad = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
        }

        private static object Scalar(string sql, params object[] values)
        {
            using (var conn = new MySqlConnection(((altatec.Database.Database)altatecClient.CurrentDatabase).ConnectionString))
            using (var cmd = new MySqlCommand(sql, conn))
            {
                for (int i = 0; i < values.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, values[i]);
                conn.Open();
                return cmd.ExecuteScalar();
            }
        }

        [Fact]
        public void KeyRefusedByTheValidatorOpensNoSeatAssignment()
        {
            var vm = new LizenverwaltungViewModel();
            string before = Convert.ToString(Scalar("SELECT Lizenz FROM firmaemis LIMIT 1"));

            // The key view hands a saved key on to the seat view ("mycode"), which checks it first.
            var license = new License { LicenseKey = "T18" + new string('Q', 240) };
            var ex = Assert.Throws<FileFormatException>(() => ViewModelCommunicator.Instance.Send(license, "mycode"));

            Assert.StartsWith("-", ex.Message);
            Assert.Equal(Visibility.Collapsed, vm.Visibility);
            Assert.Empty(vm.LicenseEntities);
            Assert.Equal(before, Convert.ToString(Scalar("SELECT Lizenz FROM firmaemis LIMIT 1")));
        }

        [Fact]
        public void NoSeatIsAssignedOnceTheLicensedSeatsAreTaken()
        {
            string tag = Guid.NewGuid().ToString("N").Substring(0, 8);
            int holder = Convert.ToInt32(Scalar("INSERT INTO s_user (Username, Anrede, AnwenderInaktiv) VALUES (@p0, 'Herr', 0); SELECT LAST_INSERT_ID();", "t18a" + tag));
            int other = Convert.ToInt32(Scalar("INSERT INTO s_user (Username, Anrede, AnwenderInaktiv) VALUES (@p0, 'Frau', 0); SELECT LAST_INSERT_ID();", "t18b" + tag));
            try
            {
                // The first user holds the one licensed seat of module WSA.
                var stored = new LicenseEntity { LicenseEntityID = holder };
                stored.Modules.Add(new Module { Token = "WSA" });
                stored.Update(true);

                var vm = new LizenverwaltungViewModel();
                vm.License.LicenseType = LicenseType.User;
                var module = new Module { Token = "WSA", Count = 1 };
                vm.License.ClassifiableLicenseModules.Add(module);
                vm.loadS_users.Execute(null);

                LicenseEntity first = vm.LicenseEntities.Single(e => e.LicenseEntityID == holder);
                LicenseEntity second = vm.LicenseEntities.Single(e => e.LicenseEntityID == other);
                Assert.Contains(first.Modules, m => m.Token == "WSA");
                Assert.True(module.UsedCount >= 1);

                vm.IsLicenseEdited = true;
                vm.CurrentEntitie = second;
                vm.addModuleToEntitie.Execute(module);
                Assert.DoesNotContain(second.Modules, m => m.Token == "WSA");

                // One more licensed seat, and the second user gets it.
                module.Count = module.UsedCount + 1;
                vm.addModuleToEntitie.Execute(module);
                Assert.Contains(second.Modules, m => m.Token == "WSA");
            }
            finally
            {
                Scalar("DELETE FROM license WHERE ID IN (@p0, @p1)", holder, other);
                Scalar("DELETE FROM s_user WHERE Nummer IN (@p0, @p1)", holder, other);
            }
        }
    }
}

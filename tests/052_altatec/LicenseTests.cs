using System;
using System.IO;
using System.Linq;
using altatec.Entities.Lizenzverwaltung;
using Xunit;

namespace altatec.Tests
{
    public class LicenseTests
    {
        public LicenseTests()
        {
            Settings.Init();
            // The licence checker is looked for in the WAV folder: here the stand-in beside the tests.
            altatecClient.Paths.WavPfad = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
        }

        [Fact]
        public void KeyRefusedByTheValidatorIsNotTaken()
        {
            string before = Convert.ToString(Settings.Scalar("SELECT Lizenz FROM firmaemis LIMIT 1"));
            string key = "T7" + new string('K', 120);

            var ex = Assert.Throws<FileFormatException>(() => new License().loadFromString(key));

            Assert.StartsWith("-", ex.Message);
            Assert.Equal(before, Convert.ToString(Settings.Scalar("SELECT Lizenz FROM firmaemis LIMIT 1")));
        }

        [Fact]
        public void ModuleIsRefusedOnceItsSeatsAreTaken()
        {
            string name = "t7seat" + Guid.NewGuid().ToString("N").Substring(0, 8);
            int user = Convert.ToInt32(Settings.Scalar("INSERT INTO s_user (Username, Anrede) VALUES (@p0, 'Herr'); SELECT LAST_INSERT_ID();", name));
            try
            {
                // The seat of module T7S goes to the user, and the user signs in.
                var entity = new LicenseEntity { LicenseEntityID = user };
                entity.Modules.Add(new Module { Token = "T7S" });
                entity.Update(true);
                Settings.Scalar("INSERT INTO session (eID, value) VALUES (@p0, @p1)", user, DateTime.Now.ToString());

                var license = new License();
                Assert.Contains(license.AllAltatecUsers, u => u.Name == name && u.Modules.Any(m => m.Token == "T7S"));
                var module = new Module { Token = "T7S", Count = 1 };
                license.ClassifiableLicenseModules.Add(module);
                Assert.Contains(license.LoggedInUsers, u => u.Name == name);

                Assert.False(license.canAccessModule("T7S"));
                module.Count = 2;
                Assert.True(license.canAccessModule("T7S"));
            }
            finally
            {
                Settings.Scalar("DELETE FROM session WHERE eID = @p0", user);
                Settings.Scalar("DELETE FROM license WHERE ID = @p0", user);
                Settings.Scalar("DELETE FROM s_user WHERE Nummer = @p0", user);
            }
        }
    }
}

using System;
using altatec;
using Db = altatec.Database.MySql;
using altatec.Helpers;
using Xunit;

namespace altatec.Tests
{
    public class DataLayerTests
    {
        public DataLayerTests()
        {
            Settings.Init();
        }

        [Fact]
        public void ZaehlerIdHandsOutNewNumbersThatExistsRecordFinds()
        {
            long first = new Database.Database().ZählerID("s_plz");
            long second = new Database.Database().ZählerID("s_plz");
            Assert.True(first > 0);
            Assert.True(second > first);

            Assert.False(Db.existsRecord("s_plz", "Nummer", second));
            Settings.Scalar("INSERT INTO s_plz (Nummer, Stadt) VALUES (@p0, 'T7-Zaehler')", second);
            try
            {
                Assert.True(Db.existsRecord("s_plz", "Nummer", second));
                Assert.False(Db.existsRecord("s_plz", "Nummer", -7007));
            }
            finally
            {
                Settings.Scalar("DELETE FROM s_plz WHERE Nummer = @p0", second);
            }
            Assert.False(Db.existsRecord("s_plz", "Nummer", second));
        }

        [Fact]
        public void ZaehlerIdGivesCallersAtTheSameTimeEachTheirOwnNumber()
        {
            var ids = new System.Collections.Concurrent.ConcurrentBag<long>();
            System.Threading.Tasks.Parallel.For(0, 40, new System.Threading.Tasks.ParallelOptions { MaxDegreeOfParallelism = 8 },
                i => ids.Add(new Database.Database().ZählerID("s_plz")));
            Assert.Equal(40, new System.Collections.Generic.HashSet<long>(ids).Count);
        }

        [Fact]
        public void ExistsTableTellsPresentFromMissingTables()
        {
            Assert.True(Db.existsTable("s_plz"));
            Assert.False(Db.existsTable("t7_keine_tabelle"));
            Assert.True(Db.existsTableAttribute("firmaemis", "Lizenz"));
            Assert.False(Db.existsTableAttribute("firmaemis", "t7_kein_feld"));
        }

        [Fact]
        public void SettingIsReadFromTheDatabaseOrFallsBackToItsDefault()
        {
            string key = "t7_" + Guid.NewGuid().ToString("N").Substring(0, 8);
            Settings.Scalar("INSERT INTO config (config_key, config_value) VALUES (@p0, 'wert')", key);
            try
            {
                Assert.Equal("wert", altatec.Settings.Config.FromDatabase(key, "vorgabe"));
            }
            finally
            {
                Settings.Scalar("DELETE FROM config WHERE config_key = @p0", key);
            }
            Assert.Equal("vorgabe", altatec.Settings.Config.FromDatabase(key, "vorgabe"));
        }

        [Fact]
        public void StoredValuesAreScrambledAndRestored()
        {
            // Each character becomes its code + 1 in three digits, written backwards: "A" (65) -> "066" -> "660".
            Assert.Equal("660", Strings.Verschluesseln("A"));
            Assert.Equal("Geheim 7!", Strings.Entschluesseln(Strings.Verschluesseln("Geheim 7!")));
            // A database password is kept scrambled and handed to the connection in clear.
            Assert.Equal("Geheim 7!", new Database.Database("127.0.0.1", "ALTATEC", "altatec", Strings.Verschluesseln("Geheim 7!"), "3306").Pass);
            // Text that is not scrambled comes back as it is.
            Assert.Equal("abcd", Strings.Entschluesseln("abcd"));
            Assert.Equal("abc", Strings.Entschluesseln("abc"));
        }
    }
}

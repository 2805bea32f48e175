/*
 * Writes a small INI-style temporary file and reads it through UtilityFileClass. It checks that
 * section and key names match whatever their case, that a value with a trailing space still reads
 * as 3, and that a missing section returns the given default.
 */
using System.IO;
using CulvertLibrary;
using Xunit;

namespace CulvertLibrary.Tests
{
    public class UtilityFileTests
    {
        [Fact]
        public void ReadsSectionsAndKeysWhateverTheirCase()
        {
            string file = Path.GetTempFileName();
            File.WriteAllText(file, "[General]\r\nNoOfCulverts = 3 \r\nChainage=12.5\r\nFlag=1\r\n");
            UtilityFileClass ini = new UtilityFileClass(file);
            Assert.Equal(3, ini.GetInt("GENERAL", "noofculverts", 0));
            Assert.Equal(12.5, ini.GetDouble("general", "Chainage", 0));
            Assert.True(ini.GetBool("General", "Flag"));
            Assert.Equal("none", ini.GetString("Culvert_1", "Tag", "none"));
        }
    }
}

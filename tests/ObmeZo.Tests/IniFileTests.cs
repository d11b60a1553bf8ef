/*
 * Writes a temporary INI file that sets LogDays in two sections and checks that each section's own
 * value is found whatever the case of section and key, that an unknown key or section gives "",
 * and that reads give "" again once the file is deleted.
 */
using System.IO;
using ObmeZo;
using Xunit;

public class IniFileTests
{
    [Fact]
    public void ReadsValuesBySectionAndKeyWhateverTheirCase()
    {
        string path = Path.GetTempFileName();
        File.WriteAllText(path, "[Settings]\r\nLogDays = 7\r\n\r\n[ObmeZo]\r\nAPI=http://127.0.0.1:8081/api\r\nLogDays=9\r\n");
        IniFile ini = new IniFile(path);
        Assert.True(ini.Exists);
        Assert.Equal("7", ini.IniReadValue("settings", "LOGDAYS"));
        Assert.Equal("9", ini.IniReadValue("ObmeZo", "LogDays"));
        Assert.Equal("http://127.0.0.1:8081/api", ini.IniReadValue("OBMEZO", "api"));
        Assert.Equal("", ini.IniReadValue("Settings", "Missing"));
        Assert.Equal("", ini.IniReadValue("Missing", "LogDays"));
        File.Delete(path);
        Assert.False(ini.Exists);
        Assert.Equal("", ini.IniReadValue("Settings", "LogDays"));
    }
}

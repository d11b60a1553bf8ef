using System;
using System.IO;
using System.Linq;
using ObmeZo.Logger;
using Xunit;

public class TextLoggerTests
{
    [Fact]
    public void QueuesUntilEnabledFiltersByLevelAndKeepsLogDaysFiles()
    {
        string dir = Path.Combine(Path.GetTempPath(), "obmezo-log-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        foreach (string day in new[] { "260101", "260102", "260103", "260104" })
            File.WriteAllText(Path.Combine(dir, "ObmeZo-" + day + ".log"), day);

        TextLogger.Enabled = false;
        TextLogger.LogDir = dir;
        TextLogger.LogDays = 2;
        TextLogger.LogLevel = LogLevel.Info;
        TextLogger.Log(LogLevel.Info, "queued {0}", 1);
        Assert.False(File.Exists(TextLogger.LogPath));

        TextLogger.Enabled = true;
        TextLogger.LogLevel = LogLevel.Warning;
        TextLogger.Log(LogLevel.Info, "below the level");
        TextLogger.Log(LogLevel.Error, "at the level");

        string log = File.ReadAllText(TextLogger.LogPath);
        Assert.Contains("[Info]    queued 1", log);
        Assert.Contains("[Error]   at the level", log);
        Assert.DoesNotContain("below the level", log);
        Assert.Equal(Path.Combine(dir, string.Format("ObmeZo-{0:yyMMdd}.log", DateTime.Now)), TextLogger.LogPath);
        Assert.Equal(new[] { "ObmeZo-260103.log", "ObmeZo-260104.log", Path.GetFileName(TextLogger.LogPath) },
            Directory.GetFiles(dir).Select(Path.GetFileName).OrderBy(n => n, StringComparer.Ordinal));
        TextLogger.Enabled = false;
        Directory.Delete(dir, true);
    }
}

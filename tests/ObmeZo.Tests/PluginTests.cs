/*
 * Checks how the plug-in treats its settings and updates by rewriting files in a fresh
 * PluginFolder, calling Load and then reading the log and the folder's files. Load is expected to
 * return true in the tests named for a forced stop, including the first load in the registry test,
 * and false where the plug-in goes on running.
 */
using System;
using System.IO;
using Microsoft.Win32;
using Xunit;

public class PluginTests
{
    /// <summary>
    /// Runs before the first test of this class creates an instance; the GUID in the folder name
    /// gives each run a registry of its own, so the registry test starts without the Elvetia key.
    /// </summary>
    static PluginTests()
    {
        // Mono keeps the registry in files; the plug-in's domains read this one.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "obmezo-test-registry-" + Guid.NewGuid().ToString("N")));
    }

    [Fact]
    public void MissingRequiredValueForcesStop()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            // Settings is a format string that takes the update site URL; renaming API= to Unused=
            // keeps the line but leaves ObmeZo.API unset.
            plugin.Write("BraneTor.ini", string.Format(PluginFolder.Settings, plugin.SiteUrl).Replace("API=", "Unused="));
            Assert.True(plugin.Load());
            Assert.Contains("[Error]   The " + Path.Combine(plugin.Dir, "BraneTor.ini") + " value ObmeZo.API is missing or invalid.", plugin.Log);
        }
    }

    [Fact]
    public void MalformedGuidForcesStop()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            plugin.Write("BraneTorElvetia.ini", PluginFolder.Elvetia.Replace("GUID=00000000-0000-0000-0000-000000000000", "GUID=not-a-guid"));
            Assert.True(plugin.Load());
            Assert.Contains("BraneTorElvetia.ini value Elvetia.GUID is missing or incorrect", plugin.Log);
        }
    }

    [Fact]
    public void InvalidOptionalValuesTakeTheirDefaultsAndPasswordsAreMasked()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            plugin.Write("BraneTor.ini", string.Format(PluginFolder.Settings, plugin.SiteUrl).Replace("PollingInterval=1", "PollingInterval=abc").Replace("LogNoActivity=Yes", "LogNoActivity=maybe"));
            // Invalid optional values only warn and fall back to their defaults, so unlike the
            // forced-stop tests Load returns false here.
            Assert.False(plugin.Load());
            string log = plugin.Log;
            Assert.Contains("[Warning] The " + Path.Combine(plugin.Dir, "BraneTor.ini") + " value Settings.PollingInterval is missing or invalid. The default value of 60 will be used.", log);
            Assert.Contains("Settings.LogNoActivity is missing or invalid. The default value of True will be used.", log);
            // Both passwords appear as *** in the logged settings, and the DoesNotContain checks
            // make sure their plain values occur nowhere in the log.
            Assert.Contains("Elvetia.Password=***", log);
            Assert.Contains("ObmeZo.Password=***", log);
            Assert.DoesNotContain("s3cret", log);
            Assert.DoesNotContain("orgsecret", log);
        }
    }

    [Fact]
    public void ElvetiaSettingsAreFoundThroughTheRegistryAndWebConfig()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            File.Delete(Path.Combine(plugin.Dir, "BraneTorElvetia.ini"));
            // Both paths end with a separator, so plain concatenation builds the file names and
            // the values written to web.config and the registry are folder paths ending in one.
            string install = Path.Combine(plugin.Dir, "elvetia") + Path.DirectorySeparatorChar;
            string config = Path.Combine(plugin.Dir, "elvetia", "conf") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(config);
            File.WriteAllText(install + "web.config", "<configuration><appSettings><add key=\"ElvetiaDir\" value=\"" + config + "\" /></appSettings></configuration>");
            File.WriteAllText(config + "BraneTorElvetia.ini", PluginFolder.Elvetia.Replace("ID=1001", "ID=2002"));

            Assert.True(plugin.Load());
            Assert.Contains("The registry could not be read", plugin.Log);

            // Once InstallationDirectory names the install folder, the plug-in is expected to
            // follow web.config's ElvetiaDir to conf, whose copy sets ID=2002, so the logged
            // Elvetia.ID shows the file was found there.
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey("Software\\CALVIVIK Software Inc.\\Elvetia.SDK"))
                key.SetValue("InstallationDirectory", install);
            Assert.False(plugin.Load());
            Assert.Contains("Elvetia.ID=2002", plugin.Log);
        }
    }

    [Fact]
    public void NewerVersionIsAppliedAndTheOldFilesBackedUp()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            string site = Path.Combine(plugin.Dir, "site");
            File.WriteAllText(Path.Combine(site, "notes.txt"), "new");
            plugin.Write("notes.txt", "old");

            // The first line of current_version.txt is the version and each later line a file URL;
            // 1.0 is expected to be the plug-in's own version, so nothing is replaced and no
            // update_backup folder appears.
            File.WriteAllText(Path.Combine(site, "current_version.txt"), "1.0\n" + new Uri(Path.Combine(site, "notes.txt")).AbsoluteUri + "\n");
            plugin.Load();
            Assert.Equal("old", File.ReadAllText(Path.Combine(plugin.Dir, "notes.txt")));
            Assert.False(Directory.Exists(Path.Combine(plugin.Dir, "update_backup")));

            // 1.1 is newer, and the '#' line is expected to be passed over; the old notes.txt must
            // end up in update_backup and the downloaded one in its place.
            File.WriteAllText(Path.Combine(site, "current_version.txt"), "1.1\n# the new files\n" + new Uri(Path.Combine(site, "notes.txt")).AbsoluteUri + "\n");
            plugin.Load();
            Assert.Contains("Found update.", plugin.Log);
            Assert.Equal("new", File.ReadAllText(Path.Combine(plugin.Dir, "notes.txt")));
            Assert.Equal("old", File.ReadAllText(Path.Combine(plugin.Dir, "update_backup", "notes.txt")));
        }
    }

    [Fact]
    public void UpdateWithAMissingFileIsAborted()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            string site = Path.Combine(plugin.Dir, "site");
            plugin.Write("notes.txt", "old");
            // site/notes.txt is never written in this test, so the listed file cannot be
            // downloaded and the installed notes.txt must stay as it was.
            File.WriteAllText(Path.Combine(site, "current_version.txt"), "2.0\n" + new Uri(Path.Combine(site, "notes.txt")).AbsoluteUri + "\n");
            plugin.Load();
            Assert.Contains("Not all update files were downloaded. Update aborted.", plugin.Log);
            Assert.Equal("old", File.ReadAllText(Path.Combine(plugin.Dir, "notes.txt")));
        }
    }

    [Fact]
    public void FailedApplyRollsTheBackupBack()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            string site = Path.Combine(plugin.Dir, "site");
            File.WriteAllText(Path.Combine(site, "notes.txt"), "new");
            // The update lists a file named sub where the install has a folder sub holding another
            // folder, so applying it is expected to fail and the rollback must restore the old
            // notes.txt.
            File.WriteAllText(Path.Combine(site, "sub"), "a file where the install has a folder");
            plugin.Write("notes.txt", "old");
            Directory.CreateDirectory(Path.Combine(plugin.Dir, "sub", "sub"));
            File.WriteAllText(Path.Combine(site, "current_version.txt"), "1.1\n" + new Uri(Path.Combine(site, "notes.txt")).AbsoluteUri + "\n" + new Uri(Path.Combine(site, "sub")).AbsoluteUri + "\n");
            plugin.Load();
            Assert.Contains("Rolling back update.", plugin.Log);
            Assert.Equal("old", File.ReadAllText(Path.Combine(plugin.Dir, "notes.txt")));
        }
    }
}

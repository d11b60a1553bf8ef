/*
 * Starts ObmeZo.exe as its own process in a prepared plug-in folder, in debug mode or under
 * mono-service, and judges the run by its console output or log. A run is expected to reach the
 * Elvetia logon and have it refused with "Invalid elvetia GUID", or, when the Elvetia settings
 * lack SDK, to stop by itself with the forced-stop message.
 */
using System.Diagnostics;
using System.IO;
using System.Threading;
using Xunit;

public class HostTests
{
    [Fact]
    public void DebugRunPollsUntilTheProductKeyCheckRefusesTheSampleGuid()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            Process host = plugin.StartHost("debug");
            string line;
            string seen = "";
            // Reading stops at the first line naming the failed logon, which stays in line and is
            // not added to seen; if the output ends first, line is null and the EndsWith check
            // fails.
            while ((line = host.StandardOutput.ReadLine()) != null && !line.Contains("Could not logon"))
                seen += line + "\n";
            host.Kill();
            Assert.Contains("Plugin: BraneTor version 1.0", seen);
            Assert.Contains("Checking for update.", seen);
            Assert.EndsWith("Could not logon to Elvetia: Invalid elvetia GUID", line);
        }
    }

    [Fact]
    public void ServiceRunPollsUntilItIsStopped()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            ProcessStartInfo info = new ProcessStartInfo("mono-service", "--no-daemon -l:obmezo.lock ObmeZo.exe");
            info.WorkingDirectory = plugin.Dir;
            info.UseShellExecute = false;
            info.EnvironmentVariables["MONO_EVENTLOG_TYPE"] = "local:" + Path.Combine(plugin.Dir, "eventlog");
            Process service = Process.Start(info);
            // Waits at most 150 × 100 ms, about 15 s, for the log to show the failed logon, then
            // sends kill's default SIGTERM and gives the service 30 s to exit.
            for (int i = 0; i < 150 && !plugin.Log.Contains("Could not logon"); i++) Thread.Sleep(100);
            Process.Start("kill", service.Id.ToString()).WaitForExit();
            Assert.True(service.WaitForExit(30000));
            Assert.Contains("Could not logon to Elvetia: Invalid elvetia GUID", plugin.Log);
        }
    }

    [Fact]
    public void ForcedStopEndsTheDebugRun()
    {
        using (PluginFolder plugin = new PluginFolder())
        {
            plugin.Write("BraneTorElvetia.ini", PluginFolder.Elvetia.Replace("SDK=", "Unused="));
            Process host = plugin.StartHost("debug");
            // ReadToEnd returns only once the host closes its output, so the test depends on the
            // missing SDK value ending the run without a kill.
            string output = host.StandardOutput.ReadToEnd();
            host.WaitForExit();
            Assert.Contains("Fatal Exception: The plugin BraneTor forced the service to stop. Please check the logs.", output);
        }
    }
}

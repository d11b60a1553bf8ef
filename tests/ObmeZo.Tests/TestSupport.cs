using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using Elvetia.SDK.Client;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// A temporary install of the plug-in: the built BraneTor.dll, the SDK dlls and the host beside
/// the INI files that a test writes.
/// </summary>
public class PluginFolder : IDisposable
{
    public readonly string Dir = Path.Combine(Path.GetTempPath(), "obmezo-test-" + Guid.NewGuid().ToString("N"));
    private readonly string _cwd = Environment.CurrentDirectory;

    public const string Settings = "[Settings]\nLogDays=30\nLogLevel=Debug\nPollingInterval=1\nLogNoActivity=Yes\n[ObmeZo]\nAPI=http://127.0.0.1:9/GiftAPI\nUpdateURL={0}\nTimeout=5\nPassword=orgsecret\n";
    public const string Elvetia = "[Elvetia]\nID=1001\nSDK=http://127.0.0.1:9/sdk\nTimeout=5\nGUID=00000000-0000-0000-0000-000000000000\nUser=admin\nPassword=s3cret\nDrawerID=1\nSoldBy=1\nGiftType=1\nReferredBy=1\nPaymentType=-1\n";

    public PluginFolder()
    {
        Directory.CreateDirectory(Dir);
        foreach (string file in new[] { "BraneTor.dll", "Elvetia.SDK.Client.dll", "Elvetia.SDK.Objects.dll", "ObmeZo.exe" })
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file), Path.Combine(Dir, file));
        Directory.CreateDirectory(Path.Combine(Dir, "site"));
        File.WriteAllText(Path.Combine(Dir, "site", "current_version.txt"), "1.0\n");
        Write("BraneTor.ini", string.Format(Settings, SiteUrl));
        Write("BraneTorElvetia.ini", Elvetia);
    }

    public string SiteUrl
    {
        get { return new Uri(Path.Combine(Dir, "site")).AbsoluteUri; }
    }

    public void Write(string name, string text)
    {
        File.WriteAllText(Path.Combine(Dir, name), text);
    }

    /// <summary>Loads the plug-in the way the host does, with IS_STOPPED set so it returns after its start-up; gives FORCE_STOP.</summary>
    public bool Load()
    {
        AppDomainSetup setup = new AppDomainSetup();
        setup.ShadowCopyFiles = true.ToString();
        setup.ApplicationBase = Dir;
        AppDomain ad = AppDomain.CreateDomain("domain." + Guid.NewGuid().ToString(), AppDomain.CurrentDomain.Evidence, setup);
        try
        {
            ad.SetData("IS_STOPPED", true);
            ad.SetData("IS_DEBUG", false);
            ad.SetData("IS_BUSY", false);
            ad.SetData("FORCE_STOP", false);
            ad.CreateInstanceFrom(Path.Combine(Dir, "BraneTor.dll"), "ObmeZo.BraneTor");
            return (bool)ad.GetData("FORCE_STOP");
        }
        finally
        {
            AppDomain.Unload(ad);
            Environment.CurrentDirectory = _cwd;
        }
    }

    public string Log
    {
        get
        {
            string logs = Path.Combine(Dir, "Logs");
            string text = "";
            if (Directory.Exists(logs))
                foreach (string file in Directory.GetFiles(logs)) text += File.ReadAllText(file);
            return text;
        }
    }

    /// <summary>Starts the host exe in this folder with mono.</summary>
    public Process StartHost(string argument)
    {
        ProcessStartInfo info = new ProcessStartInfo("mono", "ObmeZo.exe " + argument);
        info.WorkingDirectory = Dir;
        info.UseShellExecute = false;
        info.RedirectStandardInput = true;
        info.RedirectStandardOutput = true;
        info.RedirectStandardError = true;
        Process host = Process.Start(info);
        host.StandardInput.Close();
        return host;
    }

    public void Dispose()
    {
        Environment.CurrentDirectory = _cwd;
        try { Directory.Delete(Dir, true); } catch { }
    }
}

public static class Sdk
{
    /// <summary>
    /// A SoapClient behind the product-key check: the test sets the client's initialized state,
    /// URL and ElvetiaInfo header itself.
    /// </summary>
    public static SoapClient BehindKeyCheck(string url)
    {
        SoapClient client = new SoapClient();
        typeof(SoapClient).GetField("_isInitialized", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(client, true);
        client.Url = url;
        client.ElvetiaInfoHeader = new ElvetiaInfo();
        client.ElvetiaInfoHeader.ElvetiaGuid = "00000000-0000-0000-0000-000000000000";
        return client;
    }
}

// Starts the stand-ins of the servers that the program talks to, on 127.0.0.1 only:
// the ObmeZo gift API, its update site and the Elvetia SDK web service.
// Arguments (name=value, all optional): api, update, sdk (ports), site (update folder),
// data (pending certificates), org, orgpassword, user, password.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;

namespace StandIns
{
    public static class Program
    {
        public static void Main(string[] args)
        {
            string here = AppDomain.CurrentDomain.BaseDirectory;
            Dictionary<string, string> settings = new Dictionary<string, string>
            {
                { "api", "8081" }, { "update", "8082" }, { "sdk", "8083" },
                { "site", Path.Combine(here, "update-site") }, { "data", Path.Combine(here, "GiftCertificates.xml") },
                { "org", "1001" }, { "orgpassword", "obmezo" }, { "user", "admin" }, { "password", "admin" },
            };
            foreach (string arg in args)
            {
                int eq = arg.IndexOf('=');
                if (eq > 0) settings[arg.Substring(0, eq).ToLowerInvariant()] = arg.Substring(eq + 1);
            }
            new StandInServer(int.Parse(settings["api"]), new GiftApi(settings["data"], settings["org"], settings["orgpassword"]).Handle).Start();
            new StandInServer(int.Parse(settings["update"]), new UpdateSite(settings["site"]).Handle).Start();
            new StandInServer(int.Parse(settings["sdk"]), new ElvetiaSdk(settings["user"], settings["password"]).Handle).Start();
            Console.WriteLine("Stand-ins on 127.0.0.1: ObmeZo API {0}, update site {1} ({2}), Elvetia SDK {3}.",
                settings["api"], settings["update"], settings["site"], settings["sdk"]);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}

// Stand-in for the ObmeZo update site: serves the files of one folder (current_version.txt
// and the files it lists).
using System;
using System.IO;
using System.Net;

namespace StandIns
{
    public class UpdateSite
    {
        private readonly string _folder;

        public UpdateSite(string folder)
        {
            _folder = folder;
        }

        public void Handle(HttpListenerContext ctx)
        {
            string name = Path.GetFileName(Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath));
            string path = Path.Combine(_folder, name);
            Console.WriteLine("Update site: GET {0}", ctx.Request.Url.AbsolutePath);
            if (name.Length > 0 && File.Exists(path))
                StandInServer.Reply(ctx, 200, "application/octet-stream", File.ReadAllBytes(path));
            else
                StandInServer.Reply(ctx, 404, "text/plain", "Not found");
        }
    }
}

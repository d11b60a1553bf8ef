// Stand-in for the ObmeZo gift-certificate web API: takes the form field xmlq holding a
// <GiftAPI> request, checks OrgID and OrgPassword, hands out the pending certificates of its
// data file and records what the plug-in reports back.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Web;
using System.Xml;

namespace StandIns
{
    public class GiftApi
    {
        private readonly XmlDocument _data = new XmlDocument();
        private readonly string _orgId;
        private readonly string _orgPassword;

        /// <summary>Each request received: action, then Param, Param2 and Param3.</summary>
        public readonly List<string[]> Received = new List<string[]>();

        public GiftApi(string dataFile, string orgId, string orgPassword)
        {
            _data.Load(dataFile);
            _orgId = orgId;
            _orgPassword = orgPassword;
        }

        public void Handle(HttpListenerContext ctx)
        {
            string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
            XmlDocument request = new XmlDocument();
            request.LoadXml(HttpUtility.ParseQueryString(body)["xmlq"]);
            string answer;
            lock (this)
            {
                answer = Answer(request.DocumentElement);
            }
            StandInServer.Reply(ctx, 200, "text/xml; charset=utf-8", answer);
        }

        private static string Value(XmlNode node, string name)
        {
            XmlElement e = node[name];
            return e == null ? "" : e.InnerText;
        }

        private string Answer(XmlElement request)
        {
            string action = Value(request, "Action");
            string[] call = { action, Value(request, "Param"), Value(request, "Param2"), Value(request, "Param3") };
            Received.Add(call);
            Console.WriteLine("ObmeZo API: {0} {1} {2} {3}", call);

            if (Value(request, "OrgID") != _orgId) return Error("OrgID");
            if (Value(request, "OrgPassword") != _orgPassword) return Error("OrgPassword");

            switch (action)
            {
                case "GetGiftCertificates":
                    StringBuilder list = new StringBuilder("<ObmeZoResponse><GiftCertificates>");
                    foreach (XmlElement gc in _data.SelectNodes("/GiftCertificates/GiftCertificate[not(@done)]"))
                    {
                        list.Append(gc.OuterXml);
                        gc["Attempts"].InnerText = (int.Parse(gc["Attempts"].InnerText) + 1).ToString();
                    }
                    return list.Append("</GiftCertificates></ObmeZoResponse>").ToString();
                case "AddGiftCertificate":
                    foreach (XmlElement gc in _data.SelectNodes("/GiftCertificates/GiftCertificate"))
                    {
                        if (gc["Gift"].InnerText == call[1]) gc.SetAttribute("done", "true");
                    }
                    return "<ObmeZoResponse/>";
                case "DuplicateGiftCertificate":
                case "ErrorAddClient":
                case "ErrorAddRecipient":
                case "ErrorAddGiftCertificate":
                    return "<ObmeZoResponse/>";
                default:
                    return Error("Action");
            }
        }

        private static string Error(string location)
        {
            return string.Format("<ObmeZoResponse><Error><ErrorLocation>{0}</ErrorLocation></Error></ObmeZoResponse>", location);
        }
    }
}

// Stand-in for the Elvetia SDK web service. It speaks the client's wire format (SdkWire),
// checks Logon against its settings, keeps what the Put calls send (read with the project's own
// Elvetia.SDK.Objects) and answers from it the calls that the plug-in reads. The vendor's back
// office is not rebuilt: every other call gets a plain answer made from its request, and credit
// cards are declined.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using Elvetia.SDK.Client;
using Elvetia.SDK.Objects;

namespace StandIns
{
    public class ElvetiaSdk
    {
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

        private readonly string _user;
        private readonly string _password;
        private readonly HashSet<string> _sessions = new HashSet<string>();
        private readonly Dictionary<int, object> _records = new Dictionary<int, object>();
        private int _lastId;

        public ElvetiaSdk(string user, string password)
        {
            _user = user;
            _password = password;
        }

        public void Handle(HttpListenerContext ctx)
        {
            string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
            XDocument request = XDocument.Parse(SdkWire.ReadRequest(body));
            XElement call = request.Root.Element(Soap + "Body").Elements().First();
            Console.WriteLine("Elvetia SDK: {0}", call.Name.LocalName);
            string envelope;
            try
            {
                lock (this)
                {
                    envelope = Answer(request.Root.Element(Soap + "Header"), call);
                }
            }
            catch (Exception e)
            {
                // A fault goes back as plain text: one line that holds "SoapException".
                XElement fault = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName),
                    new XElement(Soap + "Body", new XElement(Soap + "Fault",
                        new XElement("faultcode", "soap:Server"),
                        new XElement("faultstring", "System.Web.Services.Protocols.SoapException: " + e.Message),
                        new XElement("detail"))));
                StandInServer.Reply(ctx, 500, "text/xml; charset=utf-8", "<?xml version=\"1.0\" encoding=\"utf-8\"?>" + fault.ToString(SaveOptions.DisableFormatting));
                return;
            }
            StandInServer.Reply(ctx, 200, "text/xml; charset=utf-8", SdkWire.WriteAnswer(envelope));
        }

        private static string HeaderValue(XElement header, string name)
        {
            XElement value = header == null ? null : header.Descendants().FirstOrDefault(e => e.Name.LocalName == name);
            return value == null ? "" : value.Value;
        }

        private string Answer(XElement header, XElement call)
        {
            string name = call.Name.LocalName;
            MethodInfo method = typeof(SoapClient).GetMethod(name);
            if (method == null) throw new Exception("Unknown method " + name);
            if (HeaderValue(header, "ElvetiaGuid") == "") throw new Exception("Invalid elvetia GUID");

            XElement[] given = call.Elements().ToArray();
            Func<string, XElement> arg = n => given.FirstOrDefault(e => e.Name.LocalName == n);
            string session = null;
            object result;

            if (name == "Logon")
            {
                bool ok = arg("User").Value == _user && arg("Password").Value == _password;
                if (ok)
                {
                    session = Guid.NewGuid().ToString();
                    _sessions.Add(session);
                }
                result = ok;
            }
            else
            {
                if (!_sessions.Contains(HeaderValue(header, "SessionId"))) throw new Exception("The session is not valid. Please logon.");
                if (name == "LogOff")
                {
                    _sessions.Remove(HeaderValue(header, "SessionId"));
                    result = true;
                }
                else
                {
                    result = Result(method, call, arg);
                }
            }
            return Envelope(call, result, method.ReturnType, session);
        }

        private object Result(MethodInfo method, XElement call, Func<string, XElement> arg)
        {
            string name = method.Name;
            Type returns = method.ReturnType;
            ParameterInfo record = method.GetParameters().FirstOrDefault(p => !IsPlain(p.ParameterType));
            object received = record == null ? null : Read(arg(record.Name), record.ParameterType);

            switch (name)
            {
                case "GetClientInfoByEmail":
                    return new XElement(name, _records.Where(r => r.Value is Client && ((Client)r.Value).EmailAddress == arg("email").Value)
                        .Select(r => new XElement("Clients", new XElement("iid", r.Key),
                            new XElement("cfirstname", ((Client)r.Value).FirstName), new XElement("clastname", ((Client)r.Value).LastName)))).ToString();
                case "GetGCInfoByGCNumber":
                    XElement info = new XElement(name);
                    foreach (KeyValuePair<int, object> r in _records.Where(r => r.Value is TransactionHeader))
                    {
                        TransactionHeader th = (TransactionHeader)r.Value;
                        for (int i = 0; i < th.GiftCertificates.Count; i++)
                        {
                            GiftCertificate gc = th.GiftCertificates[i];
                            if (gc.GiftCertificateNumber != arg("gcNumber").Value) continue;
                            info.Add(new XElement("GCInfo", new XElement("iid", r.Key * 100 + i + 1), new XElement("iheaderid", r.Key),
                                new XElement("ipurchby", gc.PurchasedByClientId), new XElement("ipurchfor", gc.PurchasedForClientId),
                                new XElement("norigamt", gc.OriginAmount), new XElement("iloginid", gc.EmployeeId), new XElement("iclientid", th.ClientId)));
                        }
                    }
                    return info.ToString();
                case "GetTransactionHeaderInfoById":
                    XElement heads = new XElement(name);
                    foreach (XElement id in XElement.Parse(arg("xmlIds").Value).Descendants("Id"))
                    {
                        object th;
                        if (!_records.TryGetValue((int)id, out th) || !(th is TransactionHeader)) continue;
                        heads.Add(new XElement("TransHead", new XElement("iid", (int)id), new XElement("cinvoiceno", string.Format("T{0:D6}", (int)id)),
                            new XElement("ndrawerid", ((TransactionHeader)th).DrawerId),
                            new XElement("tdatetime", ((TransactionHeader)th).TransactionDateTime.ToString("s")),
                            new XElement("iclientid", ((TransactionHeader)th).ClientId)));
                    }
                    return heads.ToString();
                case "CreditCardProcess":
                    CreditCardAuthorization declined = new CreditCardAuthorization();
                    declined.ReferenceNumber = "";
                    declined.ApprovalCode = "DECLINED";
                    return declined;
            }

            if (returns == typeof(string))
                return new XElement(name, call.Elements().Select(e => new XElement(e.Name.LocalName, e.HasElements ? (object)e.Elements() : e.Value))).ToString();
            if (returns == typeof(int) && received != null)
            {
                int id = ++_lastId;
                _records[id] = received;
                return id;
            }
            if (returns.IsValueType) return Activator.CreateInstance(returns);
            if (record != null && record.ParameterType == returns) return received;

            // A typed Get by id answers the record that a Put kept under that id.
            ParameterInfo key = method.GetParameters().First(p => p.ParameterType == typeof(int));
            int wanted = int.Parse(arg(key.Name).Value);
            object found;
            if (_records.TryGetValue(wanted, out found) && returns.IsInstanceOfType(found)) return found;
            throw new Exception(string.Format("There is no {0} with id {1}.", returns.Name, wanted));
        }

        private static bool IsPlain(Type t)
        {
            return t.IsPrimitive || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime);
        }

        private static object Read(XElement element, Type type)
        {
            XmlSerializer serializer = new XmlSerializer(type, new XmlRootAttribute(element.Name.LocalName) { Namespace = element.Name.NamespaceName });
            using (XmlReader reader = element.CreateReader())
                return serializer.Deserialize(reader);
        }

        private static XElement Write(object value, Type type, XName name)
        {
            XmlSerializer serializer = new XmlSerializer(type, new XmlRootAttribute(name.LocalName) { Namespace = name.NamespaceName });
            XDocument doc = new XDocument();
            using (XmlWriter writer = doc.CreateWriter())
                serializer.Serialize(writer, value);
            return doc.Root;
        }

        private static string Envelope(XElement call, object result, Type returns, string session)
        {
            XNamespace ns = call.Name.Namespace;
            string name = call.Name.LocalName;
            XElement answer = IsPlain(returns)
                ? new XElement(ns + (name + "Result"), result is bool ? XmlConvert.ToString((bool)result) : Convert.ToString(result, System.Globalization.CultureInfo.InvariantCulture))
                : Write(result, returns, ns + (name + "Result"));
            XElement envelope = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap.NamespaceName));
            if (session != null)
            {
                SessionInfo info = new SessionInfo();
                info.SessionId = session;
                XElement header = Write(info, typeof(SessionInfo), XName.Get("SessionInfo", "http://www.salonsuite.example/Elvetia.SDK"));
                envelope.Add(new XElement(Soap + "Header", header));
            }
            envelope.Add(new XElement(Soap + "Body", new XElement(ns + (name + "Response"), answer)));
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?>" + envelope.ToString(SaveOptions.DisableFormatting);
        }
    }
}

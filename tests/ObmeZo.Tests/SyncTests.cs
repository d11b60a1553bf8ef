using System;
using System.IO;
using System.Xml;
using Elvetia.SDK.Client;
using Elvetia.SDK.Objects;
using ObmeZo;
using ObmeZo.Xml;
using StandIns;
using Xunit;

public class SyncTests
{
    private static string Request(string password, string action, string parameters)
    {
        return "<GiftAPI><Version>1.0</Version><OrgID>1001</OrgID><OrgPassword>" + password + "</OrgPassword><GUID>00000000-0000-0000-0000-000000000000</GUID>" +
               "<Integration>Elvetia</Integration><Action>" + action + "</Action>" + parameters + "</GiftAPI>";
    }

    [Fact]
    public void ObmeZoSideHandsOutCertificatesRefusesAWrongPasswordAndTakesTheirTickets()
    {
        GiftApi api = new GiftApi(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GiftCertificates.xml"), "1001", "ob+me&zo");
        StandInServer server = new StandInServer(StandInServer.FreePort(), api.Handle);
        server.Start();
        string url = "http://127.0.0.1:" + server.Port + "/GiftAPI";
        try
        {
            XmlNodeList pending = new ObmeZoResponseXml(new HttpPost(url, Request("ob+me&amp;zo", "GetGiftCertificates", "")).PostResponse).doc
                .SelectNodes("/ObmeZoResponse/GiftCertificates/GiftCertificate");
            Assert.Equal(2, pending.Count);
            Assert.Equal("GC-5002", pending[1]["GiftID"].InnerText);
            Assert.Equal("Yes", pending[1]["AddRecipient"].InnerText);

            ObmeZoResponseXml refused = new ObmeZoResponseXml(new HttpPost(url, Request("wrong", "GetGiftCertificates", "")).PostResponse);
            Assert.Equal("OrgPassword", refused.error_loc);
            Assert.Null(refused.doc.DocumentElement);

            new HttpPost(url, Request("ob+me&amp;zo", "AddGiftCertificate", "<Param>5001</Param><Param2>T000002</Param2><Param3>2</Param3>"));
            pending = new ObmeZoResponseXml(new HttpPost(url, Request("ob+me&amp;zo", "GetGiftCertificates", "")).PostResponse).doc
                .SelectNodes("/ObmeZoResponse/GiftCertificates/GiftCertificate");
            Assert.Equal(1, pending.Count);
            Assert.Equal("1", pending[0]["Attempts"].InnerText);
            Assert.Equal(new[] { "AddGiftCertificate", "5001", "T000002", "2" }, api.Received[2]);
        }
        finally
        {
            server.Stop();
        }
    }

    [Fact]
    public void ElvetiaSideKeepsClientsAndTransactionsAsThePluginReadsThem()
    {
        StandInServer server = new StandInServer(StandInServer.FreePort(), new ElvetiaSdk("admin", "admin").Handle);
        server.Start();
        SoapClient sdk = Sdk.BehindKeyCheck("http://127.0.0.1:" + server.Port + "/sdk");
        try
        {
            Assert.True(sdk.Logon("admin", "admin"));
            Assert.False(new GetClientInfoByEmailXml(sdk.GetClientInfoByEmail("ann.baker@example.com")).ClientExists);

            Client purchaser = new Client();
            purchaser.LastName = "Baker";
            purchaser.FirstName = "Ann";
            purchaser.ZipCode = "62701";
            purchaser.PostalSortCode = "1234";
            purchaser.Sex = Enums.Sex.Unknown;
            purchaser.ConfirmationSequence = "HWEFCSA";
            purchaser.EmailAddress = "ann.baker@example.com";
            purchaser.ConfirmAppointments = true;
            int clientId = sdk.PutClient(purchaser);
            GetClientInfoByEmailXml found = new GetClientInfoByEmailXml(sdk.GetClientInfoByEmail("ann.baker@example.com"));
            Assert.True(found.ClientExists);
            Assert.Equal(clientId, found.ClientId);

            Client recipient = new Client();
            recipient.LastName = "Dunn";
            recipient.FirstName = "Carl";
            recipient.Sex = Enums.Sex.Unknown;
            recipient.EmailAddress = "carl.dunn@example.com";
            recipient.ReferralTypeId = 2;
            recipient.ReferredByClientId = clientId;
            int recipientId = sdk.PutClient(recipient);
            Assert.Equal(clientId, sdk.GetClient(recipientId).ReferredByClientId);

            TransactionHeader header = new TransactionHeader();
            header.ClientId = clientId;
            header.DrawerId = 3;
            header.TransactionDateTime = Convert.ToDateTime("2026-12-01T10:30:00");
            Elvetia.SDK.Objects.PaymentType payment = new Elvetia.SDK.Objects.PaymentType();
            payment.PaymentTypeId = 8;
            payment.Amount = 50m;
            header.PaymentTypes.Add(payment);
            GiftCertificate gift = new GiftCertificate();
            gift.GiftCertificateNumber = "GC-5001";
            gift.PurchasedForClientId = recipientId;
            gift.PurchasedByClientId = clientId;
            gift.Price = 50m;
            gift.OriginAmount = 50m;
            gift.AmountLeft = 50m;
            header.GiftCertificates.Add(gift);
            int headerId = sdk.PutTransaction(header);

            GetTransactionHeaderInfoByIdXml transaction = new GetTransactionHeaderInfoByIdXml(
                sdk.GetTransactionHeaderInfoById(string.Format("<IDList><Ids><Id>{0}</Id></Ids></IDList>", headerId)));
            Assert.False(string.IsNullOrEmpty(transaction.TicketNumber));
            Assert.Equal(3, transaction.DrawerId);
            Assert.Equal(Convert.ToDateTime("2026-12-01T10:30:00"), transaction.TransactionDateTime);

            GetGcInfoByGcNumberXml info = new GetGcInfoByGcNumberXml(sdk.GetGCInfoByGCNumber("GC-5001", true));
            Assert.True(info.GcExists);
            Assert.Equal(headerId, info.HeaderId);
            Assert.Equal(clientId, info.ClientId);
            Assert.Equal(50m, info.OriginalAmount);
            Assert.False(new GetGcInfoByGcNumberXml(sdk.GetGCInfoByGCNumber("GC-9999", true)).GcExists);
            Assert.True(sdk.LogOff());
        }
        finally
        {
            server.Stop();
        }
    }

    [Fact]
    public void LoggedPostsHideTheOrgPassword()
    {
        AppDomain.CurrentDomain.SetData("IS_DEBUG", false);
        string cwd = Environment.CurrentDirectory;
        object plugin = System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(BraneTor));
        Environment.CurrentDirectory = cwd;
        typeof(BraneTor).GetField("iniOrgPassword", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(plugin, "obmezo");
        string logged = (string)typeof(BraneTor).GetMethod("RedactPost", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
            .Invoke(plugin, new object[] { Request("obmezo", "GetGiftCertificates", "") });
        Assert.Contains("<OrgPassword>***</OrgPassword>", logged);
        Assert.DoesNotContain("obmezo", logged);
    }
}

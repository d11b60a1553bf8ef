/*
 * Parses an XML string and records whether a GetClientInfoByEmail/Clients element exists, along
 * with its iid.
 */
using System;
using System.Xml;
using ObmeZo.Logger;

namespace ObmeZo.Xml
{
  public class GetClientInfoByEmailXml
  {
    public bool ClientExists;
    public int ClientId;
    public GetClientInfoByEmailXml(string xmlFile)
    {
      try
      {
        XmlDocument xmlDoc = new XmlDocument();
        xmlDoc.XmlResolver = null;
        xmlDoc.LoadXml(xmlFile);
        XmlNodeList nodeList = xmlDoc.SelectNodes("/GetClientInfoByEmail/Clients");
        // With several Clients nodes, the last iid wins. On error the failure is logged and the
        // fields keep whatever was already set.
        foreach (XmlNode n in nodeList)
        {
          ClientId = Convert.ToInt32(n["iid"].InnerText);
          ClientExists = true;
        }
      }
      catch (Exception ex)
      {
        TextLogger.Log(LogLevel.Error, "The client could not be read: {0}", ex.Message);
      }
    }
  }
}

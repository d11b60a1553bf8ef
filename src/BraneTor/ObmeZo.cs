using System;
using System.Xml;
using System.Text;
using System.Threading;
using System.Collections;
using System.Net;
using System.IO;
using System.Text.RegularExpressions;


using System.Collections.Generic;

namespace ObmeZo
{
    public class HttpPost
	{
		private string _postResponse = null;
		
		private HttpPost()
		{}
		
		public HttpPost(string url, string xmlPayload) : this(url, xmlPayload, 100)
		{}
		
		public HttpPost(string url, string xmlPayload, int timeoutSeconds)
		{
			try
			{
				HttpWebRequest req = (HttpWebRequest)HttpWebRequest.Create(url);

				req.Timeout = (int)new TimeSpan(0, 0, timeoutSeconds).TotalMilliseconds;

				// Notice how we need the xmlq= part.
				string postData;
				postData = "xmlq=" + WebUtility.UrlEncode(xmlPayload);
				
				// Encode the parameters as form data:
				byte[] formData = Encoding.UTF8.GetBytes(postData);
				req.Method = "POST";
				req.ContentType = "application/x-www-form-urlencoded";
				req.ContentLength = formData.Length;

				// Add the post data to the web request
				Stream newStream = req.GetRequestStream();
				try
				{
					newStream.Write(formData, 0, formData.Length);
				}
				finally
				{
					newStream.Close();
				}

				HttpWebResponse response = (HttpWebResponse)req.GetResponse();

				StreamReader reader = null;
				try
				{
					reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8);
					_postResponse = reader.ReadToEnd();
				}
				finally
				{
					if (reader != null )
					{
						reader.Close();
					}
					response.Close();
				}
				
				Console.WriteLine("RESPONSE: " + _postResponse);
			}
			catch(Exception e)
			{
				ObmeZo.Logger.TextLogger.Log(Logger.LogLevel.Error, "The data could not be sent: {0}", e.Message);
			}

		}
		
		public string PostResponse
		{
			get{return _postResponse;}
		}
	}
}

////////////////////////////
// Namespace ObmeZo.Xml //
////////////////////////////
namespace ObmeZo.Xml {




    /// <summary>
	/// This class parses XML text holding transaction header information.
	/// </summary>
	public class GetTransactionHeaderInfoByIdXml
	{
		public string TicketNumber;
		public int DrawerId;
		public DateTime TransactionDateTime;

		public GetTransactionHeaderInfoByIdXml (string xmlFile)
		{
			try
			{
				// Read xml and put into the object array
				XmlDocument doc = new XmlDocument ();
				doc.LoadXml(xmlFile);
				
				XmlNodeList header = doc.SelectNodes("/GetTransactionHeaderInfoById/TransHead");

				foreach (XmlNode node in header)
				{
					TicketNumber = node["cinvoiceno"].InnerText;
					DrawerId = Convert.ToInt32(node["ndrawerid"].InnerText);
					TransactionDateTime = Convert.ToDateTime(node["tdatetime"].InnerText);
				}
			}
			catch(Exception e)
			{
				ObmeZo.Logger.TextLogger.Log(Logger.LogLevel.Error, "The transaction could not be read: {0}", e.Message);
			}
		}
	}

    /// <summary>
	/// This class parses XML response text and records the error location, if any.
	/// </summary>
	public class ObmeZoResponseXml
	{
		public string error_loc;
		public XmlDocument doc;

		/// <summary>
		/// Parses the xml text. Must be the entire XML text, not just a filepath.
		/// </summary>
		/// <param name="response"></param>
		public ObmeZoResponseXml (string response)
		{
			doc = new XmlDocument ();
			try
			{
				// Read xml and put into the object array
				doc.LoadXml(response);
			}
			catch
			{
				error_loc = "The response";
			}
			
			XmlNodeList error = doc.SelectNodes("/ObmeZoResponse/Error");

			foreach (XmlNode node in error)
			{
				error_loc = node["ErrorLocation"].InnerText;
			}

			if(error_loc != null)
			{
				doc = new XmlDocument ();
				ObmeZo.Logger.TextLogger.Log(Logger.LogLevel.Error, "{0} is invalid.", error_loc);
			}
		}
	}
}

///////////////////////////////
// Namespace ObmeZo.Logger //
///////////////////////////////

namespace ObmeZo.Logger
{
	// This is a utility class that facilitates the logging of data
	// to a text log file for each day.  Logs are kept a number of
	// days as set, default of 30.
	
	// The individual methods are as self-explanatory as possible.
	// The LogLevel is given as the first parameter of the .Log method
	// to indicate the severity level of the log we wish to record.
	// Entries below the minimum LogLevel are not written.

	public class TextLogger
	{
		// DefaultPrefix is the value that the prefix takes on in the
		// static constructor.  The prefix can be changed afterwards as well.
		// It should be kept short to keep log clutter down.
		//========== Change These VVVVVVVVVVVVVVVVVVVVVVVVVVVVVVVV ==========
		private static string _defaultPrefix = "ObmeZo";
		// Retention is the number of logfiles (days) to retain.
		// The retentionDays value can be changed post-instantiation,
		// too.
		private static int _retentionDays = 30;
		// LogLevel is the minimum needed logging level that we
		// wish to write to the log file.  Notice it is set to
		// Info as the default value.
		private static LogLevel _minLogLevel = LogLevel.Info;
		
		private static bool _enabled = false;
		private static bool _echoConsole = false;
		//========== Change These ^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^ ==========
		// This property defines the flush behavior.  The flush type can be changed at any time
		// within a session and takes effect on the next call to Log.
		private static FlushType _flushType = FlushType.AutoClose;
		//========== DO NOT Change These VVVVVVVVVVVVVVVVVVVVVVVVVVVV ==========
		static private string _prefix;
		static private string _logDir = Path.GetDirectoryName(Path.GetTempPath());

		// This regular expression defines a pattern match that logfiles
		// for this object abide by.  It is rebuilt whenever Prefix is set.
		static private string _logfileRegexPattern;
		static private Regex _logfileRegex;
		static private DateTime _nextHousekeeping = DateTime.MinValue;
		
		static private StreamWriter _writer = null;
		
		static private Queue _queue = null;  // Queue of messages pending until logging is enabled.
		//========== DO NOT Change These ^^^^^^^^^^^^^^^^^^^^^^^^^^^^ ==========

		// Statics constructor.
		static TextLogger()
		{
			// Whatever's in DefaultPrefix is what will be in Prefix after
			// instantiation.
			Prefix = _defaultPrefix;
		}
		
		// private empty constructor
		private TextLogger()
		{}
		
		// Properties section.
		
		public static string DefaultPrefix
		{
			get
			{
				return _defaultPrefix;
			}
			set
			{
				_defaultPrefix = value;
			}
		}

		public static bool EchoConsole
		{
			get
			{
				return _echoConsole;
			}
			set
			{
				_echoConsole = value;
			}
		}

		public static LogLevel LogLevel
		{
			get
			{
				return _minLogLevel;
			}
			set
			{
				_minLogLevel = value;
			}
		}

		public static int LogDays
		{
			get
			{
				return _retentionDays;
			}
			set
			{
				_retentionDays = value;
			}
		}

		public static bool Enabled
		{
			get
			{
				return _enabled;
			}
			set
			{
				_enabled = value;
				if (_enabled)
				{
					if (_queue != null)
					{
						EmptyQueue();
					}
				}
			}
		}

		public static string Prefix
		{
			get
			{
				return _prefix;
			}
			set
			{
				_prefix = value;
				
				// Automatically define a regex that reflects the new prefix
				// value.
				_logfileRegexPattern = string.Format(@".*{0}-\d{{6}}.log$", _prefix);
				_logfileRegex = new Regex(_logfileRegexPattern, RegexOptions.Compiled);
			}
		}

		// Detect the LogPath from the straight date.
		public static string LogPath
		{
			get
			{
				// Includes padded zeroes for month and day so sorted
				// filenames will have days in proper calendar order.
				return Path.Combine(_logDir, string.Format("{0}-{1:yyMMdd}.log", _prefix, DateTime.Now));
			}
		}

		public static string LogDir
		{
			get
			{
				return _logDir;
			}
			set
			{
				value = value.TrimEnd('\\');
				if(!Directory.Exists(value))
				{
					throw new DirectoryNotFoundException(string.Format(@"The directory {0} doesn't exist.", value));
				}
				_logDir = value;
			}
		}

		// Flush Type Behavior property defintion.
		public static FlushType FlushType
		{
			get
			{
				return _flushType;
			}
			set
			{
				_flushType = value;
			}
		}

		// Explicitly flushes the data to the log file.
		public static void Flush()
		{
			if (!_enabled) return;

			if (_writer != null)
			{
				_writer.Flush();
			}
		}

		// Closes the log file.
		public static void Close()
		{
			if(_writer != null)
			{
				_writer.Close();
				_writer = null;
			}
		}
		
		// Deletes the log file, and writes an entry stating so.
		public static void Reset()
		{
			if (!_enabled) return;

			Delete();
			Log(LogLevel.Info, "Log file reset.");
		}

		// Deletes the log file.
		public static void Delete()
		{
			if (!_enabled) return;

			string path = LogPath;
			Close();
			File.Delete(path);
		}

		private static void EmptyQueue()
		{
			if (!_enabled) return;
			Queue queue = _queue;
			_queue = null;
			while (queue.Count > 0)
			{
				object[] entry = (object[])queue.Dequeue();
				LogLevel logLevel = (LogLevel)entry[0];
				string s = (string)entry[1];
				Log(logLevel, "{0}", s);
			}
			queue.TrimToSize();
		}

		private static void Queue(LogLevel logLevel, string s)
		{
			if (_queue == null) _queue = new Queue();
			_queue.Enqueue(new object[] {logLevel, s});
		}

		// Here is the most vital method, the logging method.
		public static void Log(LogLevel logLevel, string format, params object[] arg)
		{
			try
			{
				Housekeeping();

				if (_enabled)
				{
					if (logLevel >= _minLogLevel)
					{
						string s;

						// Form the string for the log.
						s = string.Format("{0:HH:mm:ss} ", DateTime.Now);
						s += string.Format("[{0}]", logLevel.ToString()).PadRight(10);
						s += string.Format(format, arg);
						
						// Echo the console (off by default).
						if(_echoConsole)
						{
							Console.WriteLine(s);
						}

						// Write it out to the logfile.
						Open();
						_writer.WriteLine(s);

						// Flush the output to the write stream serialized to the disk if the Flush type is given as AutoFlush
						if (_flushType == FlushType.AutoFlush)
						{
							Flush();
						}
						//The underlying serialized stream is flushed when the StreamWriter is closed.
						else if (_flushType == FlushType.AutoClose)
						{
							Close();
						}
					} 
				}
				else
				{
					Queue(logLevel, string.Format(format, arg));
				}
			}
			catch
			{
				Close();
			}
		}
		
		// Internal use only.
		
		// Opens the log file.
		static private void Open()
		{
			if(!_enabled) return;

			if(_writer == null)
			{
				_writer = new StreamWriter(LogPath, true);
			}
		}
		
		// Dumps a logfile when it's beyond the retention days limit.  Also, does
		// the needed housekeeping of one housekeeping operation per day, at most.
		static private void Housekeeping()
		{
			if (!_enabled) return;

			if(DateTime.Now <= _nextHousekeeping)
			{
				return;
			}
			
			// First create an array list of logfile objects
			// that exist in the log directory.
			
			string[] filenames = Directory.GetFiles(_logDir);
			ArrayList logfileArrayList = new ArrayList();
			
			foreach (string path in filenames)
			{
				if(_logfileRegex.IsMatch(path))
				{
					logfileArrayList.Add(new Logfile(path));
				}
			}
			
			// Sort that list descending.
			logfileArrayList.Sort ();
			
			// Delete any and all logfiles that exist beyond the number of logfiles
			// retained as specified.
			for(int i = _retentionDays; i < logfileArrayList.Count; i ++)
			{
				Logfile logfile = (Logfile)logfileArrayList[i];
				logfile.Delete();
			}
			
			// Set the next housekeeping attempt to a day from now.
			_nextHousekeeping = DateTime.Now.AddDays(1);
		}
		
		// This is a little internal class that makes working with the filenames
		// easier and more understandable.  No need for anyone to access any
		// of this beyond TextLogger.
		private class Logfile : IComparable
		{
			private string path;
			public Logfile (string path)
			{
				this.path = path;
			}
			
			public void Delete ()
			{
				File.Delete(path);
			}
			
			public int CompareTo (object obj)
			{
				return ((Logfile)obj).path.CompareTo (this.path);
			}
		}
	}
}
namespace ObmeZo.Xml 
{
	// This is not the best class there could be, but it seems
	// to work for the time being, which is most important.
	public class GetGcInfoByGcNumberXml
	{
		public bool GcExists;
		public int HeaderId;
		public int PurchasedBy;
		public int PurchasedFor;
		public decimal OriginalAmount;
		public int LoginId;
		public int ClientId;
		
		public GetGcInfoByGcNumberXml (string xmlFile)
		{
			try
			{
				// Read xml and put into the object array
				XmlDocument doc = new XmlDocument ();
				doc.LoadXml(xmlFile);
				
				XmlNodeList gc = doc.SelectNodes("/GetGCInfoByGCNumber/GCInfo");

				foreach (XmlNode node in gc)
				{
					string id = node["iid"].InnerText;
					HeaderId = Convert.ToInt32(node["iheaderid"].InnerText);
					PurchasedBy = Convert.ToInt32(node["ipurchby"].InnerText);
					PurchasedFor = Convert.ToInt32(node["ipurchfor"].InnerText);
					OriginalAmount = Convert.ToDecimal(node["norigamt"].InnerText);
					LoginId = Convert.ToInt32(node["iloginid"].InnerText);
					ClientId = Convert.ToInt32(node["iclientid"].InnerText);
					GcExists = true;
				}
			}
			catch(Exception e)
			{
				ObmeZo.Logger.TextLogger.Log(Logger.LogLevel.Error, "The gift certificate information could not be read: {0}", e.Message);
			}
		}
	}
}

using System;
using System.Threading;
using System.Diagnostics;
using System.ServiceProcess;
using System.IO;
using System.Reflection;

namespace ObmeZo
{
	class DraraNex: System.ServiceProcess.ServiceBase
	{
		private string                   _plugin = "BraneTor";
		private bool                     _debug = false;
		private bool					 _stopped = true;
		private AppDomain                _ad;
		private Thread                   _workerThread;


		/// <summary>                                          
		/// Constructor for the ObmeZo service
		/// </summary>  
		public DraraNex()
		{
			ServiceName = "ObmeZo Service";
			EventLog.Source = "ObmeZo Service";
			EventLog.Log = "Application";
			CanStop = true;
			if (!EventLog.SourceExists("ObmeZo Service"))
				EventLog.CreateEventSource("ObmeZo Service", "Application"); 
		}

		private static void Main(string[] args)
		{
			// When started as a service, we need to set the directory to this well-known
			// directory or we will end up in c:\windows\system32

			if(Uri.IsWellFormedUriString(Assembly.GetExecutingAssembly().EscapedCodeBase, UriKind.Absolute))
            {
                Uri uri = new Uri(Assembly.GetExecutingAssembly().CodeBase);
                if(uri.IsFile)
                    Environment.CurrentDirectory = Path.GetDirectoryName(uri.LocalPath);
            }
			
			if (args.Length == 1 && args[0] == "uninstall")
			{
				DraraNexInstaller.UninstallHelper();
			}
			else if (args.Length == 1 && args[0] == "install")
			{
				DraraNexInstaller.InstallHelper();
			}
			else if (args.Length == 1 && args[0] == "start")
			{
				DraraNexInstaller.StartHelper();
			}
			else if (args.Length == 1 && args[0] == "stop")
			{
				DraraNexInstaller.StopHelper();
			}
			else if (args.Length == 1 && args[0] == "debug")
			{
				if (!DraraNexInstaller.ServiceStopped())
				{
					Console.WriteLine("Error: Please stop the service before runing in debug mode.");
					Console.ReadLine();
				}
				else
				{
					DraraNex myService = new DraraNex();
					myService._debug = true;
					myService.OnStart(null);
					myService._workerThread.Join();
					Console.WriteLine("Execution ended. Press [Enter] key...");
					Console.ReadLine();
				}
			}
			else
			{
				ServiceBase.Run(new DraraNex());
			}
		}
		
		protected override void OnStart(string[] args)
		{
			Stopped = false;
			_workerThread = new Thread(new ThreadStart(Start));
			_workerThread.Start();
		}

		protected override void OnStop()
		{  
			Stopped = true;
			
			// Give the thread some time to stop, and the domain to finish what it's 
			// doing -- shouldn't take too long, but there's no way to know...
			// The worker thread unloads and clears _ad on its own, so one copy is read per loop.
			int loopCount = 0;
			AppDomain ad;
			while (loopCount++ < 30 && (ad = _ad) != null)
			{
				try
				{
					if ((ad.GetData("IS_BUSY") as bool?) != true)
						break;
				}
				catch (AppDomainUnloadedException)
				{
					break;
				}
				Thread.Sleep(250);
			}
			_workerThread.Abort();
			_workerThread.Join(new TimeSpan(0, 0, 30));
		}
		
		private bool Stopped
		{
			set 
			{
				_stopped = value;
				if (_ad != null)
					_ad.SetData("IS_STOPPED", value);
			}
		}

		public void Start()
		{
			int loopCount = 0;
			while (!_stopped)
			{
				// We're debugging in a console, give the user a chance
				// to do things...	
				if (_debug)
				{
					if (++loopCount % 10 == 0)
					{
						Console.WriteLine("Run {0} loops. Press any key...", loopCount);
						Console.ReadLine();
					}
				}
				
				// Catch the exceptions, don't want the service to die...
				try
				{
					AppDomainSetup setup = new AppDomainSetup();
					setup.ShadowCopyFiles = true.ToString();
					setup.ApplicationBase = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
					_ad = AppDomain.CreateDomain("domain." + Guid.NewGuid().ToString(),
												 AppDomain.CurrentDomain.Evidence, 
												 setup);
					
					try
					{ 
						_ad.SetData("IS_STOPPED", _stopped);
						_ad.SetData("IS_DEBUG", _debug);
						_ad.SetData("IS_BUSY", false);
						_ad.SetData("FORCE_STOP", false);
						
						_ad.CreateInstanceFrom(Path.Combine(setup.ApplicationBase, _plugin + ".dll"), "ObmeZo." + _plugin);

						if ((bool)_ad.GetData("FORCE_STOP"))
						{
							throw new Exception(string.Format("The plugin {0} forced the service to stop. Please check the logs.",
															  _plugin));
						}
					}
					finally
					{
						AppDomain.Unload(_ad);
						_ad = null;
					}
				}
				catch (ThreadAbortException)
				{
					// OnStop aborts this thread: that is the stop itself, not a fatal error.
				}
				catch (Exception e) 
				{
					Stopped = true;
					Log(e);
					if (!_debug)
					{   
						// Can't stop it from within the service itself, depending on the run mode,
						// the host will get confused...
						Stop();
					}
					else
					{
						Console.WriteLine("{0}Fatal Exception: {1}", Console.Out.NewLine, e.Message);
						OnStop();
					}
				}
			}
		}

		private void Log(string message, EventLogEntryType type)
		{
			EventLog.WriteEntry(message, type);
		}
		private void Log(string message)
		{
			Log(message, EventLogEntryType.Information);
		}
		private void Log(Exception e)
		{
			Log(e.Message + "\n" + e.StackTrace, EventLogEntryType.Error);
		}
	}
}

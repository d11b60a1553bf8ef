using System;
using System.Configuration.Install;
using System.Reflection;
using System.ComponentModel;
using System.ServiceProcess;
using System.Collections;

/// <summary>
/// This class installs the service at runtime.
/// You still need to start the service manually from the same installer package or from the services control panel.
/// </summary>
namespace ObmeZo
{
	[RunInstaller(true)]
	public class DraraNexInstaller : Installer
	{
		public DraraNexInstaller()
		{
			//All this does is dynamically set the name and description of the service every time the DraraNex is instantiated.

			ServiceProcessInstaller processInstaller = new ServiceProcessInstaller();
			ServiceInstaller serviceInstaller = new ServiceInstaller();

			processInstaller.Account = ServiceAccount.LocalSystem;
			processInstaller.Username = null;
			processInstaller.Password = null;

			serviceInstaller.DisplayName = "ObmeZo Service";
			serviceInstaller.StartType = ServiceStartMode.Automatic;

			//must be the same as what was set in the service's constructor
			serviceInstaller.ServiceName = "ObmeZo Service";
			this.Installers.Add(processInstaller);
			this.Installers.Add(serviceInstaller);
		}
		public static void UninstallHelper()
		{
			_installHelper(false);
		}
		
		public static void InstallHelper()
		{
			_installHelper(true);
		}
		
		private static void _installHelper(bool install)
		{
			bool logToConsole = false;
			bool showCallStack = false;
			Assembly assembly = Assembly.GetEntryAssembly();

			string exeFile = assembly.GetName().Name + ".exe";
			string logFile = "";
					
			ArrayList arguments = new ArrayList();

			if (!install)
				arguments.Add("/uninstall");
			
			//installer uses word "Console" when string "console" was expected. Fixed that here.
			arguments.Add("/LogToConsole=" + logToConsole); 
			arguments.Add("/LogFile=" + logFile);
			arguments.Add("/ShowCallStack=" + showCallStack);
			arguments.Add(exeFile);
			
			try
			{
				ManagedInstallerClass.InstallHelper(
					(string[])arguments.ToArray(typeof(string)));
				
				Console.WriteLine("ObmeZo Service {0}.", install?"installed":"uninstalled");
			} 
			catch(Exception e) 
			{
				Console.WriteLine(e.Message);
			}
		}

		public static void StartHelper()
		{
			_serviceHelper(true);
		}

		public static void StopHelper()
		{
			_serviceHelper(false);
		}
		
		private static void _serviceHelper(bool start)
		{
			ServiceController sc = null;
			try
			{
				sc = new ServiceController("ObmeZo Service");
				if (start)
				{
					if (sc.Status == ServiceControllerStatus.Running ||
						sc.Status == ServiceControllerStatus.StartPending)
						Console.WriteLine("Serive already started.");
					else
					{
						Console.Write("Starting the service... ");
						sc.Start();
						sc.WaitForStatus(ServiceControllerStatus.Running, new TimeSpan(0, 1, 0));
						Console.WriteLine("Done!");
					}
				}
				else
				{
					if (sc.Status == ServiceControllerStatus.Stopped ||
						sc.Status == ServiceControllerStatus.StopPending)
						Console.WriteLine("Serive already stopped.");
					else
					{
						Console.Write("Stopping the service... ");
						sc.Stop();
						sc.WaitForStatus(ServiceControllerStatus.Stopped, new TimeSpan(0, 1, 0));
						Console.WriteLine("Done!");
					}
				}
				sc.Refresh();
			}
			catch (Exception e)
			{
				Console.WriteLine(e.Message);
			}
			finally
			{
				if (sc != null) sc.Dispose();
			}
		}
		
		public static bool ServiceStopped()
		{
			bool stopped = true;
			try
			{
				using (ServiceController sc = new ServiceController("ObmeZo Service"))
					stopped = sc.Status == ServiceControllerStatus.Stopped ||
							  sc.Status == ServiceControllerStatus.StopPending;
			}
			catch {}
			return stopped;
		}
	}
}

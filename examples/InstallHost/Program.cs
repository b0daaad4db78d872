using System;
using System.Collections;
using System.ComponentModel;
using System.Configuration.Install;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;

namespace InstallHost
{
	/// <summary>
	/// Does the part of Windows Installer that runs custom actions, and no more: loads an assembly,
	/// passes /Key=value parameters into Context.Parameters, raises the Before/After events around
	/// Install, Commit and Uninstall of each [RunInstaller(true)] class, and keeps the saved state
	/// between install and uninstall in assembly.InstallState beside the assembly. With
	/// /ProductCode=code, the assembly is recorded under that product in $VELVAVAN_PRODUCTS
	/// (~/.velvavan-products), where the msiexec stand-in finds what to uninstall.
	/// Usage: InstallHost.exe [/u] assembly.dll [/Key=value ...]
	/// </summary>
	public static class Program
	{
		public static int Main(string[] args)
		{
			bool uninstall = false;
			string assemblyPath = null;
			InstallContext context = new InstallContext();
			foreach (string arg in args)
			{
				if (arg == "/u")
					uninstall = true;
				else if (arg.StartsWith("/") && arg.Contains("="))
					context.Parameters[arg.Substring(1, arg.IndexOf('=') - 1)] = arg.Substring(arg.IndexOf('=') + 1);
				else
					assemblyPath = Path.GetFullPath(arg);
			}
			string statePath = Path.ChangeExtension(assemblyPath, ".InstallState");
			IDictionary state = uninstall && File.Exists(statePath) ? Load(statePath) : new Hashtable();
			foreach (Installer installer in Installers(assemblyPath, context))
			{
				if (uninstall)
					Uninstall(installer, state);
				else
					Install(installer, state);
			}
			if (uninstall)
			{
				File.Delete(statePath);
			}
			else
			{
				using (Stream file = File.Create(statePath))
					new BinaryFormatter().Serialize(file, state);
				Record(context.Parameters["ProductCode"], assemblyPath);
			}
			return 0;
		}

		/// <summary>
		/// Mono's Installer raises none of these events itself; Windows Installer's host does.
		/// </summary>
		public static void Install(Installer installer, IDictionary state)
		{
			Raise(installer, "OnBeforeInstall", state);
			installer.Install(state);
			Raise(installer, "OnAfterInstall", state);
			Raise(installer, "OnCommitting", state);
			installer.Commit(state);
			Raise(installer, "OnCommitted", state);
		}

		public static void Uninstall(Installer installer, IDictionary state)
		{
			Raise(installer, "OnBeforeUninstall", state);
			installer.Uninstall(state);
			Raise(installer, "OnAfterUninstall", state);
		}

		public static Installer[] Installers(string assemblyPath, InstallContext context)
		{
			ArrayList installers = new ArrayList();
			foreach (Type type in Assembly.LoadFrom(assemblyPath).GetTypes())
			{
				RunInstallerAttribute run = (RunInstallerAttribute) Attribute.GetCustomAttribute(type, typeof(RunInstallerAttribute));
				if (run != null && run.RunInstaller && typeof(Installer).IsAssignableFrom(type))
				{
					Installer installer = (Installer) Activator.CreateInstance(type);
					installer.Context = context;
					installers.Add(installer);
				}
			}
			return (Installer[]) installers.ToArray(typeof(Installer));
		}

		private static void Raise(Installer installer, string method, IDictionary state)
		{
			typeof(Installer).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(installer, new object[] { state });
		}

		private static IDictionary Load(string statePath)
		{
			using (Stream file = File.OpenRead(statePath))
				return (IDictionary) new BinaryFormatter().Deserialize(file);
		}

		private static void Record(string productCode, string assemblyPath)
		{
			if (string.IsNullOrEmpty(productCode))
				return;
			string products = Environment.GetEnvironmentVariable("VELVAVAN_PRODUCTS") ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".velvavan-products");
			Directory.CreateDirectory(products);
			File.AppendAllText(Path.Combine(products, productCode), assemblyPath + Environment.NewLine);
		}
	}
}

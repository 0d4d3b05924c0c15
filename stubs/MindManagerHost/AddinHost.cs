// Stand-in host: the host's part of loading an add-in. It creates the application object, creates
// the add-in class named by a ProgId (or full type name) from App.dll beside it, and calls the
// add-in's connect and shutdown methods in the host's order.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using Extensibility;
using Mindjet.MindManager.Interop;

namespace MindManagerHost
{
    public class AddinHost
    {
        public Application App { get; } = new Application();
        public IDTExtensibility2 AddIn { get; private set; }

        /// <summary>The add-in class whose ProgId or full name is progId, from App.dll next to the host.</summary>
        public static Type FindAddIn(string progId)
        {
            var asm = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.dll"));
            return asm.GetTypes().FirstOrDefault(t => t.FullName == progId ||
                t.GetCustomAttributes(typeof(ProgIdAttribute), false).Cast<ProgIdAttribute>().Any(p => p.Value == progId))
                ?? throw new TypeLoadException("No add-in class for " + progId);
        }

        /// <summary>Creates the add-in and connects it as at host start-up.</summary>
        public void Connect(string progId = "DALVETO.Connect")
        {
            AddIn = (IDTExtensibility2)Activator.CreateInstance(FindAddIn(progId));
            Array custom = new object[0];
            AddIn.OnConnection(App, ext_ConnectMode.ext_cm_Startup, this, ref custom);
            AddIn.OnStartupComplete(ref custom);
        }

        /// <summary>Disconnects the add-in as at host shut-down.</summary>
        public void Disconnect()
        {
            if (AddIn == null) return;
            Array custom = new object[0];
            AddIn.OnBeginShutdown(ref custom);
            AddIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
            AddIn = null;
        }
    }
}

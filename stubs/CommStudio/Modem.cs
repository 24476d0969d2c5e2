// Stand-in for the CommStudio comm-port library's modem types: the "modem" is a device reached over TCP at the address in COMMSTUDIO_MODEM.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace CommStudio.Connections
{
    public enum WaitMethod
    {
        Timeout
    }

    /// <summary>Modem link; Open connects to the modem named in COMMSTUDIO_MODEM (host:port).</summary>
    public class ModemConnection : Connection
    {
        public ModemConnection()
        {
        }

        public ModemConnection(IContainer container) : base(container)
        {
        }

        public void Open()
        {
            if (ModemInfo.Modems.Count == 0)
                throw new InvalidOperationException("No modem is installed: set " + ModemInfo.AddressVariable + " to host:port.");
            Open(ModemInfo.Modems[0].Name);
        }
    }

    /// <summary>The modems of this machine: the one device named by COMMSTUDIO_MODEM, if set.</summary>
    public class ModemInfo
    {
        internal const string AddressVariable = "COMMSTUDIO_MODEM";

        private ModemInfo(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        public override string ToString()
        {
            return Name;
        }

        public static ReadOnlyCollection<ModemInfo> Modems
        {
            get
            {
                List<ModemInfo> modems = new List<ModemInfo>();
                string address = Environment.GetEnvironmentVariable(AddressVariable);
                if (!string.IsNullOrEmpty(address))
                    modems.Add(new ModemInfo(address));
                return modems.AsReadOnly();
            }
        }
    }
}

// Stand-in for the service shell's BaseFramework.Compatibility (not in the code base): the system configuration of the
// machine's controller that 030's Cfg asks for the controller address, its FTP/SFTP credentials and its web page paths.
// The configuration is a plain XML file (ControllerConfiguration below): $BASEFRAMEWORK_SYSCONFIG, else
// SysConfig.xml beside the program. Without a file, the controller is this machine (127.0.0.1) with no versions.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

namespace BaseFramework
{
    /// <summary>Marks the namespace; the system configuration itself is in BaseFramework.Compatibility.</summary>
    public static class SysConfig
    {
        public const string DefaultControllerAddress = "127.0.0.1";
    }
}

namespace BaseFramework.Compatibility
{
    /// <summary>The controller's system configuration as the shell reads it.</summary>
    public static class SysConfigControllerCompatibilityManager
    {
        private static ControllerConfiguration? _configuration;

        /// <summary>The configuration file: $BASEFRAMEWORK_SYSCONFIG, else SysConfig.xml beside the program.</summary>
        public static string ConfigurationFile =>
            Environment.GetEnvironmentVariable("BASEFRAMEWORK_SYSCONFIG") is string path && path.Length > 0
                ? path
                : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SysConfig.xml");

        private static ControllerConfiguration Configuration => _configuration ??= Load(ConfigurationFile);

        /// <summary>The controller's network address.</summary>
        public static string Address
        {
            get => Configuration.Address;
            set => Configuration.Address = value;
        }

        /// <summary>The version entry of the named controller (empty name: the one entry for all controllers), or null.</summary>
        public static ControllerVersion? GetControllerVersionUsable(string controllerName)
        {
            return Configuration.Versions.FirstOrDefault(v => string.Equals(v.Controller ?? "", controllerName ?? "", StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>Reads the configuration file again.</summary>
        public static void Reload() => _configuration = Load(ConfigurationFile);

        private static ControllerConfiguration Load(string file)
        {
            if (!File.Exists(file))
            {
                return new ControllerConfiguration();
            }

            using (var stream = File.OpenRead(file))
            {
                return (ControllerConfiguration)new XmlSerializer(typeof(ControllerConfiguration)).Deserialize(stream);
            }
        }
    }

    /// <summary>The configuration file's root.</summary>
    [XmlRoot("SysConfig")]
    public class ControllerConfiguration
    {
        public string Address { get; set; } = BaseFramework.SysConfig.DefaultControllerAddress;

        [XmlElement("ControllerVersion")]
        public List<ControllerVersion> Versions { get; set; } = new List<ControllerVersion>();
    }

    /// <summary>One controller's version entry: file transfer accounts and the paths of its web pages.</summary>
    public class ControllerVersion
    {
        [XmlAttribute]
        public string? Controller { get; set; }

        public FileTransferAccount? Ftp { get; set; }

        public FileTransferAccount? SFtp { get; set; }

        [XmlElement("WebPage")]
        public List<WebPagePath> WebPages { get; set; } = new List<WebPagePath>();

        /// <summary>The path of the web page with this id, or null.</summary>
        public string? GetWebPagePath(string id) => WebPages.FirstOrDefault(p => p.Id == id)?.Path;
    }

    /// <summary>An FTP or SFTP account on the controller.</summary>
    public class FileTransferAccount
    {
        public string? User { get; set; }
        public string? Password { get; set; }
        public int Port { get; set; }
    }

    /// <summary>A web page of the controller by id.</summary>
    public class WebPagePath
    {
        [XmlAttribute]
        public string Id { get; set; } = "";

        [XmlAttribute]
        public string Path { get; set; } = "";
    }
}

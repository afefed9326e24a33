/*
 * Builds the launcher's settings once, on the first read of ConfigFile, by choosing one XML source
 * and then applying key=value pairs from the command line on top of it. The sources are tried in
 * order: a command-line argument ending in .config, then one ending in .exe (which loads the
 * matching .config beside it or fills in Exe, Title and Version), then Launcher.config in
 * BaseDirectory. If none applies, the settings switch to the About mode with help text. The
 * .config route, and the .exe route when that executable exists, rewrite CommandLine.Args to drop
 * the consumed argument.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Galvonia.Launcher.Models;
using Galvonia.Launcher.Utilities;
using NLog;

namespace Galvonia.Launcher.Services
{
    public static class ConfigService
    {
        private static readonly Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Every route combines names with this directory, and Path.Combine throws on null, so it
        /// must be assigned before ConfigFile is first read.
        /// </summary>
        public static string BaseDirectory;

        private static XmlConfigFile _configFile;

        public static XmlConfigFile ConfigFile
        {
            // The object is built lazily on first access and cached, so later changes to
            // BaseDirectory or CommandLine.Args no longer affect it.
            get { return _configFile ?? (_configFile = InitializeConfigFile()); }
        }

        private static XmlConfigFile InitializeConfigFile()
        {
            var config = new XmlConfigFile();

            // Load relevant config depending on:
            // 1. Priority of command line (launcher config, exe config)
            // 2. Hard-coded default launcher.config
            logger.Trace( "Loading Config" );

            var args = CommandLine.Args;
            if ( args != null && args.Any() )
            {
                logger.Trace( "Looking for config file from command line..." );
                // The suffix match ignores case, and only the first matching argument is loaded as
                // a file.
                var configFilename = args.FirstOrDefault( x => x.ToLower().EndsWith( ".config" ) );
                if ( configFilename != null )
                {
                    config = ParseConfigFilename( configFilename, config );
                    // Overrides are applied after the file is loaded, so a command-line value
                    // replaces the same element from the file. The config filename is in the list
                    // too, but it has no '=' and is skipped.
                    ParseCommandLineConfig( args, config );
                    CommandLine.Args = ( from s in args
                                         where s != configFilename
                                         select s ).ToArray();
                    return config;
                }

                logger.Trace( "Looking for config file from exe..." );
                var exeName = args.FirstOrDefault( x => x.ToLower().EndsWith( ".exe" ) );
                if ( exeName != null )
                {
                    // A missing executable produces the help-screen settings; otherwise its config
                    // is loaded or synthesized.
                    config = ParseExeConfigFile( args, exeName, config );
                    ParseCommandLineConfig( args, config );

                    return config;
                }
            }

            logger.Trace( "Looking for default launcher.config" );
            var defaultConfigPath = Path.Combine( BaseDirectory, "Launcher.config" );
            if ( File.Exists( defaultConfigPath ) )
            {
                config.LoadXmlFromFile( defaultConfigPath );
                ParseCommandLineConfig( args, config );
                return config;
            }

            // Oh no, we can't find anything! Load the default help information
            InitializeMissingConfig( config );
            // args is null when CommandLine.Args was never set, so an empty sequence is passed
            // here instead.
            ParseCommandLineConfig( args ?? Enumerable.Empty<string>(), config );

            return config;
        }

        /// <summary>
        /// Switches the settings to the About screen showing the runtime-command help. It is used
        /// whenever a named config, an executable or the default config cannot be found.
        /// </summary>
        private static void InitializeMissingConfig( XmlConfigFile i_Config )
        {
            logger.Trace( "!!WARNING!! Config file NOT found. Generating help screen" );
            i_Config.SetElementValue( "CurrentMode", ConfigurationModel.Mode.About );
            i_Config.SetElementValue( "AboutText", App.ShowHelpForRuntimeCommands() );
        }

        /// <summary>
        /// Treats each argument as a brace-wrapped, semicolon-separated list of key=value pairs and
        /// writes each pair as an element. It returns true if at least one pair was set. For
        /// example, {Title=Demo;Version=2} sets Title and Version, while a=b=c (three parts) and
        /// Launcher.config (one part) are skipped. Keys and values are not trimmed.
        /// </summary>
        public static bool ParseCommandLineConfig( IEnumerable<string> i_ConfigSettings, XmlConfigFile i_Config )
        {
            bool tmp = false;
            foreach ( var configSetting in i_ConfigSettings )
            {
                // Get rid of the leading/trailing {} and split along the delimiter
                var lines = configSetting.Trim( "{}".ToCharArray() ).Split( ";".ToCharArray() );
                foreach ( var line in lines )
                {
                    var setting = line.Split( "=".ToCharArray() );
                    if ( setting.Length == 2 )
                    {
                        logger.Trace( "Setting custom config arg: {0} = {1}", setting[ 0 ], setting[ 1 ] );
                        i_Config.SetElementValue( setting[ 0 ], setting[ 1 ] );
                        tmp = true;
                    }
                }
            }
            return tmp;
        }

        /// <summary>
        /// Resolves the name against BaseDirectory and loads it; a missing file yields the
        /// help-screen settings instead of an error.
        /// </summary>
        private static XmlConfigFile ParseConfigFilename( string i_ConfigFilename, XmlConfigFile i_Config )
        {
            string fullConfigPath = Path.Combine( BaseDirectory, i_ConfigFilename );
            if ( !File.Exists( fullConfigPath ) )
            {
                InitializeMissingConfig( i_Config );
                return i_Config;
            }

            i_Config.LoadXmlFromFile( fullConfigPath );
            return i_Config;
        }

        /// <summary>
        /// Locates the executable under BaseDirectory and loads the .config with the same base
        /// name. If there is none, Exe, Title (the file name without extension) and an empty
        /// Version are set directly. For BaseDirectory C:\Apps and Game.EXE, exeElement is
        /// C:\Apps\Game.EXE and the config looked for is c:\apps\game.config, because the whole
        /// path is lowercased before the extension is swapped.
        /// </summary>
        private static XmlConfigFile ParseExeConfigFile( IEnumerable<string> i_StartupArgs, string i_ExeName, XmlConfigFile i_Config )
        {
            string exeElement = Path.Combine( BaseDirectory, i_ExeName );
            if ( !File.Exists( exeElement ) )
            {
                InitializeMissingConfig( i_Config );
                return i_Config;
            }
            string exeConfigFileName = Path.Combine( BaseDirectory, exeElement.ToLower().Replace( ".exe", ".config" ) );

            if ( File.Exists( exeConfigFileName ) )
            {
                i_Config.LoadXmlFromFile( exeConfigFileName );
                // Exe is set after loading, so the resolved full path replaces any Exe element in
                // the file.
                i_Config.SetElementValue( "Exe", exeElement );
            }
            else
            {
                i_Config.SetElementValue( "Exe", exeElement );
                i_Config.SetElementValue( "Title", Path.GetFileNameWithoutExtension( exeElement ) );
                i_Config.SetElementValue( "Version", "" );
            }

            // Every argument equal to the first startup argument is removed; for Game.exe
            // {Title=X}, only {Title=X} remains.
            CommandLine.Args = ( from s in i_StartupArgs
                                 where s != i_StartupArgs.First()
                                 select s ).ToArray();
            return i_Config;
        }
    }
}

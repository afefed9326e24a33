// This tool's model classes are a fork of RalraNor.PcdmisAutomationHelper's class library: the interfaces,
// Element, AlignAction, BaseMethod, ControlPairsBase, ScanStrategy and the enums its files name from their missing
// namespaces (Models.Interfaces, Constants, Utilities, Helpers...) are RalraNor's, joined here; where a name is in both,
// this tool's own class is the one meant.
global using RalraNor.PcdmisAutomationHelper.Interfaces;
global using RalraNor.PcdmisAutomationHelper.ClassLibrary;
global using PcdmisAutomationHelper.GeoTolCommands;

/*
 * Holds three public string fields that stay null until something assigns them.
 */
using System;

namespace ScanLibCSharpNS
{
	public class CSMaestroMuid
	{
		public String productClass;
		
		public String id;
		
		public String crc;
		
		public CSMaestroMuid() {}
	
	}
}

/*
 * Assembly-level attribute that may be applied repeatedly, and its constructor discards the string
 * argument.
 */
using System;
namespace vc.cppcli.attributes.ad
{
	[AttributeUsage(AttributeTargets.Assembly, AllowMultiple = true)]
	class CppInlineNamespaceAttribute : Attribute
	{
		public CppInlineNamespaceAttribute(String s) { }
	}
}

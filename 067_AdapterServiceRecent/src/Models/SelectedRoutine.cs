/*
 * Holds one Name, kept in the base dictionary and serialized as an XML attribute.
 */
namespace Adapter.Service.Recent.Models {
	using System.Xml.Serialization;

	public class SelectedRoutine : SuperSimpleModelBase {
		[XmlAttribute]
		public string Name { get => Get<string>(); set =>Set(value); }
	}
}

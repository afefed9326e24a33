/*
 * Abstract alias of the v5 SimpleModelBase, serialized as a data contract with an empty namespace.
 */
using System;
using System.Runtime.Serialization;
using v5 = Cannoli.v5_0.Base.ViewModels.Simple;

namespace Cannoli.Base
{
	[Serializable]
	[DataContract(Namespace = "")]
	public abstract class SimpleModelBase : v5.SimpleModelBase
	{
	}
}

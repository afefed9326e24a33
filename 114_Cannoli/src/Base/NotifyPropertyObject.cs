/*
 * Keeps the old Cannoli.Base name working as an empty subclass of the v5 raw NotifyPropertyObject.
 */
using System;
using System.Runtime.Serialization;
using JetBrains.Annotations;

namespace Cannoli.Base
{
	[UsedImplicitly]
	[DataContract]
	[Serializable]
	[Obsolete("Use Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject instead", false)]
	public class NotifyPropertyObject : v5_0.Base.ViewModels.Raw.NotifyPropertyObject
	{
	}
}

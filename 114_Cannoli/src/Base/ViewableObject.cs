/*
 * An abstract old name that adds nothing to the v5 raw NotifyPropertyViewModel.
 */
using System;
using System.Runtime.Serialization;

namespace Cannoli.Base
{
	[Obsolete("Use Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel instead", false)]
	[DataContract]
	[Serializable]
	public abstract class ViewableObject : v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel
	{
	}
}

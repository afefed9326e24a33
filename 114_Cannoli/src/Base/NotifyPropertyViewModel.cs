/*
 * An empty subclass that keeps the Cannoli.Base name pointing at the v5 raw
 * NotifyPropertyViewModel.
 */
using System;
using System.Runtime.Serialization;
using JetBrains.Annotations;

namespace Cannoli.Base
{
	[Obsolete("Use Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel instead", false)]
	[UsedImplicitly]
	[DataContract]
	[Serializable]
	public class NotifyPropertyViewModel : v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel
	{
	}
}

/*
 * Contract for models that report errors through INotifyDataErrorInfo, keep messages per property
 * name, and validate one property or all of them.
 */
using Cannoli.v5_0.Commands;
using System.Collections.Generic;
using System.ComponentModel;

namespace Adapter.Service.FolderExplorer.Interfaces
{
	public interface ICanValidate : INotifyDataErrorInfo
	{
		Dictionary<string, List<string>> PropErrors { get; set; }
		RelayCommand<string> ValidateCommand { get; set; }
		void Validate(string i_PropertyName);
		void ValidateAllProps();
	}
}

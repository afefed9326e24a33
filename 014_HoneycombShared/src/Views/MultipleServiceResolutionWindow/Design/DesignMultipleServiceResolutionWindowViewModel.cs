/*
 * Design-time view model that fills the resolution window's application list with three
 * placeholder applications. Because the base Applications setter preselects the entry whose name
 * sorts last, the designer shows "Application 3" as selected.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Honeycomb.Shared.Views.MultipleServiceResolutionWindow.Design
{
    public class DesignMultipleServiceResolutionWindowViewModel : MultipleServiceResolutionWindowViewModel
    {
        public DesignMultipleServiceResolutionWindowViewModel()
        {
            Applications = new List<IAdapterApplication>
            {
                new App {Name = "Application 1"},
                new App {Name = "Application 2"},
                new App {Name = "Application 3"},
            };
        }

        /// <summary>
        /// Minimal stub where only Name is settable. Initialize and Terminate throw, and
        /// SupportedFileTypes and Identity stay null, so it is suitable only for display.
        /// </summary>
        private class App : IAdapterApplication
        {
            public string Name { get; set; }

            public Task Initialize(CancellationToken? i_CancellationToken = null,
                IProgress<IProgressProvider> i_Progress = null)
            {
                throw new System.NotImplementedException();
            }

            public Task Terminate(CancellationToken? i_CancellationToken = null,
                IProgress<IProgressProvider> i_Progress = null)
            {
                throw new System.NotImplementedException();
            }

            public IList<string> SupportedFileTypes { get; }
            public string Identity { get; }
        }
    }
}

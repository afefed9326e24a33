/*
 * Picks one adapter application of a requested type from several candidates and checks permissions
 * against the container's security tokens. ResolveAdapter keeps candidates that validate and
 * support the file, and returns the adapter if one is left. With several, it picks the one whose
 * default location holds the file, if that match is unique; otherwise it asks the user in a modal
 * window on the UI thread. It then terminates other validated adapters that share the chosen one's
 * identity. ActivateAdapter initializes one adapter after terminating the rest.
 */
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Application;
using Honeycomb.Shared.Views.MultipleServiceResolutionWindow;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Cannoli.Services.Services;

namespace Honeycomb.Shared
{
    public class MultipleServiceResolution : IMultipleServiceResolution
    {
        #region Fields

        private static readonly NLog.Logger Logger = NLog.LogManager.GetCurrentClassLogger();

        private readonly IDispatcherHelper _dispatcher;

        private readonly IHoneycombContainer _honeycombContainer;

        #endregion

        #region Constructors and Destructors

        public MultipleServiceResolution(IHoneycombContainer i_HoneycombContainer, IDispatcherHelper i_Dispatcher)
        {
            _honeycombContainer = i_HoneycombContainer;
            _dispatcher = i_Dispatcher;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Terminate is awaited on each other IAdapterTerminate adapter in turn, so a failure stops
        /// the loop and propagates.
        /// </summary>
        private async Task TerminateOtherAdapters<T>(
                IEnumerable<IAdapterApplication> i_Adapters, 
                IAdapterApplication i_DoNotTerminateAdapter, 
                CancellationToken? i_CancellationToken = null, 
                IProgress<IProgressProvider> i_Progress = null) where T : IAdapterApplication
        {
            var adaptersToBeTerminated = i_Adapters.Where(
                i_X => i_X != i_DoNotTerminateAdapter && i_X is IAdapterTerminate);
            foreach (var adapterApplication in adaptersToBeTerminated)
            {
                await ((IAdapterTerminate)adapterApplication).Terminate(i_CancellationToken, i_Progress);
            }
        }

        /// <summary>
        /// Returns false for an empty list, or when the adapter is absent or not
        /// IAdapterInitialize. Otherwise it terminates the others, then initializes this adapter
        /// and returns true.
        /// </summary>
        private async Task<bool> ActivateAdapter<T>(
                IEnumerable<IAdapterApplication> i_Adapters, 
                IAdapterApplication i_Adapter, 
                CancellationToken? i_CancellationToken = null,
                IProgress<IProgressProvider> i_Progress = null) where T : IAdapterApplication
        {
            if (!i_Adapters.Any())
            {
                return false;
            }

            if (i_Adapter != null)
            {
                var name = i_Adapter.Name;
            }
            var initedAdapter = false;
            if (i_Adapters.Contains(i_Adapter) && i_Adapter is IAdapterInitialize)
            {
                // Termination gets no token or progress; only Initialize can be cancelled or
                // report progress.
                await TerminateOtherAdapters<IAdapterApplication>(i_Adapters, i_Adapter, null, null);
                await ((IAdapterInitialize)i_Adapter).Initialize(i_CancellationToken, i_Progress);
                initedAdapter = true;
            }

            return initedAdapter;
        }

        public async Task<Tuple<bool, T>> ResolveAdapter<T>(IEnumerable<IAdapterApplication> i_Adapters, IFile i_File = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : IAdapterApplication
        {
            try
            {
                // The list is built once so the full set can be searched again after a choice.
                var list = i_Adapters.ToList();

                var app = list.OfType<T>()
                    .Where(i_X =>
                    {
                        try
                        {
                            // A check that throws is logged and counts as a failure.
                            return (!(i_X is IValidate validate) || validate.Validate(null, i_CancellationToken, i_Progress)) &&
                                   (i_File == null || Utility.IsFileTypeSupported(i_X, i_File));
                        }
                        catch (Exception e)
                        {
                            Logger.Error(e);
                            return false;
                        }
                    }).ToList();


                if (app.Count > 1)
                {

                    T selectedOne;
                    // Appending a backslash on both sides makes the match folder-exact. Location
                    // C:\Data matches file C:\Data\a.txt but not C:\Database\a.txt. With no file,
                    // filePath is a lone backslash.
                    var filePath = i_File?.FilePath + "\\";
                    var filteredApps = app.OfType<IApplicationDefaultItemLocations>().Where(i_X => i_X.GetDefaultItemLocations().Any(i_Y => filePath.StartsWith(i_Y.Location.TrimEnd('\\') + "\\"))).ToList();
                    if (filteredApps.Count == 1)
                    {
                        selectedOne = (T)filteredApps.First();
                    }
                    else
                    {
                        // Only a true dialog result returns the selection. Cancel, a missing view
                        // model or an exception give default(T).
                        selectedOne = WindowService.RunOnUi(() =>
                        {
                            try
                            {
                                var multipleResolutionWindow = new MultipleServiceResolutionWindow { Owner = WindowService.GetOwnerWindow() };
                                var multipleServiceResolutionWindowViewModel = multipleResolutionWindow.DataContext as MultipleServiceResolutionWindowViewModel;
                                if (multipleServiceResolutionWindowViewModel != null)
                                {
                                    multipleServiceResolutionWindowViewModel.Applications = app.OfType<IAdapterApplication>().ToList();
                                    var result = multipleResolutionWindow.ShowDialog();
                                    if (result != null && result.Value)
                                    {
                                        return (T)multipleServiceResolutionWindowViewModel.SelectedApplication;
                                    }
                                }
                            }
                            catch (Exception e)
                            {
                                Logger.Error(e);
                            }

                            return default(T);
                        });
                    }

                    if (selectedOne == null)
                    {
                        return new Tuple<bool, T>(false, default(T));
                    }

                    // Collects adapters from the unfiltered list that implement IValidate,
                    // validate and share the chosen Identity, including the chosen one itself.
                    var notSelectedApplications = list.Where(i_X =>
                    {
                        try
                        {
                            return i_X is IValidate validate && (validate.Validate(null, i_CancellationToken, i_Progress) && i_X.Identity == selectedOne.Identity);
                        }
                        catch (Exception e)
                        {
                            Logger.Error(e);
                            return false;
                        }
                    }).ToList();

                    // The others are terminated only when two or more share that identity; the
                    // chosen instance stays.
                    if (notSelectedApplications.Count > 1)
                    {
                        await TerminateOtherAdapters<IAdapterApplication>(notSelectedApplications, selectedOne, i_CancellationToken, i_Progress);
                    }

                    return new Tuple<bool, T>(true, selectedOne);
                }

                // A single candidate is returned without a dialog; no candidates gives (false,
                // default).
                if (app.Count == 1)
                {
                    return new Tuple<bool, T>(true, app.First());
                }

                return new Tuple<bool, T>(false, default(T));
            }
            catch (Exception e)
            {
                Logger.Error(e);
                return new Tuple<bool, T>(false, default(T));
            }
        }

        /// <summary>
        /// Returns true as soon as any non-null entry grants the permission for the container's
        /// tokens. An empty or all-null sequence gives false.
        /// </summary>
        public bool IsAllowableActivity(IEnumerable<IServiceSecurity> i_ServiceSecurities, IPermission i_Permission, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            foreach (var serviceSecurity in i_ServiceSecurities)
            {
                if (serviceSecurity != null)
                {
                    var serviceSecurityToken = serviceSecurity;
                    if (serviceSecurityToken.IsAllowableActivity(_honeycombContainer.SecurityTokens, i_Permission))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        #endregion
    }
}

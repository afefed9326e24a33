/*
 * View model for the embedded HTML help panel. On construction it announces itself through the
 * Mediator and listens for ShowHtmlEmbeddedControl messages. Each message clears the URL, then
 * either shows the panel with the message's title and address, or hides it when the payload is not
 * an HtmlEmbeddedControlInfo. Visibility changes reach the view only through the
 * OnContentVisibilityChanged callback, which the view must set.
 */
using System;
using System.Diagnostics;
using Cannoli.Base;
using Cannoli.Commands;
using Garrolor.Help.View.Mediator;
using Garrolor.Help.View.Models;

namespace Garrolor.Help.View.Views.HelpView
{
    public class HelpViewWebControlViewModel : DynamicStatusViewModelBase
    {
        #region Bindable Properties
        public string HelpHtmlUrl { get { return Get(() => HelpHtmlUrl); } set { Set(() => HelpHtmlUrl, value); } }
        public string Title { get { return Get(() => Title); } set { Set(() => Title, value); } }

        public RelayCommand CloseButton { get; set; }
        public RelayCommand ShowInWebBrowserButton { get; set; }

        public bool IsVisible
        {
            get { return Get(() => IsVisible); }
            set
            {
                Set(() => IsVisible, value);
                // The callback runs after every assignment, even an unchanged one, as long as a
                // handler is attached.
                if(OnContentVisibilityChanged != null)
                     OnContentVisibilityChanged(IsVisible);
            }
        } 

        #region Private Properties

        /// <summary>
        /// Logger for this class
        /// </summary>
        private static NLog.Logger HelpLogger { get; set; } = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// <para>This is called to handle the visibility of the control.</para>
        /// <para>This is required since this can only be raised when the property is changed.</para>
        /// </summary>
        public Action<bool> OnContentVisibilityChanged { get; set; } 

        #endregion
        #endregion

        #region Public Constructor
        public HelpViewWebControlViewModel()
        {
            // Notify to app that web control is instantiated.
            Mediator.NotifyColleagues<MediatorMessages>(MediatorMessages.WebControlCreated, true);
            Mediator.Register<MediatorMessages>(MediatorMessages.ShowHtmlEmbeddedControl, OnShowHelp);

            CloseButton = new RelayCommand(() => { IsVisible = false; });
            ShowInWebBrowserButton = new RelayCommand(OnShowInWebBrowser);
        }
        #endregion

        #region Private Methods
        private void OnShowInWebBrowser()
        {
            IsVisible = false;
            try
            {
                // The address is made absolute and any %23 is replaced with '#', so
                // page.htm%23topic opens as page.htm#topic. Failures are only logged.
                Process.Start(new Uri(HelpHtmlUrl).AbsoluteUri.Replace("%23", "#"));
            }
            catch (Exception exception)
            {
                HelpLogger.Trace("Garrolor.Help.Debug >>> Error showing in browser: " + exception.Message);
            }
        }

        private void OnShowHelp(object i_Obj)
        {
            // The URL is cleared and announced first, so a message without valid content leaves
            // the panel empty.
            HelpHtmlUrl = string.Empty;
            RaisePropertyChanged(()=>HelpHtmlUrl);

            var contentInfo = i_Obj as HtmlEmbeddedControlInfo;
            IsVisible = contentInfo != null;
            if(IsVisible)
            {
                Title = contentInfo?.Title;
                HelpHtmlUrl = contentInfo?.Uri;
            }
        }

        #endregion

    }
}

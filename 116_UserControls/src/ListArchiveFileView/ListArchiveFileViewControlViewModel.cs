/*
 * Coordinates three child view models for list, archive and file views, which Wire picks out by
 * type. Once wired, a list change is sent to the archive on IN_ListChanged, and archive
 * text-editor and display-graph changes go to the file view on IN_ContentChanged and
 * IN_ModeChanged. SetData feeds incoming values into these same paths according to their runtime
 * type. CreateSharedMediator gives this view model and all three children mediators with the same
 * id. The list and file column widths start at 420 pixels and Auto and notify on every change.
 */
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Interfaces.Enums;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;

using UserControls.BaseView;
using UserControls.DataIf;
using UserControls.ArchiveIf;
using UserControls.ArchiveView;
using UserControls.ListView;
using UserControls.FileView;

namespace UserControls.ListArchiveFileView
{
    public sealed class ListArchiveFileViewControlViewModel : ViewModelControlBase
    {
        protected override string ViewModelMediatorId => "ListArchiveFileViewControlViewModel";
        /// <summary>
        /// Private setters mean only Wire assigns the child view models, and each assignment raises
        /// a change notification.
        /// </summary>
        public ListViewControlViewModel ListViewModel
        {
            get => this.listViewViewModel;
            private set
            {
                this.listViewViewModel = value;
                this.NotifyChangedThis();
            }
        }
        internal ListViewControlViewModel listViewViewModel;
        public ArchiveViewControlViewModel ArchiveViewModel
        {
            get => this.archiveViewModel;
            private set
            {
                this.archiveViewModel = value;
                this.NotifyChangedThis();
            }
        }
        internal ArchiveViewControlViewModel archiveViewModel;
        public FileViewControlViewModel FileViewModel
        {
            get => this.fileViewModel;
            private set
            {
                this.fileViewModel = value;
                this.NotifyChangedThis();
            }
        }
        internal FileViewControlViewModel fileViewModel;
        /// <summary>
        /// Width setters notify so the bound grid columns resize as soon as a new value is set.
        /// </summary>
        public GridLength ListViewWidth { get => this.listViewWidth; set { this.listViewWidth = value; this.NotifyChangedThis(); } }
        internal GridLength listViewWidth;

        public GridLength FileViewWidth { get => this.fileViewWidth; set { this.fileViewWidth = value; this.NotifyChangedThis(); } }
        internal GridLength fileViewWidth;

        public ListArchiveFileViewControlViewModel()
        {
            // The list column starts fixed at 420 pixels, while the file column sizes itself to
            // its content.
            this.ListViewWidth = new GridLength(420, GridUnitType.Pixel);
            this.FileViewWidth = GridLength.Auto;
        }
        protected override void Loaded()
        {
        }
        protected override void UnLoaded()
        {
        }
        /// <summary>
        /// Entries are matched by runtime type, and null entries or other types are skipped. A
        /// later entry of the same type replaces the property, while the handlers added for the
        /// earlier one stay subscribed. The handlers, SetData and CreateSharedMediator use all
        /// three children, so Wire must have supplied each before they run.
        /// </summary>
        public void Wire(List<ViewModelControlBase> models)
        {
            foreach (var model in models)
            {
                if (model is ListViewControlViewModel lvcvm)
                {
                    this.ListViewModel = lvcvm;
                    this.ListViewModel.OnListChange += this.ListViewModel_OnListChange;
                }
                else if (model is ArchiveViewControlViewModel avcvm)
                {
                    this.ArchiveViewModel = avcvm;
                    this.ArchiveViewModel.OnTextEditorContentChanged += this.ArchiveViewModel_OnTextEditorContentChanged;
                    this.ArchiveViewModel.OnDisplayGraphChanged += this.ArchiveViewModel_OnDisplayGraphChanged;
                }
                else if (model is FileViewControlViewModel fvcvm)
                {
                    this.FileViewModel = fvcvm;
                }
            }
        }
        /// <summary>
        /// The boolean from the archive view is passed unchanged to the file view's IN_ModeChanged
        /// channel.
        /// </summary>
        private void ArchiveViewModel_OnDisplayGraphChanged(object sender, bool e)
        {
            this.FileViewModel.ViewModelMediator.Notify(FileViewControlViewModel.VMMChannel.IN_ModeChanged.ToString(), e);
        }
        private void ArchiveViewModel_OnTextEditorContentChanged(object sender, string e)
        {
            this.FileViewModel.ViewModelMediator.Notify(FileViewControlViewModel.VMMChannel.IN_ContentChanged.ToString(), e);
        }
        /// <summary>
        /// The sender is not used, which lets SetData call this handler with null.
        /// </summary>
        private void ListViewModel_OnListChange(object sender, ObservableCollection<IDataModel> e)
        {
            this.ArchiveViewModel.ViewModelMediator.Notify(ArchiveViewControlViewModel.VMMChannel.IN_ListChanged.ToString(), e);
        }
        /// <summary>
        /// The base mediator is created first, then each child gets the same id; this requires Wire
        /// to have run.
        /// </summary>
        public override void CreateSharedMediator(string mediatorId)
        {
            base.CreateSharedMediator(mediatorId);

            this.ListViewModel.CreateSharedMediator(mediatorId);
            this.ArchiveViewModel.CreateSharedMediator(mediatorId);
            this.FileViewModel.CreateSharedMediator(mediatorId);
        }
        /// <summary>
        /// Checks run in order and the first match wins. An IArchive goes to the archive's
        /// IN_FolderChanged, a list goes through the list-change path, a string through the
        /// text-editor path and a bool through the display-graph path. Anything else, including
        /// null, goes straight to the file view's IN_ContentChanged. For example SetData("abc")
        /// reaches the file view on IN_ContentChanged with "abc", the same channel the fallback
        /// uses.
        /// </summary>
        protected override void SetData(object obj)
        {
            if (obj is IArchive archive)
            {
                this.ArchiveViewModel.ViewModelMediator.Notify(ArchiveViewControlViewModel.VMMChannel.IN_FolderChanged.ToString(), archive);
            }
            else if (obj is ObservableCollection<IDataModel> oc)
            {
                this.ListViewModel_OnListChange(null, oc);
            }
            else if (obj is string s)
            {
                this.ArchiveViewModel_OnTextEditorContentChanged(null, s);
            }
            else if (obj is  bool b)
            {
                this.ArchiveViewModel_OnDisplayGraphChanged(null, b);
            }
            else
            {
                this.FileViewModel.ViewModelMediator.Notify(FileViewControlViewModel.VMMChannel.IN_ContentChanged.ToString(), obj);
            }
        }
    }
    /// <summary>
    /// Design-time counterpart that holds only the two column widths, with no child view models or
    /// wiring.
    /// </summary>
    internal sealed class ListArchiveFileViewControlViewModelDesign : ViewModelControlBase
    {
        protected override string ViewModelMediatorId => "ListArchiveFileViewControlViewModelDesign";
        public ListArchiveFileViewControlViewModelDesign()
        {
            // A 0.5 star width takes a proportional share of the space left after fixed and Auto
            // columns.
            this.ListViewWidth = new GridLength(0.5, GridUnitType.Star);

        }
        protected override void Loaded()
        {
        }
        protected override void UnLoaded()
        {
        }
        public GridLength ListViewWidth
        {
            get => this.listViewWidth;
            set
            {
                this.listViewWidth = value;
                this.NotifyChangedThis();
            }
        }
        internal GridLength listViewWidth;
        public GridLength FileViewWidth
        {
            get => this.fileViewWidth;
            set
            {
                this.fileViewWidth = value;
                this.NotifyChangedThis();
            }
        }
        internal GridLength fileViewWidth;

        /// <summary>
        /// Design data cannot be set; any SetData call throws NotSupportedException.
        /// </summary>
        protected override void SetData(object obj)
        {
            throw new NotSupportedException();
        }
    }
}

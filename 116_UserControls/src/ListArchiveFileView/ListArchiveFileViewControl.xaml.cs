/*
 * Code-behind that composes list, archive and file views; after building the XAML it hands the
 * three children's view models to its own view model's Wire, which connects them.
 * RegisterArchiveViewControlModel passes the archive view model of a given composite on to the
 * archive view control.
 */
using System.Collections.Generic;
using System.Windows;
using UserControls.DataIf;
using UserControls.ArchiveIf;
using UserControls.ListView;
using UserControls.ArchiveView;
using UserControls.FileView;
using UserControls.BaseView;

namespace UserControls.ListArchiveFileView
{
    public sealed partial class ListArchiveFileViewControl : ViewControlBase
    {
        public ListArchiveFileViewControl()
        {
            // Wire needs the child DataContexts, which exist only after InitializeComponent has
            // run.
            InitializeComponent();
            (this.DataContext as ListArchiveFileViewControlViewModel).Wire(new List<ViewModelControlBase>() { this.listViewControl.DataContext as ViewModelControlBase, this.archiveViewControl.DataContext as ViewModelControlBase, this.fileViewControl.DataContext as ViewModelControlBase });
        }
        public void RegisterArchiveViewControlModel(ListArchiveFileViewControlViewModel model)
        {
            this.archiveViewControl.RegisterArchiveViewControlModel(model.ArchiveViewModel);
        }
    }
}

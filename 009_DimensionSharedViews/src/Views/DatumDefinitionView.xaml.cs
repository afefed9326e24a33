/*
 * Exposes a help command and a datum definition view model as dependency properties for the view
 * to bind to. The code-behind adds no behaviour beyond loading its markup.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DimensionSharedViews.Models;

namespace DimensionSharedViews.Views
{
     /// <summary>
     /// Interaction logic for DatumDefinitionView.xaml
     /// </summary>
     public partial class DatumDefinitionView : UserControl
     {
         #region DependencyProperties

         /// <summary>
         /// Null until a caller binds or assigns a command.
         /// </summary>
         public static readonly DependencyProperty HelpCommandProperty =
             DependencyProperty.Register("HelpCommand", typeof(ICommand),
             typeof(DatumDefinitionView), new PropertyMetadata(null));

         /// <summary>
         /// Null by default, so the view has no model to show until one is assigned.
         /// </summary>
         public static readonly DependencyProperty DatumDefinitionViewModelProperty =
             DependencyProperty.Register("DatumDefinitionViewModel", typeof(DatumDefinitionViewModel),
             typeof(DatumDefinitionView), new PropertyMetadata(null));

        #endregion

       #region Properties
        public ICommand HelpCommand
        {
            get => (ICommand)GetValue(HelpCommandProperty);
            set => SetValue(HelpCommandProperty, value);
        }

        public DatumDefinitionViewModel DatumDefinitionViewModel
        {
            get => (DatumDefinitionViewModel)GetValue(DatumDefinitionViewModelProperty);
            set => SetValue(DatumDefinitionViewModelProperty, value);
        }
        #endregion

       #region Public Methods

         public DatumDefinitionView()
         {
             InitializeComponent();
        }
        #endregion
    }
}

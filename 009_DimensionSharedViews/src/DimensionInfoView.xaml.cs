/*
 * Hosts an editor for a list of dimension info formats, exposing the working list, a saved default
 * list and three outside commands as dependency properties, plus three commands of its own. The
 * internal commands edit the two lists in place with Clear and then Add, so the list objects a
 * binding holds stay the same. Recall and Reset then send a mediator notice keyed on
 * DimsionAxisCheckBehavior, because changing a List's contents raises no change notice that WPF
 * could pick up.
 */
using DimensionSharedViews.Behaviors;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using Cannoli.v4_0.Commands;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;

namespace DimensionSharedViews
{
    /// <summary>
    /// DimensionInfoView.xaml 的互動邏輯
    /// </summary>
    public partial class DimensionInfoView : UserControl
    {
        /// <summary>
        /// Both list properties default to a List created once in the metadata, and the commands
        /// below change whatever list is current rather than replacing it.
        /// </summary>
        public static readonly DependencyProperty FormatsProperty =

            DependencyProperty.Register("Formats", typeof(List<DimensionInfoFormatType>), typeof(DimensionInfoView),

                new PropertyMetadata(new List<DimensionInfoFormatType>()));

        public static readonly DependencyProperty DefaultFormatsProperty =

            DependencyProperty.Register("DefaultFormats", typeof(List<DimensionInfoFormatType>), typeof(DimensionInfoView),

                new PropertyMetadata(new List<DimensionInfoFormatType>()));

        public static readonly DependencyProperty OkCommandProperty =

            DependencyProperty.Register("OkCommand", typeof(ICommand), typeof(DimensionInfoView),

                new PropertyMetadata(null));

        public static readonly DependencyProperty CancelCommandProperty =

            DependencyProperty.Register("CancelCommand", typeof(ICommand), typeof(DimensionInfoView),

                new PropertyMetadata(null));

        /// <summary>
        /// An optional outside command that runs after the internal default command has saved the
        /// formats; when it is null, nothing more runs.
        /// </summary>
        public static readonly DependencyProperty DefaultCommandProperty =

            DependencyProperty.Register("DefaultCommand", typeof(ICommand), typeof(DimensionInfoView),

                new PropertyMetadata(null));

        public DimensionInfoView()
        {
            InitializeComponent();

            // Saves the working formats as the default: for example, Formats [A, B] makes
            // DefaultFormats [A, B]. DefaultCommand then runs only if it is set and its
            // CanExecute(null) returns true.
            InternalDefaultCommand = new RelayCommand(() =>
            {
                DefaultFormats.Clear();
                DefaultFormats.AddRange(Formats);

                if (DefaultCommand != null && DefaultCommand.CanExecute(null))
                {
                    DefaultCommand.Execute(null);
                }
            });

            // Restores the saved defaults into Formats; if DefaultFormats is empty, Formats ends
            // up empty too.
            RecallCommand = new RelayCommand(() =>
            {
                Formats.Clear();
                Formats.AddRange(DefaultFormats);
                DynamicViewModelBase.Mediator.NotifyColleagues(typeof(DimsionAxisCheckBehavior), null);
            });

            // Sets Formats to exactly one entry, Auto, whatever it held before.
            ResetCommand = new RelayCommand(() =>
            {
                Formats.Clear();
                Formats.Add(DimensionInfoFormatType.Auto);
                DynamicViewModelBase.Mediator.NotifyColleagues(typeof(DimsionAxisCheckBehavior), null);
            });
        }

        public List<DimensionInfoFormatType> Formats
        {
            get { return (List<DimensionInfoFormatType>)GetValue(FormatsProperty); }
            set { SetValue(FormatsProperty, value); }
        }

        public List<DimensionInfoFormatType> DefaultFormats
        {
            get { return (List<DimensionInfoFormatType>)GetValue(DefaultFormatsProperty); }
            set { SetValue(DefaultFormatsProperty, value); }
        }

        public ICommand OkCommand
        {
            get => (ICommand)GetValue(OkCommandProperty);
            set => SetValue(OkCommandProperty, value);
        }

        public ICommand CancelCommand
        {
            get => (ICommand)GetValue(CancelCommandProperty);
            set => SetValue(CancelCommandProperty, value);
        }

        public ICommand DefaultCommand
        {
            get => (ICommand)GetValue(DefaultCommandProperty);
            set => SetValue(DefaultCommandProperty, value);
        }

        public RelayCommand InternalDefaultCommand { get; set; }
        public RelayCommand RecallCommand { get; set; }
        public RelayCommand ResetCommand { get; set; }
    }
}

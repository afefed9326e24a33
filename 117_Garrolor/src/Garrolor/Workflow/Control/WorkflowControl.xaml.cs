/*
 * Hosts a workflow in a user control. Dependency properties set the title, the step container, the
 * progress dots and the button labels. On Loaded the control builds a WorkflowViewModel over
 * Container, makes it the DataContext and initializes the container. Exceptions from
 * InitializeComponent or from the load step are written to the console and shown in the
 * ErrorMessage text element instead of propagating. WorkflowViewModel is static, so the control
 * loaded most recently replaces it for every instance.
 */
using System.Windows;
using System.Windows.Controls;

namespace Garrolor.Workflow.Control
{
	public partial class WorkflowControl : UserControl
	{
		/// <summary>
		/// The static Get and Set pairs read and write these same registered properties on any
		/// DependencyObject, not only on a WorkflowControl.
		/// </summary>
		public static readonly DependencyProperty TitleProperty =
			DependencyProperty.Register("Title", typeof (string), typeof (WorkflowControl),
				new UIPropertyMetadata(string.Empty));

		[System.ComponentModel.Category("Garrolor Workflow")]
		[System.ComponentModel.Description("Title of the Workflow Control")]
		public string Title
		{
			get { return (string) GetValue(TitleProperty); }
			set { SetValue(TitleProperty, value); }
		}

		public static string GetWindowTitle(DependencyObject i_Obj)
		{
			return (string) i_Obj.GetValue(TitleProperty);
		}

		public static void SetWindowTitle(DependencyObject i_Obj, string i_Value)
		{
			i_Obj.SetValue(TitleProperty, i_Value);
		}

		/// <summary>
		/// If Container is still null when the control loads, the view model is built without a
		/// container and no Init runs.
		/// </summary>
		public static readonly DependencyProperty ContainerProperty =
			DependencyProperty.Register("Container", typeof (Interfaces.IWorkflowContainer), typeof (WorkflowControl),
				new UIPropertyMetadata(null));

		[System.ComponentModel.Category("Garrolor Workflow")]
		[System.ComponentModel.Description("Steps container of Workflow Control")]
		public Interfaces.IWorkflowContainer Container
		{
			get { return (Interfaces.IWorkflowContainer) GetValue(ContainerProperty); }
			set { SetValue(ContainerProperty, value); }
		}

		public static Interfaces.IWorkflowContainer GetContainer(DependencyObject i_Obj)
		{
			return (Interfaces.IWorkflowContainer) i_Obj.GetValue(ContainerProperty);
		}

		public static void SetContainer(DependencyObject i_Obj, Interfaces.IWorkflowContainer i_Value)
		{
			i_Obj.SetValue(ContainerProperty, i_Value);
		}


		/// <summary>
		/// This code reads HasProgress only in the Loaded handler, so ProgressControl's visibility
		/// is fixed at that point.
		/// </summary>
		public static readonly DependencyProperty HasProgressProperty =
			DependencyProperty.Register("HasProgress", typeof (bool), typeof (WorkflowControl),
				new UIPropertyMetadata(true));

		[System.ComponentModel.Category("Garrolor Workflow")]
		[System.ComponentModel.Description("Shows the progress as colored dots in the bottom bar")]
		public bool HasProgress
		{
			get { return (bool) GetValue(HasProgressProperty); }
			set { SetValue(HasProgressProperty, value); }
		}

		public static bool GetHasProgress(DependencyObject i_Obj)
		{
			return (bool) i_Obj.GetValue(HasProgressProperty);
		}

		public static void SetHasProgress(DependencyObject i_Obj, bool i_Value)
		{
			i_Obj.SetValue(HasProgressProperty, i_Value);
		}

		/// <summary>
		/// Labels replace the icons only when UseLabels is true and LabelBack, LabelNext and
		/// LabelFinish are all non-empty.
		/// </summary>
		public static readonly DependencyProperty UseLabelsProperty =
			DependencyProperty.Register("UseLabels", typeof (bool), typeof (WorkflowControl),
				new UIPropertyMetadata(false));

		[System.ComponentModel.Category("Garrolor Workflow")]
		[System.ComponentModel.Description("Allows to use custom labels for the buttons")]
		public bool UseLabels
		{
			get { return (bool)GetValue(UseLabelsProperty); }
			set { SetValue(UseLabelsProperty, value); }
		}

		public static readonly DependencyProperty LabelBackProperty =
			DependencyProperty.Register("LabelBack", typeof(string), typeof(WorkflowControl),
				new UIPropertyMetadata(string.Empty));

		[System.ComponentModel.Category("Garrolor Workflow")]
		[System.ComponentModel.Description("Label for the BACK button")]
		public string LabelBack
		{
			get { return (string)GetValue(LabelBackProperty); }
			set { SetValue(LabelBackProperty, value); }
		}

		public static string GetLabelBack(DependencyObject i_Obj)
		{
			return (string)i_Obj.GetValue(LabelBackProperty);
		}

		public static void SetLabelBack(DependencyObject i_Obj, string i_Value)
		{
			i_Obj.SetValue(LabelBackProperty, i_Value);
		}

        public static readonly DependencyProperty LabelNextProperty =
    DependencyProperty.Register("LabelNext", typeof(string), typeof(WorkflowControl),
        new UIPropertyMetadata(string.Empty));

		[System.ComponentModel.Category("Garrolor Workflow")]
        [System.ComponentModel.Description("Label for the NEXT button")]
		public string LabelNext
        {
			get { return (string)GetValue(LabelNextProperty); }
			set { SetValue(LabelNextProperty, value); }
        }

		public static string GetLabelNext(DependencyObject i_Obj)
		{
			return (string)i_Obj.GetValue(LabelNextProperty);
		}

		public static void SetLabelNext(DependencyObject i_Obj, string i_Value)
		{
			i_Obj.SetValue(LabelNextProperty, i_Value);
		}

        public static readonly DependencyProperty LabelFinishProperty =
  DependencyProperty.Register("LabelFinish", typeof(string), typeof(WorkflowControl),
      new UIPropertyMetadata(string.Empty));

		[System.ComponentModel.Category("Garrolor Workflow")]
        [System.ComponentModel.Description("Label for the NEXT button")]
		public string LabelFinish
        {
			get { return (string)GetValue(LabelFinishProperty); }
            set { SetValue(LabelFinishProperty, value); }
        }

		public static string GetLabelFinish(DependencyObject i_Obj)
		{
			return (string)i_Obj.GetValue(LabelFinishProperty);
		}

		public static void SetLabelFinish(DependencyObject i_Obj, string i_Value)
		{
			i_Obj.SetValue(LabelFinishProperty, i_Value);
		}


        /// <summary>
        /// Shared by every WorkflowControl instance; each Loaded pass overwrites it.
        /// </summary>
        public static Models.WorkflowViewModel WorkflowViewModel { get; set; }

		public WorkflowControl()
		{
			// ErrorMessage becomes visible only when InitializeComponent threw, and then shows
			// that exception's message.
			var l_Error = false;

			try
			{
				InitializeComponent();
			}
			catch(System.Exception i_Exception)
			{
				System.Console.WriteLine(i_Exception);
				ErrorMessage.Text = i_Exception.Message;
				l_Error = true;
			}

			ErrorMessage.Visibility = l_Error ? Visibility.Visible : Visibility.Collapsed;

			// Setup waits for Loaded so that Container and the label values set in markup or
			// through bindings have been applied. Loaded can fire again when the control re-enters
			// the visual tree, and each time a new view model is built and Init runs again.
			Loaded += WorkflowControl_Loaded;
		}

		private void WorkflowControl_Loaded(object sender, RoutedEventArgs e)
		{
			if (!(sender is WorkflowControl))
				return;
			

			var l_Error = false;

			try
			{
				ProgressControl.Visibility = HasProgress ? Visibility.Visible : Visibility.Collapsed;

				// The texts are copied even when labels end up unused; in that case the panels
				// keep their markup visibility.
				TextBack.Text = LabelBack;
				TextNext.Text = LabelNext;
				TextFinish.Text = LabelFinish;

				if(UseLabels && !string.IsNullOrEmpty(LabelBack) && !string.IsNullOrEmpty(LabelNext) && !string.IsNullOrEmpty(LabelFinish))
				{
					BackTextPanel.Visibility = Visibility.Visible;
					NextTextPanel.Visibility = Visibility.Visible;
					FinishTextPanel.Visibility = Visibility.Visible;

					// Hidden keeps the icons' layout space, unlike Collapsed.
					BackIcon.Visibility = Visibility.Hidden;
					NextIcon.Visibility = Visibility.Hidden;
					FinishIcon.Visibility = Visibility.Hidden;
				}

                // Building the view model wires Container to it and calls Load; the DataContext is
                // set before Init, so bindings are already attached when Init fills ActiveSteps.
                WorkflowViewModel = new Models.WorkflowViewModel(Container);
                
                DataContext = WorkflowViewModel;
				WorkflowViewModel.WorkflowContainer?.Init();
			}
			catch (System.Exception i_Exception)
			{
				System.Console.WriteLine(i_Exception);
				ErrorMessage.Text = i_Exception.Message;
				l_Error = true;
			}

			// Reset on every load, so a successful load also hides an error that the constructor
			// showed.
			ErrorMessage.Visibility = l_Error ? Visibility.Visible : Visibility.Collapsed;
		}
	}
}

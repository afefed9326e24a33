/*
 * Supplies a design-time view model whose container holds three sample steps, with Test2 marked
 * active. It uses the parameterless base constructor, so no commands or work model are wired.
 */
using System.Collections.ObjectModel;
using Garrolor.Workflow.Control.Interfaces;
using Garrolor.Workflow.Control.Models;

namespace Garrolor.Workflow.Control.Design
{
	public class DesignWorkflowViewModel : WorkflowViewModel
	{
		public DesignWorkflowViewModel()
		{
			WorkflowContainer = new WorkflowContainer
			{
				Steps = new ObservableCollection<IWorkflowStepView>
				{
					new WorkflowStep
					{
						Header = "Test1"
					},
					new WorkflowStep
					{
						Header = "Test2",
						IsActive = true
					},
					new WorkflowStep
					{
						Header = "Test3"
					}
				}
			};
		}
	}
}

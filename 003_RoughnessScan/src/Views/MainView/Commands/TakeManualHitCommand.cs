/*
 * Records a manual hit into the selected boundary point. It reads the machine position and takes
 * the active tip's orientation as the vector, or +Z when there is no sensor or tip. Unless the
 * view is in Cartesian mode, it converts to polar and writes the values into the selected item.
 * The view model then adjusts the other boundary items on the plane and redraws. Wire binds the
 * command to a MainViewModel and wraps it in a relay command that can always run.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RoughnessScan.Models;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Sensors;

namespace RoughnessScan.Views.MainView.Commands
{
	public class TakeManualHitCommand : ITakeManualHitCommand, IRelayCanExecuteParamCommand<object>
	{
		public MainViewModel ViewModel { get; set; }

		public void ExecuteCommand(object i_Param)
		{
			var machinePosition = ViewModel.OwnerCommand.readMachinePosition();
			var hitPoint = (VectorPoint)ViewModel.BoundaryPoints[ViewModel.BoundaryPointSelectedIndex].Clone();
			hitPoint.X = machinePosition.X;
			hitPoint.Y = machinePosition.Y;
			hitPoint.Z = machinePosition.Z;

			if (ViewModel.OwnerCommand.CommandManager.PartProgramManager.GetSensor(ViewModel.OwnerCommand) is ISensor sensor && sensor.ActiveTip != null)
			{
				hitPoint.I = sensor.ActiveTip.TipOrientation.X;
				hitPoint.J = sensor.ActiveTip.TipOrientation.Y;
				hitPoint.K = sensor.ActiveTip.TipOrientation.Z;
			}
			else
			{
				hitPoint.I = 0;
				hitPoint.J = 0;
				hitPoint.K = 1;
			}
			if (!ViewModel.UseCartCoordinates)
			{
				hitPoint.convertToPolar();
			}

			var boundaryItem = ViewModel.BoundaryPoints[ViewModel.BoundaryPointSelectedIndex];
			boundaryItem.X = hitPoint.X;
			boundaryItem.Y = hitPoint.Y;
			boundaryItem.Z = hitPoint.Z;
			boundaryItem.I = hitPoint.I;
			boundaryItem.J = hitPoint.J;
			boundaryItem.K = hitPoint.K;

			// Runs before the redraw so that the drawing shows the adjusted items.
			ViewModel.updateBoundaryItemsOnPlane(boundaryItem.getType(), snapOn:ViewModel.SnapOn);
			ViewModel.drawBoundaryObjects();

			switch (boundaryItem.getType())
			{
				case BoundaryItemTypeEnum.SupportPoint:
					ViewModel.BoundaryPointSelectedIndex = ViewModel.DirectionPointIndex;
					break;
				case BoundaryItemTypeEnum.DirectionPoint:
					ViewModel.BoundaryPointSelectedIndex = ViewModel.DirectionPointIndex;
					break;
				case BoundaryItemTypeEnum.StartPoint:
					ViewModel.BoundaryPointSelectedIndex = ViewModel.DirectionPointIndex;
					break;
				default:
					ViewModel.BoundaryPointSelectedIndex = 0;
					break;
			}
		}

		public bool CanExecuteCommand(object i_Param)
		{
			return true;
		}

		public IRelayCommand<object> Wire(IViewModel i_Vm)
		{
			// ExecuteCommand needs a MainViewModel; any other view model leaves ViewModel null.
			ViewModel = i_Vm as MainViewModel;

			return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
		}
	}
}

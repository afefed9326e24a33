/*
 * Lets the user pick start and end heights by clicking on the CAD model, cut the CAD into blade
 * sections at evenly spaced heights, preview them, and pass them to the edit-nominals view model.
 * A CAD click writes the part-coordinate Z into the settings, but only while one of the view
 * model's two pick flags is set. The cut button fills BladeSectionsInBuffer through
 * createSectionByCuttingCadAsync and draws each section. The add button converts that buffer to
 * local coordinates, names the sections and hands them over. While a cut is running, the add
 * button cancels it through the shared token source, and closing the window broadcasts the
 * settings.
 */
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using BladeScanRT.Messages;
using BladeScanRT.Models;
using BladeScanRT.Services;
using BladeScanRT.Views.EditNominalsView;
using DynamicViewModelBase = Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using PcdmisSettings;
using CytaVik.CustomCommands;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Cad;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;

namespace BladeScanRT.Views.AddNewSectionsView
{
    /// <summary>
    /// Interaction logic for AddNewSectionsView.xaml
    /// </summary>
    public partial class AddNewSectionsView : Window
    {
        /// <summary>
        /// Shared by the cut and add handlers: each cut replaces it with a fresh source, and the
        /// add handler cancels it while a cut is running.
        /// </summary>
        private CancellationTokenSource ctsCutCad = new CancellationTokenSource();

        public bool LockSectionViewer { get; set; } = true;

        public AddNewSectionsView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// DataContext is set before InitializeComponent, so the XAML bindings resolve against this
        /// view model from the start.
        /// </summary>
        public AddNewSectionsView(AddNewSectionsViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
            var mainWindow                                        = viewModel.EditNominalsViewModel.MainViewModel.MainWindow;
            mainWindow.CADSelected +=onCadSelected;
        }

        /// <summary>
        /// Ignores clicks unless a pick is armed. The picked point is moved into part coordinates
        /// and only its Z is kept as the height. The start pick is checked first, although the view
        /// model's setters never leave both flags set.
        /// </summary>
        private void onCadSelected(Point3 point, Point3 vector, ICADObject cadObjects)
        {
            var viewModel = (AddNewSectionsViewModel) DataContext;
            if (!viewModel.IsPickingStartHeight && !viewModel.IsPickingEndHeight) return;
            var pt = viewModel.EditNominalsViewModel.MainViewModel.OwnerCommand.getCadToPartTransform().TransformPointForward(point);
            if (viewModel.IsPickingStartHeight)
            {
                viewModel.AddNewSectionsSettings.StartHeight = pt.Z;
                viewModel.IsPickingStartHeight               = false;
            }
            else if (viewModel.IsPickingEndHeight)
            {
                viewModel.AddNewSectionsSettings.EndHeight = pt.Z;
                viewModel.IsPickingEndHeight               = false;
            }
            // Clears the CAD selection after a pick, so the clicked element does not stay
            // selected.
            unselectAllCadElements();
        }

        private void unselectAllCadElements()
        {
            var ownerCommand = ((AddNewSectionsViewModel) DataContext).EditNominalsViewModel.MainViewModel.OwnerCommand;
            ownerCommand.CommandManager.PartProgramManager.CADManager.CADElemsUnSelectAll(true);
        }

        /// <summary>
        /// Cuts Levels sections between the start and end heights, one at a time, checking for
        /// cancellation between sections.
        /// </summary>
        private async void ButtonCutCad_OnClick(object sender, RoutedEventArgs e)
        {
            var viewModel = (AddNewSectionsViewModel) DataContext;
            viewModel.OwnerCommand.updatePcdmisStatusBarMessage(Properties.Resources.MessageCuttingCadInProgress);
            viewModel.IsCuttingCad = true;
            Cursor = Cursors.Wait;
            // Drops the results of any earlier cut, so the buffer only holds this run's sections.
            viewModel.BladeSectionsInBuffer.Clear();
            
            var sectionNumber = Convert.ToInt32(viewModel.AddNewSectionsSettings.Levels);
            var startHeight = viewModel.AddNewSectionsSettings.StartHeight;
            var endHeight = 0.0;
            // With a single level the end height is ignored and the one section is cut at the
            // start height.
            if (sectionNumber > 1) endHeight = viewModel.AddNewSectionsSettings.EndHeight;
            var skewAngle = viewModel.AddNewSectionsSettings.SkewAngle;
            var maxDistance = viewModel.AddNewSectionsSettings.MaxDistance;
            var minDistance = viewModel.AddNewSectionsSettings.MinDistance;
            var radialZone = viewModel.AddNewSectionsSettings.RadialZone;
            AxisEnum nosePosition = (AxisEnum)viewModel.AddNewSectionsSettings.NosePosition;
            // A new source for each run, so a cancellation from an earlier run cannot stop this
            // one.
            ctsCutCad = new CancellationTokenSource();

            CadDrawService.ClearDraw(viewModel.OwnerCommand);
            // Example: start 10, end 40, 4 levels gives incr = 30/3 = 10 and heights 10, 20, 30,
            // 40. One level gives incr 0. Zero or fewer levels skip the loop, so the failure
            // message is shown.
            var incr = sectionNumber == 1 ? 0 : (endHeight - startHeight)/(sectionNumber - 1);
            for (var i = 0; i < sectionNumber; ++i)
            {
                // Cancellation is checked between sections; the token is also passed into each
                // cut.
                if (ctsCutCad.Token.IsCancellationRequested) break;
                var msg = string.Format(Properties.Resources.MessageCuttingCadSections, i + 1, sectionNumber);
                viewModel.OwnerCommand.updatePcdmisStatusBarMessage(msg);
                var section = await createSectionByCuttingCadAsync(startHeight + i * incr, skewAngle,  minDistance, maxDistance, radialZone, nosePosition, ctsCutCad.Token);
                if (section != null)
                {
                    // Each section is post-processed before it is drawn in orange and buffered.
                    section.UpdateNoseTailPointIndex();
                    section.UnifyVectorsDirection();
                    section.CorrectVectors();
                    CadDrawService.DrawSection(viewModel.OwnerCommand, section, Color.Orange, false);
                    viewModel.BladeSectionsInBuffer.Add(section);
                }
            }
            // An empty string clears the status bar when at least one section was cut; otherwise
            // the failure text is shown.
            var outMsg = viewModel.BladeSectionsInBuffer.Count > 0 ? "" : Properties.Resources.MessageFailedToCutCad;
            viewModel.OwnerCommand.updatePcdmisStatusBarMessage(outMsg);
            viewModel.IsCuttingCad = false;
            Cursor = Cursors.Arrow;
        }

        /// <summary>
        /// During a cut this button only cancels the cut. Otherwise it commits the buffered
        /// sections.
        /// </summary>
        private void ButtonAddSection_OnClick(object sender, RoutedEventArgs e)
        {
            var viewModel = (AddNewSectionsViewModel) DataContext;
            if (viewModel.IsCuttingCad)
            {
                ctsCutCad.Cancel();
                return;
            }
            Cursor = Cursors.Wait;
            viewModel.OwnerCommand.updatePcdmisStatusBarMessage(Properties.Resources.MessageAddSections);
            var tx = new BladeTransform(viewModel.OwnerCommand.CurrentAlignment);
            // The cut sections are in machine coordinates; they are converted to the current
            // alignment's local frame and replace the buffer.
            viewModel.BladeSectionsInBuffer = tx.DoTransform(TransformDirectionEnum.FROM_MACHINE_TO_LOCAL, viewModel.BladeSectionsInBuffer);
            // Cleared first, so addNewSections receives only this batch.
            viewModel.Sections.Clear();
            for (var i = 0; i < viewModel.BladeSectionsInBuffer.Count; i++)
            {
                var sec = viewModel.BladeSectionsInBuffer[i];
                // Each section gets a fresh name from the shared name creator and is marked
                // selected.
                sec.Name = viewModel.SectionNameCreator.CreateName();
                sec.Selected  = true;
                viewModel.Sections.Add(sec);
            }
            viewModel.EditNominalsViewModel.addNewSections(viewModel.Sections);
            // Emptying the buffer stops a second click from adding the same sections again.
            viewModel.BladeSectionsInBuffer.Clear();
            viewModel.OwnerCommand.updatePcdmisStatusBarMessage("");
            Cursor = Cursors.Arrow;
        }

        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            var viewModel = (AddNewSectionsViewModel)DataContext;
            // Sends the current settings with the ModelClose message, so listeners on the mediator
            // receive the values the user left in the window.
            DynamicViewModelBase.Mediator.NotifyColleagues(AddNewSectionsViewMessages.ModelClose, viewModel.AddNewSectionsSettings);
        }

        /// <summary>
        /// Returns the smaller of 0.1 and the user's tessellation setting: a setting of 0.05 gives
        /// 0.05, and 0.5 gives 0.1. If the setting cannot be read, it returns 0.1. An unparsable
        /// value makes double.Parse throw; both callers call this inside their try block, so that
        /// cut yields no section.
        /// </summary>
        private double getTessellationFactorValue()
        {
            var retVal     = 0.1;
            var settingKey = "OpenGL OptionsTessellationMultiplyValue";
            var settingVal = string.Empty;
            var reader     = new PcdmisSettingsReader();
            var r          = reader.ReadUserSetting(settingKey, ref settingVal, 0);
            if (!r) return retVal;
            var value = double.Parse(settingVal, CultureInfo.InvariantCulture);
            if (retVal > value) retVal = value;
            return retVal;
        }


        /// <summary>
        /// Cuts one section with no seed nose or tail points. It returns null when the generator
        /// finds no points or any exception is thrown.
        /// </summary>
        public async Task<BladeSection> createSectionByCuttingCadAsync(double sectionHeight, double skewAngle, double minDistance, double maxDistance, double radialZone, AxisEnum nosePosition, CancellationToken ct)
        {
            BladeSection retVal = null; 
            var viewModel                  = (AddNewSectionsViewModel) DataContext;
            // Refreshes the alignments before CurrentAlignment is read below.
            viewModel.OwnerCommand.getAlignmentsFromPartProgram();
            try
            {
                var tx                         = new BladeTransform(viewModel.OwnerCommand.CurrentAlignment);
                // Plane anchored at (0, 0, height) in local coordinates, with its normal tilted in
                // the XZ plane by the skew angle: skew 0 gives (0, 0, 1), a level cut, and skew 90
                // gives (1, 0, 0). It is then moved to machine coordinates for the generator.
                var sweepVector                = new BladeSectionPoint(0, 0, sectionHeight, Math.Sin(BladeMath.convertDegToRad(skewAngle)), 0, Math.Cos(BladeMath.convertDegToRad(skewAngle)));
                var finalSweepVector = tx.DoTransform(TransformDirectionEnum.FROM_LOCAL_TO_MACHINE, sweepVector);
                var generator = new BladeSectionPointsGenerator(viewModel.OwnerCommand.CommandManager.PartProgramManager.CADManager)
                {
                    PlaneAncher = finalSweepVector.Center,
                    PlaneVector = finalSweepVector.Vector,
                    MaxDistance = maxDistance,
                    MinDistance = minDistance, NosePointPosition = nosePosition, Unit = viewModel.OwnerCommand.Unit,
                    NosePoint = null,
                    TailPoint = null,
                    NoseEndType = SectionTypeEnum.NONE,
                    TailEndType = SectionTypeEnum.NONE,
                    RadialZone = radialZone,
                    TessellationFactor = getTessellationFactorValue(),
                };
                var points = await generator.generateAsync(ct);
                // A null or empty result leaves retVal null.
                if (points != null && points.Count > 0)
                {
                    // Both recorded nose/tail pairs are separate clones of the generator's nose
                    // and tail points. IsSkewed tolerates skews below 1e-5 degrees as zero, and
                    // both edge changes are zero here.
                    var sec = new BladeSection("NoName", sectionHeight)
                    {
                        IsSkewed    = Math.Abs(skewAngle) > 0.00001,
                        Points      = points,
                        
                        RecordedNosePoint1 = (BladeSectionPoint)generator.NosePoint.Clone(),
                        RecordedTailPoint1 = (BladeSectionPoint)generator.TailPoint.Clone(),
                        RecordedNosePoint2 = (BladeSectionPoint)generator.NosePoint.Clone(),
                        RecordedTailPoint2 = (BladeSectionPoint)generator.TailPoint.Clone(),
                        LEChange = 0,
                        TEChange = 0
                    };
                    retVal = sec;
                }
            }
            catch (Exception)
            {
                retVal = null;
            }

            return retVal;
        }

        /// <summary>
        /// Variant that seeds the generator with nose and tail points given in local coordinates,
        /// along with the end types. It returns the section plus the generator's nose and tail
        /// points. Each point slot is filled only when the matching seed was null. Unlike the other
        /// overload, it does not refresh the alignments first.
        /// </summary>
        public async Task<Tuple<BladeSection, BladeSectionPoint, BladeSectionPoint>> createSectionByCuttingCadAsync(double sectionHeight, double skewAngle, 
            double minDistance, double maxDistance, double radialZone, AxisEnum nosePosition, BladeSectionPoint initNosePoint, BladeSectionPoint initTailPoint,
            SectionTypeEnum noseEndType, SectionTypeEnum tailEndType, CancellationToken ct)
        {
            var retVal = new Tuple<BladeSection, BladeSectionPoint, BladeSectionPoint>(null, null, null);
            var viewModel                  = (AddNewSectionsViewModel) DataContext;
            try
            {
                var tx                         = new BladeTransform(viewModel.OwnerCommand.CurrentAlignment);
                var sweepVector                = new BladeSectionPoint(0, 0, sectionHeight, Math.Sin(BladeMath.convertDegToRad(skewAngle)), 0, Math.Cos(BladeMath.convertDegToRad(skewAngle)));
                var finalSweepVector = tx.DoTransform(TransformDirectionEnum.FROM_LOCAL_TO_MACHINE, sweepVector);
                // Seed points are converted to machine coordinates, the same frame as the cutting
                // plane.
                var generator = new BladeSectionPointsGenerator(viewModel.OwnerCommand.CommandManager.PartProgramManager.CADManager)
                {
                    PlaneAncher = finalSweepVector.Center,
                    PlaneVector = finalSweepVector.Vector,
                    MaxDistance = maxDistance,
                    MinDistance = minDistance, 
                    NosePointPosition = nosePosition, 
                    Unit = viewModel.OwnerCommand.Unit,
                    NosePoint = initNosePoint!=null ? tx.DoTransform(TransformDirectionEnum.FROM_LOCAL_TO_MACHINE, initNosePoint) : null,
                    TailPoint = initTailPoint != null ? tx.DoTransform(TransformDirectionEnum.FROM_LOCAL_TO_MACHINE, initTailPoint) : null,
                    NoseEndType = noseEndType, 
                    TailEndType = tailEndType, 
                    RadialZone = radialZone,
                    TessellationFactor = getTessellationFactorValue()
                };
                var points = await generator.generateAsync(ct);
                BladeSectionPoint noP = null, taP = null;
                if (points != null && points.Count > 0)
                {
                    var isSkewed = Math.Abs(skewAngle) > 0.00001;
                    // Leading and trailing edge changes are 3 mm, or 3 mm converted to inches when
                    // the unit is not millimetres.
                    var sec = new BladeSection("NoName", sectionHeight)
                    {
                        IsSkewed    = isSkewed,
                        Points      = points,

                        RecordedNosePoint1 = (BladeSectionPoint)generator.NosePoint.Clone(),
                        RecordedTailPoint1 = (BladeSectionPoint)generator.TailPoint.Clone(),
                        RecordedNosePoint2 = (BladeSectionPoint)generator.NosePoint.Clone(),
                        RecordedTailPoint2 = (BladeSectionPoint)generator.TailPoint.Clone(),
                        LEChange = viewModel.OwnerCommand.Unit == MEASUREMENT_UNITS.UNITS_MM ? 3.0 : BladeMath.convertMM2Inch(3.0),
                        TEChange = viewModel.OwnerCommand.Unit == MEASUREMENT_UNITS.UNITS_MM ? 3.0 : BladeMath.convertMM2Inch(3.0),
                    };
                    // A supplied seed is not echoed back; its slot stays null.
                    if (initNosePoint == null)
                    {
                        noP = (BladeSectionPoint)generator.NosePoint.Clone();
                    }

                    if (initTailPoint == null)
                    {
                        taP = (BladeSectionPoint)generator.TailPoint.Clone();
                    }
                    retVal = Tuple.Create(sec, noP, taP);
                }
            }
            catch (Exception)
            {
            }
            // On no points or any exception the tuple holds three nulls.
            return retVal;
        }
    }
}

namespace BladeScanRT.Views.AddNewSectionsView
{
    public class AddNewSectionsViewModel : NotifyPropertyViewModel
    {
        public CytaVik.CustomCommands.BladeScanRT OwnerCommand { get; }
        public EditNominalsViewModel EditNominalsViewModel { get; set; }
        public MEASUREMENT_UNITS Unit => OwnerCommand.Unit;

        public Behaviors.HelpTopicClass HelpTopic
        {
            get => Get<Behaviors.HelpTopicClass>();
            set => Set(value);
        }

        public ObservableCollection<BladeSection> Sections { get; set; } = new ObservableCollection<BladeSection>();
        /// <summary>
        /// Sections from the latest cut, still in machine coordinates, waiting for the add button.
        /// </summary>
        public BladeSections BladeSectionsInBuffer { get; set; } = new BladeSections();

        public bool IsCuttingCad
        {
            get => Get<bool>();
            set => Set(value);
        }
        public bool IsCutCadSectionBufferEmpty
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Setting either pick flag to true clears the other. Setting one to false leaves the other
        /// unchanged, so the cross-assignment cannot recurse.
        /// </summary>
        public bool IsPickingStartHeight
        {
            get => Get<bool>();
            set 
            {
                Set(value);
                if (value) IsPickingEndHeight = false;
            }
        }
        public bool IsPickingEndHeight
        {
            get => Get<bool>();
            set
            {
                Set(value);
                if (value) IsPickingStartHeight = false;
            }
        }

        public AddNewSectionsSettings AddNewSectionsSettings
        {
            get => Get<AddNewSectionsSettings>();
            set => Set(value);
        }

        public BladeSectionNameCreator SectionNameCreator { get; set; } = new BladeSectionNameCreator();

        public int DisplayPrecision
        {
            get => Get<int>();
            set => Set(value);
        }

        /// <summary>
        /// Without an owner command, the null-conditional leaves HelpManager null. Defaults are one
        /// level at height 0 with no skew, distances 0.1 to 1.0, radial zone 3.0 and nose position
        /// 1.
        /// </summary>
        public AddNewSectionsViewModel()
        {
            HelpTopic = new Behaviors.HelpTopicClass { Topic = 91053, HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager };

            AddNewSectionsSettings = new AddNewSectionsSettings()
            {
                NosePosition = 1,
                MinDistance = 0.1,
                MaxDistance= 1.0,
                RadialZone = 3.0,
                SkewAngle = 0,
                Levels = 1,
                StartHeight = 0,
                EndHeight = 0
            };
            IsCutCadSectionBufferEmpty = true;
        }

        /// <summary>
        /// Same defaults as the parameterless constructor, with the owner command supplying the
        /// help manager.
        /// </summary>
        public AddNewSectionsViewModel(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
            OwnerCommand = ownerCommand;
            HelpTopic = new Behaviors.HelpTopicClass { Topic = 91053, HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager };
            AddNewSectionsSettings = new AddNewSectionsSettings()
            {
                NosePosition = 1,
                MinDistance = 0.1,
                MaxDistance = 1.0,
                RadialZone = 3.0,
                SkewAngle = 0,
                Levels = 1,
                StartHeight = 0,
                EndHeight = 0
            };
            IsCutCadSectionBufferEmpty = true;

        }
    }
}

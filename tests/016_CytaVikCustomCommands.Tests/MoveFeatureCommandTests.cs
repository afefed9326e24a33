using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.MathTools;
using WAIToolkit.StandIn;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CytaVikCustomCommands.Tests
{
    public class MoveFeatureCommandTests
    {
        /// <summary>A part program with circle CIR1 (three hits), plane PLN1 (four hits) and its profile DIM1.</summary>
        private static HostCommandManager NewProgram(out MoveFeatureCommand command)
        {
            HostCommandManager manager = new HostCommandManager();
            // Features and hits each take two Point3 values. A typed reference such as
            // "CIR1.Hit[3]" moves to the first, while the Meas option in the dialog moves to the
            // second, as shown by Hit[3] giving (5, 20, 0) and Hit[2] giving (10.02, 25.01, 0).
            HostFeature circle = new HostFeature(manager, "CIR1", new Point3(10, 20, 0), new Point3(10.01, 20.02, 0));
            circle.DataPoints.Add(new HostPoint(new Point3(15, 20, 0), new Point3(15.01, 20.01, 0)));
            circle.DataPoints.Add(new HostPoint(new Point3(10, 25, 0), new Point3(10.02, 25.01, 0)));
            circle.DataPoints.Add(new HostPoint(new Point3(5, 20, 0), new Point3(4.99, 20, 0)));
            manager.Add(circle);
            // The plane has no second point, and its four hits are the points the profile's
            // deviations belong to, in the same order.
            HostFeature plane = new HostFeature(manager, "PLN1", new Point3(5, 5, 0), null);
            foreach (Point3 p in new[] { new Point3(0, 0, 0), new Point3(10, 0, 0), new Point3(10, 10, 0), new Point3(0, 10, 0) })
            {
                plane.DataPoints.Add(new HostPoint(p, null));
            }
            manager.Add(plane);
            HostDimension profile = new HostDimension(manager, "DIM1", 1100, -0.01, 0.01, plane);
            // Against the -0.01 and 0.01 passed above, hits 1 (0.02), 3 (0.015) and 4 (-0.03)
            // count as out of tolerance and hit 2 (-0.005) as within.
            profile.StoredDeviations.AddRange(new[] { 0.02, -0.005, 0.015, -0.03 });
            manager.Add(profile);
            command = (MoveFeatureCommand)manager.Create(new MoveFeatureCommandFactory(), MoveFeatureCommand.StaticCreationGUID);
            return manager;
        }

        /// <summary>
        /// Searches child controls at any depth; Single throws unless exactly one control has the
        /// name.
        /// </summary>
        private static T Find<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

        /// <summary>
        /// Walks the tree one level per path element, selecting each node before descending into
        /// its children, so the last element is left as the selected node.
        /// </summary>
        private static void Select(Form form, params string[] path)
        {
            TreeView tree = Find<TreeView>(form, "treeViewInputCommands");
            TreeNodeCollection nodes = tree.Nodes;
            foreach (string text in path)
            {
                TreeNode node = nodes.Cast<TreeNode>().Single(n => n.Text == text);
                tree.SelectedNode = node;
                nodes = node.Nodes;
            }
        }

        /// <summary>Point To on DIM1 with the given filter and method, set in the dialog and created.</summary>
        private static Form SetUpPointTo(MoveFeatureCommand command, string filter, string method)
        {
            Form dialog = ((IDialog)command).Dialog;
            dialog.Show();
            Find<RadioButton>(dialog, "radioButtonPointTo").Checked = true;
            Select(dialog, "DIM1");
            Find<RadioButton>(dialog, filter).Checked = true;
            Find<RadioButton>(dialog, method).Checked = true;
            Find<Button>(dialog, "buttonCreate").PerformClick();
            return dialog;
        }

        private static List<Point3> PointedAt(HostExecutionManager machine)
        {
            // Only custom commands with this command number count as Point To moves; any other
            // recorded request is ignored.
            return machine.Requests.Where(r => r.Kind == MachineRequestKind.CustomCommand
                    && r.CommandNumber == (uint)EXECUTE_CUSTOM_COMMANDS.ec_PCDMIS_40_CNC)
                .Select(r => new Point3(r.ParametersB[0], r.ParametersB[1], r.ParametersB[2])).ToList();
        }

        [Fact]
        public void MoveTo_MovesToTheMeasuredHitPickedInTheDialog()
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                manager.PartProgram.Settings.Set("MoveSpeed", 80.0);
                Form dialog = ((IDialog)command).Dialog;
                dialog.Show();
                Find<RadioButton>(dialog, "radioButtonMeas").Checked = true;
                Select(dialog, "CIR1", "Hit[2]");
                Find<Button>(dialog, "buttonCreate").PerformClick();

                command.DoExecute(manager.PartProgram.Execution);
                // Requests are read only after this wait, so queued execution has finished first.
                manager.PartProgram.Execution.WaitForAllObjectsToExecute();

                // Exactly one request is expected: the Move to the second point of hit 2, at the
                // MoveSpeed set in the program settings.
                MachineRequest move = Assert.Single(manager.PartProgram.Execution.Requests);
                Assert.Equal(MachineRequestKind.Move, move.Kind);
                Assert.Equal(new Point3(10.02, 25.01, 0), move.Point);
                Assert.Equal(80.0, move.Speed);
                dialog.Dispose();
            }
        }

        [Fact]
        public void MoveTo_MovesToTheReferenceTypedIntoTheCommand()
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                // Each assignment replaces the last, so "CIR1.Hit" has no effect. The two
                // executions yield hit 3's first point (5, 20, 0) and then PLN1's own first point
                // (5, 5, 0).
                command.ReferenceCommandId = "CIR1.Hit";
                command.ReferenceCommandId = "CIR1.Hit[3]";
                command.DoExecute(manager.PartProgram.Execution);
                command.ReferenceCommandId = "PLN1";
                command.DoExecute(manager.PartProgram.Execution);
                manager.PartProgram.Execution.WaitForAllObjectsToExecute();

                Assert.Equal(new[] { new Point3(5, 20, 0), new Point3(5, 5, 0) }, manager.PartProgram.Execution.Requests.Select(r => r.Point));
            }
        }

        [Fact]
        public void MoveTo_ATypedPolarPositionIsMovedToInCartesian()
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                Form dialog = ((IDialog)command).Dialog;
                dialog.Show();
                Find<RadioButton>(dialog, "radioButtonPolar").Checked = true;
                Find<TextBox>(dialog, "textBoxX").Text = "5";
                // In polar mode X is the radius and Y the angle in radians. Radius 5 at atan2(4,
                // 3) gives 5·cos = 3 and 5·sin = 4, while Z passes through as -1; all three are
                // compared to six decimals.
                Find<TextBox>(dialog, "textBoxY").Text = System.Math.Atan2(4, 3).ToString();
                Find<TextBox>(dialog, "textBoxZ").Text = "-1";
                Find<Button>(dialog, "buttonCreate").PerformClick();

                command.DoExecute(manager.PartProgram.Execution);
                manager.PartProgram.Execution.WaitForAllObjectsToExecute();

                Point3 target = Assert.Single(manager.PartProgram.Execution.Requests).Point;
                Assert.Equal(3, target.X, 6);
                Assert.Equal(4, target.Y, 6);
                Assert.Equal(-1, target.Z, 6);
                dialog.Dispose();
            }
        }

        [Fact]
        public void PointTo_PointsAtEachOutOfTolerancePointOfTheDimension()
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                Form dialog = SetUpPointTo(command, "radioButtonOutOfTolerance", "radioButtonNone");

                command.DoExecute(manager.PartProgram.Execution);

                // The out-of-tolerance hits 1, 3 and 4 map to the plane's first, third and fourth
                // points.
                Assert.Equal(new[] { new Point3(0, 0, 0), new Point3(10, 10, 0), new Point3(0, 10, 0) }, PointedAt(manager.PartProgram.Execution));
                dialog.Dispose();
            }
        }

        [Fact]
        public void PointTo_WithTheNextButtonStopsWhenTheProgressDialogIsCancelled()
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                Form dialog = SetUpPointTo(command, "radioButtonFilterAll", "radioButtonNextMove");
                List<string> shown = new List<string>();
                // A Windows Forms timer ticks through this thread's message loop, so its ticks run
                // while DoExecute waits on the prompt and act as the user.
                Timer user = new Timer { Interval = 50 };
                // The user presses Next on the first point's prompt and Cancel on the second's.
                user.Tick += (sender, e) =>
                {
                    Form prompt = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f is PointToExecutionDialog && f.Visible);
                    // Ticks that come before a prompt is visible do nothing.
                    if (prompt == null)
                    {
                        return;
                    }
                    // Keeps only the first line of the prompt's message.
                    shown.Add(Find<TextBox>(prompt, "textBoxExecutionMessage").Text.Split('\r', '\n')[0]);
                    // The first prompt gets Next and every later one gets Cancel.
                    Find<Button>(prompt, shown.Count == 1 ? "buttonNextMoveTo" : "buttonPointToCancel").PerformClick();
                };
                user.Start();

                command.DoExecute(manager.PartProgram.Execution);
                user.Stop();

                // The "All" filter gives four hits, and the cancel on the second prompt ends the
                // run there.
                Assert.Equal(new[] { "Now executing Point To hit 1 of 4", "Now executing Point To hit 2 of 4" }, shown);
                // Hits 1 and 2 were both pointed at, so each point is sent before its prompt is
                // answered.
                Assert.Equal(new[] { new Point3(0, 0, 0), new Point3(10, 0, 0) }, PointedAt(manager.PartProgram.Execution));
                dialog.Dispose();
            }
        }

        [Fact]
        public void Dialog_ListsFeaturesAndTheDimensionsPointsAndShowsPointToAgainWhenReopened()
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                Form dialog = SetUpPointTo(command, "radioButtonMinMax", "radioButtonDelay");

                // Showing the dialog again after Create must bring back the Point To and MinMax
                // choices.
                dialog.Show();

                Assert.True(Find<RadioButton>(dialog, "radioButtonPointTo").Checked);
                Assert.True(Find<RadioButton>(dialog, "radioButtonMinMax").Checked);
                TreeView tree = Find<TreeView>(dialog, "treeViewInputCommands");
                Assert.Equal(new[] { "CIR1", "PLN1", "DIM1" }, tree.Nodes.Cast<TreeNode>().Select(n => n.Text));
                // Under the dimension's node, MinMax lists hit 1 (the highest deviation) and hit 4
                // (the lowest), each deviation written to four decimals.
                Assert.Equal(new[] { "Hit[1] . Deviation(0.0200)", "Hit[4] . Deviation(-0.0300)" },
                    tree.Nodes[2].Nodes.Cast<TreeNode>().Select(n => n.Text));
                dialog.Dispose();
            }
        }

        /// <summary>
        /// Hits are 1-based. "In &amp; Out" yields hits 1 and 4 here, the highest and lowest
        /// deviations. "'n' Worst" orders by size of deviation, largest first (|-0.03| &gt; 0.02
        /// &gt; 0.015), and stops after nWorst.
        /// </summary>
        [Theory]
        [InlineData("All", 2, new[] { 1, 2, 3, 4 })]
        [InlineData("In & Out", 2, new[] { 1, 4 })]
        [InlineData("Out Of Tolerance", 2, new[] { 1, 3, 4 })]
        [InlineData("'n' Worst", 2, new[] { 4, 1 })]
        [InlineData("'n' Worst", 3, new[] { 4, 1, 3 })]
        public void FilteredPoints_FollowTheFilter(string filter, int nWorst, int[] expectedHits)
        {
            MoveFeatureCommand command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                HostDimension profile = (HostDimension)manager.GetCommand("DIM1");

                List<MoveFeatureCommand.DimensionPointDeviation> points = command.GetFilteredPointToPositions(profile, filter, nWorst);

                Assert.Equal(expectedHits, points.Select(p => p.Index));
            }
        }
    }
}

/*
 * Runs the move-set command against a host command manager and checks what it does: the machine
 * requests it sends, the points it reports, its drawing and its dialog commands. In each test the
 * command's moves are a JSON list of Move values, and an alignment from Shift turns their CAD
 * coordinates into part coordinates. Create must run before a test touches the command's
 * properties. The manager holds every piece of state and is disposed when each test ends.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using MoveSet.Models;
using Newtonsoft.Json;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;

namespace MoveSet.Tests
{
    public class MoveSetTests
    {
        // CAD to part: a shift by (100, 0, 0).
        private static HostAlignment Shift(HostCommandManager i_Manager)
        {
            // The 16 values form a row-major 4x4 matrix with the translation in the last column,
            // so (1, 2, 3) maps to (101, 2, 3).
            Transform cadToPart = new Transform(new[] { 1.0, 0, 0, 100, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1 });
            HostAlignment alignment = new HostAlignment(i_Manager, "A1", cadToPart, null);
            i_Manager.Add(alignment);
            return alignment;
        }

        private static CytaVik.CustomCommands.MoveSet Create(HostCommandManager i_Manager)
        {
            // The command is built without its dialog from the type's creation GUID and the name
            // MOVESET1. DoAfterDeserialization runs at once, before a test sets MoveList or reads
            // MovePoints.
            CytaVik.CustomCommands.MoveSet command = CommandWithoutDialog.Create<CytaVik.CustomCommands.MoveSet>(
                i_Manager, CytaVik.CustomCommands.MoveSet.StaticCreationGUID, "MOVESET1");
            command.DoAfterDeserialization();
            return command;
        }

        /// <summary>
        /// Moves are held as the JSON of a List&lt;Move&gt;. The tests deserialize MoveList back
        /// into the same form to check it.
        /// </summary>
        private static string List(params Move[] i_Moves) => JsonConvert.SerializeObject(i_Moves.ToList());

        [Fact]
        public void DoExecute_MovesToEachMoveInPartCoordinatesAtTheMoveSpeedAndSkipsOtherKinds()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                Shift(manager);
                // Set before the command runs, and each request it sends should carry this speed
                // of 30.
                manager.PartProgram.Settings.Set("MoveSpeed", 30.0);
                CytaVik.CustomCommands.MoveSet command = Create(manager);
                // The MoveIncrement in the middle is not executed. Only the two Move entries
                // become requests.
                command.MoveList = List(new Move(MoveTypeEnum.Move, 1, 2, 3), new Move(MoveTypeEnum.MoveIncrement, 9, 9, 9), new Move(MoveTypeEnum.Move, 4, 5, 6));

                command.DoExecute(manager.PartProgram.Execution);

                IList<MachineRequest> moves = manager.PartProgram.Execution.Requests;
                // Each point is its CAD value shifted by 100 in X through the alignment.
                Assert.Equal(new[] { new Point3(101, 2, 3), new Point3(104, 5, 6) }, moves.Select(r => r.Point));
                Assert.All(moves, r => Assert.Equal(30.0, r.Speed));
                // Every request must already be marked done when DoExecute returns.
                Assert.All(moves, r => Assert.True(r.Done));
            }
        }

        [Fact]
        public void MoveList_GivesThePartPointsOfItsMoves_AndUpdateCoordsRewritesItsMovesThroughTheCadTransformAndKeepsOtherKinds()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                Shift(manager);
                CytaVik.CustomCommands.MoveSet command = Create(manager);
                command.MoveList = List(new Move(MoveTypeEnum.Move, 1, 2, 3), new Move(MoveTypeEnum.MoveCircular, 7, 7, 7));
                // MovePoints holds only the Move kind, in part coordinates. (1, 2, 3) becomes
                // (101, 2, 3), and the circular entry is left out.
                Assert.Equal(new[] { new Point3(101, 2, 3) }, command.MovePoints);

                // This transform adds 10 to Y. UpdateCoords applies it only to the stored CAD
                // values of Move entries.
                command.UpdateCoords(new Transform(new[] { 1.0, 0, 0, 0, 0, 1, 0, 10, 0, 0, 1, 0, 0, 0, 0, 1 }), null, null);

                List<Move> stored = JsonConvert.DeserializeObject<List<Move>>(command.MoveList);
                // (1, 2, 3) is rewritten to (1, 12, 3). The circular entry keeps (7, 7, 7) and its
                // kind.
                Assert.Equal(new[] { new Point3(1, 12, 3), new Point3(7, 7, 7) }, stored.Select(m => m.toPoint3()));
                Assert.Equal(MoveTypeEnum.MoveCircular, stored[1].Type);
                // The part point is the new CAD point through the alignment: (1, 12, 3) plus 100
                // in X gives (101, 12, 3).
                Assert.Equal(new[] { new Point3(101, 12, 3) }, command.MovePoints);
            }
        }

        [Fact]
        public void ShowMovesToggle_SetsShowMoves()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                CytaVik.CustomCommands.MoveSet command = Create(manager);
                // The constructor's line after building the dialog: the command listens to its own values.
                command.Listener.Add((CommandDataChangedDelegate)Delegate.CreateDelegate(typeof(CommandDataChangedDelegate), command, "OnCommandDataChanged"));
                Toggle toggle = command.ShowMovesToggle;

                // The toggle is changed and then assigned back, so the change reaches the command
                // through the ShowMovesToggle setter. Index 0 gives false and index 1 gives true.
                toggle.SelectedIndex = 0;
                command.ShowMovesToggle = toggle;
                Assert.False(command.ShowMoves);

                toggle.SelectedIndex = 1;
                command.ShowMovesToggle = toggle;
                Assert.True(command.ShowMoves);
            }
        }

        [Fact]
        public void DrawManager_DrawsALineWithAnArrowAnEighthLong_AndClearDrawRemovesTheCommandsGraphics()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                CytaVik.CustomCommands.MoveSet command = Create(manager);
                DrawManager draw = new DrawManager(command);

                draw.drawLine(new Point3(0, 0, 0), new Point3(40, 0, 0), System.Drawing.Color.Green);

                HostGraphicsManager graphics = manager.PartProgram.Graphics;
                Assert.Equal(new[] { "Line", "Arrow" }, graphics.Graphics.Select(g => g.Kind));
                Assert.Equal(new Point3(20, 0, 0), graphics.Graphics[1].Points[0]);
                Assert.Equal(5.0, graphics.Graphics[1].Size);

                // After Draw on the command, the host's graphics list is empty: both the line and
                // the arrow are gone.
                command.Draw();
                Assert.Empty(graphics.Graphics);
            }
        }

        [Fact]
        public void ReadMachinePosition_IsWhereTheMachineIs_AndAddMovePointAppendsOnlyKnownKinds()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                CytaVik.CustomCommands.MoveSet command = Create(manager);
                // The machine is placed at (5, 6, 7), and readMachinePosition returns that point
                // unchanged.
                manager.PartProgram.Execution.MoveMachine(new Point3(5, 6, 7), 10);

                Point3 position = command.readMachinePosition();
                command.addMovePoint((int)MoveTypeEnum.Move, position);
                // 42 is not a kind the command appends, so the list keeps a single move.
                command.addMovePoint(42, position);

                Assert.Equal(new Point3(5, 6, 7), position);
                Assert.Equal(new[] { new Point3(5, 6, 7) }, command.MovePoints);
                Assert.Single(JsonConvert.DeserializeObject<List<Move>>(command.MoveList));
            }
        }

        [Fact]
        public void AfterReversingWithNoSelection_AReadPositionMoveIsAppendedAndSelected_SoTheNextGoesAfterIt()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                MoveSet.Views.MainView.MainViewModel viewModel = new MoveSet.Views.MainView.MainViewModel(Create(manager));
                viewModel.Moves.Add(new Move(MoveTypeEnum.Move, 1, 2, 3));
                viewModel.Moves.Add(new Move(MoveTypeEnum.Move, 4, 5, 6));
                // Two moves with X values 1 and 4 and no selected row. The machine then sits at X
                // 7.
                viewModel.SelectedIndex = -1;
                manager.PartProgram.Execution.MoveMachine(new Point3(7, 8, 9), 10);

                // Reversing gives the X order 4, 1. With SelectedIndex -1, the first read-position
                // move is appended at index 2 and selected, so the second one goes after it at
                // index 3.
                new MoveSet.Views.MainView.Commands.ReverseMovesCommand { ViewModel = viewModel }.ExecuteCommand(null);
                new MoveSet.Views.MainView.Commands.AddReadPosMoveCommand { ViewModel = viewModel }.ExecuteCommand(null);
                new MoveSet.Views.MainView.Commands.AddReadPosMoveCommand { ViewModel = viewModel }.ExecuteCommand(null);

                Assert.Equal(new[] { 4.0, 1, 7, 7 }, viewModel.Moves.Select(m => m.X));
                // 3 is the index of the last appended move, the last of the four rows.
                Assert.Equal(3, viewModel.SelectedIndex);
            }
        }
    }
}

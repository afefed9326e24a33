/*
 * Holds the editable state of one MoveSet command: its ID, its move list and its show flag.
 * readFromCommand deserializes the command's JSON MoveList and keeps only Move-type entries,
 * transforming them from CAD to part coordinates with the current alignment. saveToCommand
 * reverses this transform and serializes the list back. drawMovePathLine draws each move as a
 * coloured point and joins consecutive moves with lines. MainView calls these methods when it is
 * shown, saved or reordered.
 */
using MoveSet.Behaviors;
using MoveSet.Models;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using MoveSet.Views.MainView.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using CytaVik.CustomCommands;
using Newtonsoft.Json;

namespace MoveSet.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Filled by MainView on each show and read by MainViewModelValidationRule, which compares
        /// upper-cased input against it.
        /// </summary>
        public readonly List<string> ExistingCommandsId = [];

        public MainView MainWindow { get; set; }
        public CytaVik.CustomCommands.MoveSet OwnerCommand { get; }
        
        public string ID
        { 
            get => Get<string>();
            set
            {
                // Upper-casing on every set keeps the ID comparable with the validation rule's
                // upper-cased check; null stays null.
                value = value?.ToUpper();
                Set(value);
            }
        }

        public bool IsEdit
        {
            get => Get<bool>();
            set => Set(value);
        }

        public int DisplayPrecision
        {
            get => Get<int>();
            set => Set(value);
        }

        public HelpTopicClass HelpTopic
        {
            get => Get<HelpTopicClass>();
            set => Set(value);
        }

        public ObservableCollection<Move> Moves
        {
            get => Get<ObservableCollection<Move>>();
            set => Set(value);
        }

        public int SelectedIndex
        {
            get => Get<int>();
            set => Set(value);
        }

        public Move SelectedMove
        {
            get => Get<Move>();
            set
            {
                Set(value);

                // Every item in Moves is unmarked first, so afterwards only the new value, if
                // non-null, has Selected set.
                foreach (var item in Moves)
                {
                    item.Selected = false;
                }

                if (value != null)
                {
                    value.Selected = true;
                }
            }
        }

        public bool AddMoveButtonEnabled
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool EditMoveButtonEnabled
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool OkButtonEnabled
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool CancelButtonEnabled
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool ShowMoves
        {
            get => Get<bool>();
            set => Set(value);
        }

        public IRelayCommand AddMoveCommand { get; set; }
        public IRelayCommand AddReadPosMoveCommand { get; set; }
        public IRelayCommand ReverseMovesCommand { get; set; }
        public IRelayCommand EditMoveCommand { get; set; }
        public IRelayCommand RemoveMoveCommand { get; set; }

        public MainViewModel(CytaVik.CustomCommands.MoveSet command)
        {
            // The help topic and manager feed the window's F1 handling.
            HelpTopic = new HelpTopicClass { Topic = 91054, HelpManager = command.CommandManager.PartProgramManager.HelpManager };
            DisplayPrecision = 6;
            OwnerCommand = command;
            // Moves is created once; readFromCommand clears and refills it rather than replacing
            // it, so bindings to the collection stay valid.
            Moves = [];

            AddMoveButtonEnabled = true;
            EditMoveButtonEnabled = true;

            OkButtonEnabled = true;
            CancelButtonEnabled = true;

            AddMoveCommand = new AddMoveCommand().Wire(this);
            AddReadPosMoveCommand = new AddReadPosMoveCommand().Wire(this);
            EditMoveCommand = new EditMoveCommand().Wire(this);
            ReverseMovesCommand = new ReverseMovesCommand().Wire(this);
            RemoveMoveCommand = new RemoveMoveCommand().Wire(this);

            // Alignments are fetched before reading because the transform uses CurrentAlignment.
            OwnerCommand.getAlignmentsFromPartProgram();

            readFromCommand();
        }

        public void readFromCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }

            // The part program's display precision replaces the default of 6.
            DisplayPrecision = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;

            ID = OwnerCommand.ID;

            Moves.Clear();

            // A null or empty MoveList leaves Moves empty and SelectedIndex unchanged.
            if (!string.IsNullOrEmpty(OwnerCommand.MoveList))
            {
                MoveSetTransform moveSetTransform = new MoveSetTransform(OwnerCommand.CurrentAlignment);

                List<Move> moveList = JsonConvert.DeserializeObject<List<Move>>(OwnerCommand.MoveList);

                foreach (var item in moveList)
                {
                    // Entries of other types are not loaded into Moves.
                    if (item.Type == MoveTypeEnum.Move)
                    {
                        item.DisplayPrecision = DisplayPrecision;
                        Moves.Add(moveSetTransform.transform(TransformModeEnum.CadToPart, item));
                    }
                }

                // Selects the last move. For example, three moves give index 2, and a list whose
                // entries were all filtered out gives -1.
                SelectedIndex = Moves.Count - 1;
            }

            ShowMoves = OwnerCommand.ShowMoves;
        }

        public void saveToCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }

            OwnerCommand.ID = ID;

            List<Move> moveList = [];

            MoveSetTransform moveSetTransform = new MoveSetTransform(OwnerCommand.CurrentAlignment);

            foreach (var item in Moves)
            {
                // Moves are converted back to CAD coordinates, so the stored list matches what
                // readFromCommand expects to transform with CadToPart.
                moveList.Add(moveSetTransform.transform(TransformModeEnum.PartToCad, item));
            }

            OwnerCommand.MoveList = JsonConvert.SerializeObject(moveList);

            OwnerCommand.ShowMoves = ShowMoves;
            // The toggle mirrors the flag: index 1 when shown, 0 when hidden.
            OwnerCommand.ShowMovesToggle.SelectedIndex = ShowMoves ? 1 : 0;  
        }

        public void clearDraw()
        {
            DrawManager drawManager = new(OwnerCommand);
            drawManager.clearDraw(); 
        }

        public void drawMovePathLine()
        {
            DrawManager drawManager = new(OwnerCommand);

            // Clearing first keeps repeated redraws from stacking.
            drawManager.clearDraw();

            for (int index = 0; index < Moves.Count; index++)
            {
                System.Drawing.Color color;

                // Example: three moves draw purple, green and orange. Two moves draw purple and
                // orange. A single move is purple, because the first branch wins.
                if (index == 0) // start of the move path
                {
                    color = System.Drawing.Color.Purple;
                }
                else if (index == Moves.Count - 1) // end of the move path
                {
                    color = System.Drawing.Color.Orange;
                }
                else
                {
                    color = System.Drawing.Color.Green;
                }

                bool bIsPartProgramInUnitInch = OwnerCommand.isPartProgramInUnitInch();

                // The point diameter is held in millimetres and divided by 25.4 for inch programs;
                // for example, 2.54 mm becomes 0.1 in.
                drawManager.drawPoint(Moves[index].toPoint3(), "", bIsPartProgramInUnitInch ? drawManager.PointDiameterInMm / 25.4 : drawManager.PointDiameterInMm, color);

                var p1 = Moves[index].toPoint3();
                // The last move has no successor, so n moves give n-1 segments, and a segment is
                // drawn only when both ends convert to points.
                var p2 = index + 1 < Moves.Count ? Moves[index + 1].toPoint3() : null;

                if (p1 != null && p2 != null)
                {
                    drawManager.drawLine(p1, p2, drawManager.PointColor);
                }
            }
        }
    }
}

/*
 * Keeps bounded undo and redo histories of actions that can reverse and reapply themselves. undo
 * and redo each run the newest entry and then drop it. Neither moves the entry to the other list,
 * so callers add the matching item themselves. Adding an undo item clears the redo list unless
 * clearRedoStack is false.
 */
namespace BladeScanRT.Models {
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using BladeScanRT.Controls.BladeNominalsSectionViewCtrl.UndoRedo;
    using Point = CytaVik.CustomCommands.Blade.BladeSectionPoint;
    using Section = CytaVik.CustomCommands.Blade.BladeSection;
    using Sections = CytaVik.CustomCommands.Blade.BladeSections;

    public class UndoRedoManager {
        /// <summary>
        /// Each list holds at most five entries, and adding a sixth drops the oldest, at index 0.
        /// </summary>
        const int stackSize = 5;
        List<IUndoRedo> undoStack = new List<IUndoRedo>();
        List<IUndoRedo> redoStack = new List<IUndoRedo>();

        public UndoRedoManager() {
        }

        public void reset() {
            undoStack.Clear();
            redoStack.Clear();
        }

        public void addUndo(IUndoRedo undoItem, bool clearRedoStack = true) {
            undoStack.Add(undoItem);
            if (undoStack.Count > stackSize)
                undoStack.RemoveAt(0);
            if (clearRedoStack)
                redoStack.Clear();
        }

        public void addRedo(IUndoRedo redoItem) {
            redoStack.Add(redoItem);
            if (redoStack.Count > stackSize)
                redoStack.RemoveAt(0);
        }

        public void undo() {
            // On an empty list, undo and redo do nothing.
            if (undoStack.Count < 1)
                return;
            undoStack[undoStack.Count - 1].performUndoAction();
            undoStack.RemoveAt(undoStack.Count - 1);
        }

        public void redo() {
            if (redoStack.Count < 1)
                return;
            redoStack[redoStack.Count - 1].performRedoAction();
            redoStack.RemoveAt(redoStack.Count - 1);
        }

        public bool canUndo() {
            return undoStack.Count > 0;

        }
        public bool canRedo() {
            return redoStack.Count > 0;
        }
    }
}

/*
 * Records undo and redo steps for a section shown in the nominals viewer's SectionViewControl.
 * Each step holds a value taken when it was made: a deep clone of the whole BladeSection, or one
 * old end type or end point index. Undo and redo of a step do the same thing. They write that
 * saved value back into the viewer's current Section and then call refresh, so a step returns the
 * section to the state it recorded whichever of the two is called.
 */
namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl.UndoRedo
{
    using CytaVik.CustomCommands.Blade;

    /// <summary>One step of the nominals viewer's undo and redo history.</summary>
    public interface IUndoRedo
    {
        void performUndoAction();
        void performRedoAction();
    }

    /// <summary>A copy of the whole section taken now; undo or redo puts it back into the viewer's section.</summary>
    public class UndoRedoSection : IUndoRedo
    {
        /// <summary>
        /// Deep copy taken at construction, so later edits to the live section do not reach it.
        /// </summary>
        private readonly BladeSection m_Saved;
        private readonly SectionViewControl m_View;

        public UndoRedoSection(BladeSection section, SectionViewControl view)
        {
            // Clone copies every stored value and clones each point and recorded nose or tail
            // point, so the snapshot shares no point objects with the section being edited.
            m_Saved = (BladeSection)section.Clone();
            m_View = view;
        }

        public void performUndoAction() => restore();

        public void performRedoAction() => restore();

        private void restore()
        {
            // Copies into the viewer's existing Section object rather than replacing it, so
            // anything holding that object sees the restore; each value that differs raises the
            // section's change events.
            m_View.Section.copyFrom(m_Saved);
            m_View.refresh();
        }
    }

    /// <summary>A single section value as it was before an edit; undo or redo sets it back.</summary>
    public abstract class UndoRedoSectionValue<T> : IUndoRedo
    {
        /// <summary>
        /// OldValue is the value before the edit, captured by whoever creates the step.
        /// </summary>
        protected UndoRedoSectionValue(SectionViewControl view, T oldValue)
        {
            View = view;
            OldValue = oldValue;
        }

        protected SectionViewControl View { get; }
        protected T OldValue { get; }

        protected abstract void apply(BladeSection section);

        public void performUndoAction()
        {
            // Goes through the section's property setter, which raises SectionPropertyChanged only
            // when the old value differs from the current one.
            apply(View.Section);
            View.refresh();
        }

        /// <summary>
        /// Redo writes the same old value back, exactly as undo does.
        /// </summary>
        public void performRedoAction() => performUndoAction();
    }

    /// <summary>
    /// Each subclass below writes its OldValue to one property; for example UndoRedoTailPointIndex1
    /// made with 12 sets TailPointIndex1 back to 12, a 1-based point number.
    /// </summary>
    public class UndoRedoTailEndType : UndoRedoSectionValue<SectionTypeEnum>
    {
        public UndoRedoTailEndType(SectionViewControl view, SectionTypeEnum oldValue) : base(view, oldValue) { }
        protected override void apply(BladeSection section) => section.TailEndType = OldValue;
    }

    public class UndoRedoNoseEndType : UndoRedoSectionValue<SectionTypeEnum>
    {
        public UndoRedoNoseEndType(SectionViewControl view, SectionTypeEnum oldValue) : base(view, oldValue) { }
        protected override void apply(BladeSection section) => section.NoseEndType = OldValue;
    }

    public class UndoRedoTailPointIndex1 : UndoRedoSectionValue<int>
    {
        public UndoRedoTailPointIndex1(SectionViewControl view, int oldValue) : base(view, oldValue) { }
        protected override void apply(BladeSection section) => section.TailPointIndex1 = OldValue;
    }

    public class UndoRedoTailPointIndex2 : UndoRedoSectionValue<int>
    {
        public UndoRedoTailPointIndex2(SectionViewControl view, int oldValue) : base(view, oldValue) { }
        protected override void apply(BladeSection section) => section.TailPointIndex2 = OldValue;
    }

    public class UndoRedoNosePointIndex1 : UndoRedoSectionValue<int>
    {
        public UndoRedoNosePointIndex1(SectionViewControl view, int oldValue) : base(view, oldValue) { }
        protected override void apply(BladeSection section) => section.NosePointIndex1 = OldValue;
    }

    public class UndoRedoNosePointIndex2 : UndoRedoSectionValue<int>
    {
        public UndoRedoNosePointIndex2(SectionViewControl view, int oldValue) : base(view, oldValue) { }
        protected override void apply(BladeSection section) => section.NosePointIndex2 = OldValue;
    }
}

/*
 * Models a key-in dimension that always needs one dependency, a documentation comment holding its
 * Comment text, alongside the key-in command built after the tolerances are adjusted.
 */
using PCDLRN;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Services;

namespace CalypsoConverter.Models.Dimensions
{
    public class KeyIn : Dimension, IPcdCommandGenerator
    {
        public override bool needCreateDimensionDependencies()
        {
            return true;
        }

        public override List<IPcdCommandGenerator> createDimensionDependencies(MeasureRoutine measureRoutine)
        {
            // Each call returns a fresh list holding one comment.
            return new List<IPcdCommandGenerator>() { new Comment() { CommentType = CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, Content = Comment } };
        }

        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            return PcDmisCommands.CreateDimensionalKeyIn(this);
        }
    }
}

/*
 * Contract every dimension model implements: string properties for its ID, first reference
 * feature, and plus, minus and nominal expressions, plus methods that take a PCDLRN.PartProgram,
 * return a FeatureAlignment for a given id, or return an IPcdCommandGenerator list for a
 * MeasureRoutine, alongside several parameterless boolean queries and void update methods.
 */
using System;
using System.Collections.Generic;

namespace CalypsoConverter.Models.Dimensions
{
    public interface IDimension
    {
        String ID { get; set; }
        String RefFeature1Id { get; set; }
        String PlusExpr { get; set; }
        String MinusExpr { get; set; }
        String NominalExpr { get; set; }

        void updateRelativeProperties();
        void adjustTolerances(PCDLRN.PartProgram prg);
        bool isLegacy();
        bool needsNewAlnCreatedWithDatums();
        FeatureAlignment createAlignmentWithDatums(string id);
        bool needsToBeSkipped();
        String getAlignmentIdCreatedWithDatums();
        void toUnitInch();
        bool needCreateDimensionDependencies();
        List<IPcdCommandGenerator> createDimensionDependencies(MeasureRoutine measureRoutine);
        bool hasToBeReplaced();
        void updateNominalWithExpression();
        void renameAfterMerge();
        bool referenceHasPatternFeature();
    }
}

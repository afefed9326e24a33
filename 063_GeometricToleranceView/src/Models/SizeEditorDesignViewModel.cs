/*
 * A size editor model whose parameterless constructor fills fixed values: a 10.00 nominal, 0.02
 * plus and minus tolerances, and a D size symbol that is shown.
 */
using DimensionSharedViews.Models;

namespace GeometricToleranceView.Models
{
    public class SizeEditorDesignViewModel : SizeEditorModel
    {
        public SizeEditorDesignViewModel()
        {
            this.HasNominal = true;
            this.Nominal = "10.00";
            this.PlusTol = "0.02";
            this.MinusTol = "0.02";
            this.SizeSymbol = SizeSymbolType.D;
            this.HasSymbol = true;
        }
    }
}

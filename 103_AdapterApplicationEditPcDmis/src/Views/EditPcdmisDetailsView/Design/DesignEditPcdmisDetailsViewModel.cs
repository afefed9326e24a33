/*
 * Subclass adding nothing to EditPcdmisDetailsViewModel; it is built without container or host
 * application.
 */
namespace Adapter.Application.Edit.PcDmis.Views.EditPcdmisDetailsView.Design
{
    public class DesignEditPcdmisDetailsViewModel : EditPcdmisDetailsViewModel
    {
        #region Constructor
        public DesignEditPcdmisDetailsViewModel()
        {
        }
        #endregion
    }
}

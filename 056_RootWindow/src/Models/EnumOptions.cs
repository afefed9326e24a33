/*
 * A generic list of options with one selected value. Changing the selection raises PropertyChanged
 * and broadcasts AvailableCommandFilterUpdated through the mediator from the IoC container, which
 * is the same notification name GroupNameOptions uses.
 */
using System.Collections.ObjectModel;
using Cannoli;
using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Base.ViewModels.Raw;
using Cannoli.v5_0.Interfaces;


namespace Models
{
    /// <summary>
    /// <see cref="NotifyPropertyObject"/>
    /// </summary>
    public class EnumOptions<T> : NotifyPropertyObject
    {
        #region Fields

        private const string Notification = "AvailableCommandFilterUpdated";
        private T _selectedOption;
        #endregion

        #region Properties

        public ObservableCollection<T> Options { get; set; }

        public T SelectedOption
        {
            get { return this._selectedOption; }
            set
            {
                // The dynamic comparison resolves != at run time for T, so enum values compare by
                // value; assigning the current value does nothing.
                if ((dynamic)value != (dynamic)this._selectedOption)
                {
                    this._selectedOption = value;
                    this.SetIsModified();
                }
            }
        }
        #endregion

        public void SetIsModified()
        {
            // In design mode nothing is raised or sent. Being public, this can also be called to
            // re-broadcast without a change.
            if (Designer.IsInDesignModeStatic)
            {
                return;
            }

            this.RaisePropertyChanged(() => this.SelectedOption);

            IoC.Current.Container.GetInstance<IMediator>().NotifyColleagues(EnumOptions<T>.Notification, this);
        }

        public void SelectFirstOption()
        {
            // Selects the T whose numeric value is 0, which for an enum need not be Options[0] or
            // even a named member.
            this.SelectedOption = (T)(dynamic)0;
        }

        public EnumOptions()
        {
            this.Options = new ObservableCollection<T>();
        }
    }
}

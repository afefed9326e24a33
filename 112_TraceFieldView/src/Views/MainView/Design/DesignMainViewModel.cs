/*
 * Design-time view model built with the parameterless base constructor, so commands stay unwired,
 * holding one sample trace.
 */
using PcDmisShared.Properties;
using System.Collections.ObjectModel;

namespace TraceFieldView.Views.MainView.Design
{
  public class DesignMainViewModel : MainViewModel
  {
    public DesignMainViewModel()
    {

      CurrentTrace = new Trace { Name = "New Trace", Message = "Enter Display Message"};
      Traces = new ObservableCollection<Trace>() { CurrentTrace };
    }
  }
}

/*
 * A trigger action that writes its Value flag into a property of the button's data context named
 * by TargetName. A plain name is set directly by reflection; a dotted path reads every segment but
 * the last through the GetPropValue extension and sets the last segment on the object found.
 */
using System.Reflection;
using System.Windows.Controls;
using System.Windows.Interactivity;
using CyteTix.Extensions;

namespace CyteTix.Behaviors
{
    public class SetViewModelProperty : TriggerAction<Button>
    {
        public bool Value { get; set; }
        public string TargetName { get; set; }

        protected override void Invoke(object i_Parameter)
        {
            // Nothing happens without a data context or with an empty target name.
            if (AssociatedObject.DataContext != null && !string.IsNullOrEmpty(TargetName))
            {
                if (TargetName.Contains("."))
                {
                    var splitContextTypes = TargetName.Split(".".ToCharArray());
                    var targetContext = "";
                    // Joins all segments except the last, each followed by a dot; for TargetName
                    // "Filter.IsOpen" this builds "Filter.", reads Filter from the data context,
                    // then sets IsOpen on it.
                    for (var i = 0; i < splitContextTypes.Length - 1; i++)
                    {
                        targetContext += splitContextTypes[i] + ".";
                    }

                      var elem = AssociatedObject.DataContext.GetPropValue(targetContext.TrimEnd(".".ToCharArray()));
            
                        PropertyInfo prop = elem.GetProperty(TargetName.Replace(targetContext, ""));
            
                        // A name that matches no property is ignored without error.
                        if (prop != null)
                        {
                            prop.SetValue(elem, Value);
                        }
                    
                }
                else
                {
                    var objType = AssociatedObject.DataContext.GetType();
                    var runtimeProperty = objType.GetProperty(TargetName);

                    if (runtimeProperty != null)
                    {
                        runtimeProperty.SetValue(AssociatedObject.DataContext, Value);
                    }
                }
            }
        }
    }
}

/*
 * Opens modal help for the element this trigger action is attached to. On Invoke it climbs from
 * that element to its outermost UserControl ancestor. If that ancestor is a
 * HelpStaticButtonControl, it climbs further, to the outermost Window. The assembly location and
 * name of whichever one it settles on are written into HelpAssemblyLocation and HelpAssemblyName.
 * It then builds a HelpMessage from all six string properties and hands it to the IModalHelp
 * resolved from the IoC container.
 */
using Cannoli;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using Garrolor.Help.View.Helpers;
using Garrolor.Help.View.Interfaces;
using Garrolor.Help.View.Models;

namespace Garrolor.Help.View.Behaviors
{
  public class OpenStaticHelpBehavior : TargetedTriggerAction<FrameworkElement>
  {
    public static readonly DependencyProperty HelpTitleProperty
        = DependencyProperty.Register(
            "HelpTitle", typeof(string), typeof
            (OpenStaticHelpBehavior), new UIPropertyMetadata(""));

    public string HelpTitle
    {
      get { return (string)GetValue(HelpTitleProperty); }
      set { SetValue(HelpTitleProperty, value); }
    }

    public static readonly DependencyProperty HelpBodyProperty
        = DependencyProperty.Register(
            "HelpBody", typeof(string), typeof
            (OpenStaticHelpBehavior), new UIPropertyMetadata(""));

    public string HelpBody
    {
      get { return (string)GetValue(HelpBodyProperty); }
      set { SetValue(HelpBodyProperty, value); }
    }

    public static readonly DependencyProperty HelpAssemblyNameProperty
        = DependencyProperty.Register(
            "HelpAssemblyName", typeof(string), typeof
            (OpenStaticHelpBehavior), new UIPropertyMetadata(""));

    public string HelpAssemblyName
    {
      get { return (string)GetValue(HelpAssemblyNameProperty); }
      set { SetValue(HelpAssemblyNameProperty, value); }
    }

    public static readonly DependencyProperty HelpAssemblyLocationProperty
        = DependencyProperty.Register(
            "HelpAssemblyLocation", typeof(string), typeof
            (OpenStaticHelpBehavior), new UIPropertyMetadata(""));

    public string HelpAssemblyLocation
    {
      get { return (string)GetValue(HelpAssemblyLocationProperty); }
      set { SetValue(HelpAssemblyLocationProperty, value); }
    }


    public static readonly DependencyProperty HelpKeywordProperty
        = DependencyProperty.Register(
            "HelpKeyword", typeof(string), typeof
            (OpenStaticHelpBehavior), new UIPropertyMetadata(""));

    public string HelpKeyword
    {
      get { return (string)GetValue(HelpKeywordProperty); }
      set { SetValue(HelpKeywordProperty, value); }
    }

    /// <summary>
    /// Registered under the name "HelpTopic", matching the HelpTopic wrapper below rather than this
    /// field's name.
    /// </summary>
    public static readonly DependencyProperty TopicProperty
        = DependencyProperty.Register(
            "HelpTopic", typeof(string), typeof
            (OpenStaticHelpBehavior), new UIPropertyMetadata(""));

    public string HelpTopic
    {
      get { return (string)GetValue(TopicProperty); }
      set { SetValue(TopicProperty, value); }
    }

    /// <summary>
    /// Each call overwrites HelpAssemblyLocation and HelpAssemblyName, so any values set on them in
    /// markup are replaced before the message is built.
    /// </summary>
    protected override void Invoke(object i_Parameter)
    {
      var dependencyObject = this.AssociatedObject;
      var uiElement = dependencyObject.TryFindParent<UserControl>();
      Window window = null;
      // Keeps climbing, so uiElement ends as the topmost UserControl, not the nearest one.
      while (uiElement.TryFindParent<UserControl>() != null)
        uiElement = uiElement.TryFindParent<UserControl>();
      if (uiElement is Garrolor.Help.StaticButtonControl.HelpStaticButtonControl)
      {
        window = dependencyObject.TryFindParent<Window>();
        // Likewise settles on the outermost Window above the associated element.
        while (window.TryFindParent<Window>() != null)
          window = window.TryFindParent<Window>();
        this.HelpAssemblyLocation = window?.GetType().Assembly.Location;
        this.HelpAssemblyName = window?.GetType().Assembly.GetName().Name;
      }
      else
      {
        // The assembly comes from the type of the outermost UserControl, so an element nested
        // inside another assembly's UserControl reports that outer assembly.
        this.HelpAssemblyLocation = uiElement?.GetType().Assembly.Location;
        this.HelpAssemblyName = uiElement?.GetType().Assembly.GetName().Name;
      }
      // TargetObject is set only in the HelpStaticButtonControl branch; in the other branch window
      // is still null. The ?. skips the call when the container yields no IModalHelp.
      IoC.Current.Container.GetInstance<IModalHelp>()?.ShowModalHelp(new HelpMessage()
      {
        Title = this.HelpTitle,
        Body = this.HelpBody,
        TargetObject = window,
        HelpAssemblyLocation = this.HelpAssemblyLocation,
        HelpAssemblyName = this.HelpAssemblyName,
        Keyword = this.HelpKeyword,
        Topic = this.HelpTopic,
      });

    }
  }
}

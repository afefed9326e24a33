/*
 * Shows help for a target element through the IHelpView service resolved from the IoC container.
 * Title, body, assembly name and location, keyword, topic and item index are dependency
 * properties, so each can be set or bound in markup. On Invoke their current values, together with
 * the action's Target element, are copied into one HelpMessage and passed to ShowHelp. Nothing
 * here derives the assembly values from the visual tree, so they stay empty strings unless set.
 */
using Cannoli;
using Garrolor.Help.View.Interfaces;
using Garrolor.Help.View.Models;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace Garrolor.Help.View.Behaviors
{
  public class ToolTipOpenHelpBehavior : System.Windows.Interactivity.TargetedTriggerAction<System.Windows.FrameworkElement>
  {
    public static readonly DependencyProperty HelpTitleProperty
        = DependencyProperty.Register(
            "HelpTitle", typeof(string), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(""));

    public string HelpTitle
    {
      get { return (string)GetValue(HelpTitleProperty); }
      set { SetValue(HelpTitleProperty, value); }
    }

    public static readonly DependencyProperty HelpBodyProperty
        = DependencyProperty.Register(
            "HelpBody", typeof(string), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(""));

    public string HelpBody
    {
      get { return (string)GetValue(HelpBodyProperty); }
      set { SetValue(HelpBodyProperty, value); }
    }

    public static readonly DependencyProperty HelpAssemblyNameProperty
        = DependencyProperty.Register(
            "HelpAssemblyName", typeof(string), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(""));

    public string HelpAssemblyName
    {
      get { return (string)GetValue(HelpAssemblyNameProperty); }
      set { SetValue(HelpAssemblyNameProperty, value); }
    }

    public static readonly DependencyProperty HelpAssemblyLocationProperty
        = DependencyProperty.Register(
            "HelpAssemblyLocation", typeof(string), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(""));

    public string HelpAssemblyLocation
    {
      get { return (string)GetValue(HelpAssemblyLocationProperty); }
      set { SetValue(HelpAssemblyLocationProperty, value); }
    }

    public static readonly DependencyProperty HelpKeywordProperty
        = DependencyProperty.Register(
            "HelpKeyword", typeof(string), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(""));

    public string HelpKeyword
    {
      get { return (string)GetValue(HelpKeywordProperty); }
      set { SetValue(HelpKeywordProperty, value); }
    }

    /// <summary>
    /// Registered as "Topic", matching the Topic wrapper, and copied into the message's Topic
    /// field.
    /// </summary>
    public static readonly DependencyProperty TopicProperty
      = DependencyProperty.Register(
            "Topic", typeof(string), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(""));

    public string Topic
    {
      get { return (string)GetValue(TopicProperty); }
      set { SetValue(TopicProperty, value); }
    }

    /// <summary>
    /// Defaults to -1 rather than 0, so an unset index can be told apart from the first item.
    /// </summary>
    public static readonly DependencyProperty ItemIndexProperty
      = DependencyProperty.Register(
            "ItemIndex", typeof(int), typeof
            (ToolTipOpenHelpBehavior), new UIPropertyMetadata(-1));

    public int ItemIndex
    {
      get { return (int)GetValue(ItemIndexProperty); }
      set { SetValue(ItemIndexProperty, value); }
    }

    /// <summary>
    /// TargetObject is the action's Target, which without a TargetName is the associated object.
    /// HelpKeyword travels in the message as Keyword.
    /// </summary>
    protected override void Invoke(object i_Parameter)
    {
      // If the container returns no IHelpView, the ?. turns the call into a no-op and no help
      // appears.
      IoC.Current.Container.GetInstance<IHelpView>()?.ShowHelp(new HelpMessage
                                                               {
                                                                 Title = this.HelpTitle,
                                                                 Body = this.HelpBody,
                                                                 TargetObject = this.Target,
                                                                 HelpAssemblyLocation = this.HelpAssemblyLocation,
                                                                 HelpAssemblyName = this.HelpAssemblyName,
                                                                 Keyword=this.HelpKeyword,
                                                                 Topic=this.Topic,
                                                                 ItemIndex = this.ItemIndex
                                                               });
    }
  }
}

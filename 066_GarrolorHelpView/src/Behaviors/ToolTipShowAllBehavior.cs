/*
 * Opens the help popups in the window holding the associated element, but only those whose target
 * is on screen. Invoke gathers every HelpPopupControl in that window, filters them through
 * IsUserVisible and opens the ones that pass. It then stamps each with the assembly of its
 * target's nearest UserControl. IsUserVisible combines three tests: clipping by the nearest
 * ScrollViewer, a hit test via ClickTestPoint, and full containment in the window. Both fields are
 * rebuilt on every call, so duplicate suppression spans only one invocation.
 */
using Cannoli;
using Cannoli.Helpers;
using Cannoli.Threading.Mediator;
using Garrolor.Help.PopupControl;
using Garrolor.Help.View.Helpers;
using Garrolor.Help.View.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using System.Windows.Media;

namespace Garrolor.Help.View.Behaviors
{
  public class ToolTipShowAllBehavior : TargetedTriggerAction<FrameworkElement>
  {

    private Dictionary<string, HelpPopupControl> _AllowOnlyOneList;
    private List<HelpPopupControl> m_PopupItems;
    protected override void Invoke(object i_Parameter)
    {
      DependencyObject o = AssociatedObject;
      Window v_UiElement = Window.GetWindow(o);
      m_PopupItems = v_UiElement.FindVisualChildren<HelpPopupControl>();
      this._AllowOnlyOneList = new Dictionary<string, HelpPopupControl>();

      // The query is deferred, so IsUserVisible runs for each popup just before its loop body.
      // Because it may swap PlacementTarget for an item container, the body below sees the new
      // target.
      foreach (HelpPopupControl v_Popup in from popup in m_PopupItems
                                           where
                                             IsUserVisible(popup.PlacementTarget as FrameworkElement,
                                                           v_UiElement, popup)
                                           select popup)
      {
        // Only the first AllowOnlyOne popup for a given Title+Body key opens; later ones with the
        // same key are left as they were. The strings are joined with no separator.
        if (v_Popup.AllowOnlyOne && !this._AllowOnlyOneList.ContainsKey(v_Popup.Title + v_Popup.Body))
        {
          v_Popup.IsOpen = true;
          this._AllowOnlyOneList.Add(v_Popup.Title + v_Popup.Body, v_Popup);
        }
        else
        {
          if (!v_Popup.AllowOnlyOne)
          {
            v_Popup.IsOpen = true;
          }
        }

        var v_DependencyObject = v_Popup.PlacementTarget;
        if (v_DependencyObject != null)
        {
          var v_UserControl = v_DependencyObject.TryFindParent<UserControl>();
          // The name falls back to "Default" when no UserControl encloses the target, and the
          // location is then left untouched.
          v_Popup.HelpAssemblyName = "Default";
          var v_Name = v_UserControl?.GetType().Assembly.GetName();
          if (v_Name != null)
          {
            v_Popup.HelpAssemblyLocation = v_UserControl?.GetType().Assembly.Location;
            v_Popup.HelpAssemblyName = v_Name.Name;
          }

        }
      }

      IoC.Current.Container.GetInstance<IMediator>();
    }

    /// <summary>
    /// Returns true only if the element is visible, not scrolled out of its ScrollViewer, and lies
    /// wholly inside i_Container. Once past the scroller test it also sets the popup's background
    /// and may retarget the popup.
    /// </summary>
    private bool IsUserVisible(FrameworkElement i_Element, FrameworkElement i_Container, HelpPopupControl i_Popup)
    {

      if (i_Element == null || !i_Element.IsVisible)
        return false;

      var v_Container = i_Element;
      ScrollViewer v_Scroller = null; ;
      while (v_Container != null && v_Container.Parent != null && v_Scroller == null)
      {
        v_Scroller = v_Container.Parent as ScrollViewer;
        v_Container = v_Container.Parent as FrameworkElement;
      }

      if (v_Scroller != null)
      {
        var elementBounds = i_Element.TransformToAncestor(v_Scroller).TransformBounds(
                                                                                      new Rect(new Point(0, 0),
                                                                                               i_Element.RenderSize));
        var intersectedBounds = Rect.Intersect(new Rect(new Point(0, 0), v_Scroller.RenderSize), elementBounds);

        // Rect.Intersect yields Rect.Empty when the element lies entirely outside the scroller's
        // viewport.
        if (intersectedBounds == Rect.Empty)
          return false;
      }
      ItemsControl v_Control = i_Popup.PlacementTarget as ItemsControl;

      // For a non-unique popup on a populated ItemsControl, points it at the container of item
      // ItemIndex. ContainerFromIndex gives null for a container not yet generated.
      if (v_Control != null && v_Control.HasItems && !i_Popup.AllowOnlyOne && i_Popup.ItemIndex != -1)
      {
        UIElement v_Element = (UIElement)v_Control.ItemContainerGenerator.ContainerFromIndex(i_Popup.ItemIndex);
        i_Popup.PlacementTarget = v_Element;
      }

      // ARGB black with alpha 0x5E, about 37% opacity.
      i_Popup.Background = (SolidColorBrush)new BrushConverter().ConvertFrom("#5E000000");
      var v_RelativePoint =
        i_Element.TransformToAncestor(i_Container)
                 .Transform(new Point(0, 0));

      v_RelativePoint.X += i_Popup.OffsetHorizontal;
      v_RelativePoint.Y += i_Popup.OffsetVertical;
      if (!ClickTestPoint(i_Element, i_Container, i_Popup, v_RelativePoint))
      {
        // Retries at the element's own origin, without the popup offsets.
        v_RelativePoint =
  i_Element.TransformToAncestor(i_Container)
           .Transform(new Point(0, 0));

        ClickTestPoint(i_Element, i_Container, i_Popup, v_RelativePoint);
      }
      var v_Rect = i_Element.TransformToAncestor(i_Container).TransformBounds(
                                                                              new Rect(0, 0, i_Element.ActualWidth,
                                                                                       i_Element.ActualHeight));

      var v_Rect2 = new Rect(0, 0, i_Container.ActualWidth,
                             i_Container.ActualHeight);

      // Example: in an 800 by 600 container, an element spanning x 790 to 810 is not contained, so
      // the result is false.
      var v_IsVisible = v_Rect2.Contains(v_Rect);

      return v_IsVisible;

    }

    /// <summary>
    /// Hit-tests at the element's centre; for example, point (100,50) and size 40 by 20 give a
    /// centre of (120,60). A hit on a ScrollViewer itself is rejected.
    /// </summary>
    private static bool ClickTestPoint(FrameworkElement i_Element, FrameworkElement i_Container,
                                       HelpPopupControl i_Popup, Point i_RelativePoint)
    {
      var v_Center = new Point(
                               i_RelativePoint.X + (i_Element.ActualWidth / 2),
                               i_RelativePoint.Y + (i_Element.ActualHeight / 2));
      // If the center is not within the dialog boundaries
      // or if the center is within the bounds of a *different* subdialog,
      // then we don't want to show the advice here.
      FrameworkElement v_InputHit = i_Container.InputHitTest(v_Center) as FrameworkElement;

      FrameworkElement v_Ancestor = v_InputHit;
      if (v_InputHit is ScrollViewer)
        return false;

      if (!Object.Equals(v_InputHit, i_Element))
      {
        v_Ancestor = v_InputHit.FindVisualParent(i_Element);
      }
      if (!i_Element.Equals(v_Ancestor))
      {
        // When the hit element lies inside the element's nearest ScrollViewer, IsFullyVisible
        // decides the result.
        ScrollViewer v_ScrollViewer = FindAncestor<ScrollViewer>(i_Element);
        if (v_ScrollViewer != null && v_ScrollViewer.FindChild(v_InputHit) != null)
        {
          return IsFullyVisible(i_Element, v_ScrollViewer);
        }
        else
        {
          v_Ancestor = i_Element.FindChild(v_InputHit);
          if (!i_Element.Equals(v_Ancestor))
          {
            return false;
          }
        }
      }
      return true;
    }

    /// <summary>
    /// Checks overlap with a band of the scroller inset at top and bottom by 0.75 of the child's
    /// height. For a child 40 high in a scroller 300 high, the band spans y 30 to 270. The scroller
    /// must be taller than 1.5 times the child, because Rect rejects a negative height.
    /// </summary>
    private static bool IsFullyVisible(FrameworkElement i_Child, FrameworkElement i_ScrollViewer)
    {

      var v_ElementBounds = i_Child.TransformToAncestor(i_ScrollViewer).TransformBounds(
                                                                                        new Rect(new Point(0, 0),
                                                                                                 i_Child.RenderSize));
      var v_Rect2 = new Rect(new Point(0, v_ElementBounds.Height * 0.75),
                             i_ScrollViewer.RenderSize);
      v_Rect2.Height -= v_ElementBounds.Height * 2 * 0.75;
      return v_Rect2.IntersectsWith(v_ElementBounds);

    }
    /// <summary>
    /// Starts from the parent, so the object itself is never returned; yields null when no visual
    /// ancestor is a T.
    /// </summary>
    private static T FindAncestor<T>(DependencyObject i_DependencyObject)
      where T : class
    {
      DependencyObject v_Target = i_DependencyObject;
      do
        v_Target = VisualTreeHelper.GetParent(v_Target);
      while (v_Target != null && !(v_Target is T));
      return v_Target as T;
    }
  }
}

/*
 * Describes the selectable view styles: each has a localized label, an integer code and an icon
 * given as path data. The four integer constants are the codes stored in settings, and FromInt
 * turns a stored code back into one of the shared static instances. The None style has an empty
 * label and icon and only stands for "no choice".
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace CyteTix.Enums
{
  public class ViewStyle
  {
    public const Int32 Tile = 0;
    public const Int32 Grid = 1;
    public const Int32 Card = 2;
    public const Int32 None = 3;

    public static readonly ViewStyle TileViewStyle = new ViewStyle() { Label = Properties.Resources.ViewStyle_Tile, Style = Tile, Icon = "M5,5 L9,5 9,9 5,9 z M0,5 L4,5 4,9 0,9 z M5,0 L9,0 9,4 5,4 z M0,0 L4,0 4,4 0,4 z" };
    public static readonly ViewStyle GridViewStyle = new ViewStyle() { Label = Properties.Resources.ViewStyle_Grid, Style = Grid, Icon = "M9,5L9,9 21,9 21,5 M9,19L21,19 21,15 9,15 M9,14L21,14 21,10 9,10 M3,9L7,9 7,5 3,5 M3,19L7,19 7,15 3,15 M3,14L7,14 7,10 3,10 3,14z" };
    public static readonly ViewStyle CardViewStyle = new ViewStyle() { Label = Properties.Resources.ViewStyle_Card, Style = Card, Icon = "M4,5V11H21V5M4,18H21V12H4V18Z" };
    /// <summary>
    ///   No view style.  Only used as a proper value for options in the app.config
    /// </summary>
    public static readonly ViewStyle NoneViewStyle = new ViewStyle() { Label = "", Style = None, Icon = "" };

    /// <summary>
    /// Only Tile, Grid and Card are offered; the None style is never listed here.
    /// </summary>
    public static readonly List<ViewStyle> AvailableViewStyles = new List<ViewStyle>()  { TileViewStyle, GridViewStyle, CardViewStyle };


    public ViewStyle()
    {

    }

    /// <summary>
    /// Unknown codes fall through to the None style, so FromInt(7) or FromInt(-1) returns
    /// NoneViewStyle rather than throwing.
    /// </summary>
    public static ViewStyle FromInt(int i_ViewStyle)
    {
      switch (i_ViewStyle)
      {
        case Tile:
          return TileViewStyle;
        case Grid:
          return GridViewStyle;
        case Card:
          return CardViewStyle;
        default:
          return NoneViewStyle;
      }
    }

    public string Label { get; private set; }
    public int Style { get; private set; }
    public string Icon { get; private set; }
  }
}

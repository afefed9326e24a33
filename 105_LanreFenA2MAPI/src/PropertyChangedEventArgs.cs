/*
 * Carries the name and the new value of a changed model property.
 */
using System;

namespace LanreFen.A2M.API
  {
  public class PropertyChangedEventArgs : EventArgs
    {
    public  string PropertyName { get; set; }
    public object NewValue { get; set; }
    }
  }

/*
 * Holds a list of offline option values with an element-by-element equality test and a copy
 * method. CompareTo returns 0 only when the other object is a StatisticsModeTypes with the same
 * values in the same order, and -1 otherwise. Clone builds a new list holding the same enum
 * values, so the two lists can be changed independently.
 */
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class StatisticsModeTypes : List<OfflineOptionEnum>, IComparable, ICloneable
  {
    public int CompareTo(object obj)
    {
      if (!(obj is StatisticsModeTypes))
        return -1;
      StatisticsModeTypes statisticsModeTypes = obj as StatisticsModeTypes;
      if (this.Count != statisticsModeTypes.Count)
        return -1;
      for (int index = 0; index < statisticsModeTypes.Count; ++index)
      {
        if (this[index] != statisticsModeTypes[index])
          return -1;
      }
      return 0;
    }

    public object Clone()
    {
      StatisticsModeTypes statisticsModeTypes = new StatisticsModeTypes();
      foreach (OfflineOptionEnum offlineOptionEnum in this)
        statisticsModeTypes.Add(offlineOptionEnum);
      return (object) statisticsModeTypes;
    }
  }
}

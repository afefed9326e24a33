/*
 * A numbered workstation item that starts at 1; Repository creates one by default.
 */
using System;

namespace BlueFire.Core.Data.Workstation
{
  [Serializable]
  public class Workstation : Item
  {
    public int Number { get; set; } = 1;
  }
}

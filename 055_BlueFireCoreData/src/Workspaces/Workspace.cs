/*
 * Workspace is a visual item with no members of its own.
 */
using System;

namespace BlueFire.Core.Data.Workspaces
{
  [Serializable]
  public class Workspace : VisualItem
  {
    public Workspace()
    {

    }
  }
}

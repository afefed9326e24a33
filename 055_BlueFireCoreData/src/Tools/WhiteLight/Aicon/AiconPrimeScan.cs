/*
 * White-light scanner tool type with no members beyond those of WhiteLightTool.
 */
using System;

namespace BlueFire.Core.Data.Tools.WhiteLight.Aicon
{
  [Serializable]
  public class AiconPrimeScan : WhiteLightTool
  {
    public AiconPrimeScan()
    {

    }
  }
}

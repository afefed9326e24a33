/*
 * A collision error keyed by the colliding object, with an empty status string and the Collision
 * category. It keeps the contact point and the keys of the objects hit, storing the given list
 * reference as is.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  [Serializable]
  public class CollisionError : Error
  {    
    public CollisionError( BfKey objectId, Point collisionPoint, List<BfKey> collisions )
      : base( string.Empty, objectId )
    {
      Category = Category.Collision;
      CollisionPoint = collisionPoint;
      Infos = collisions;
    }

    public Point CollisionPoint { get; }
    public List<BfKey> Infos { get; }
  }
}

/*
 * The abstract base for errors, warnings and infos. It stamps the local creation time and holds
 * the key, message, parameters, category and severity. Equality compares hash codes only, and the
 * hash uses just the concrete type and ObjectKey. Message, time and severity therefore play no
 * part in Equals.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects
{
  [Serializable]
  public abstract class StatusObject
  {
    #region Constructors

    protected StatusObject( string statusObjectString, BfKey objectKey, params object[] statusObjectParameters )
    {
      ObjectKey = objectKey;
      StatusObjectString = statusObjectString;
      StatusObjectParameters = statusObjectParameters;
    }

    #endregion

    #region Public Properties

    /// <summary>
    /// Set once from the local clock when the object is created. It has no setter.
    /// </summary>
    public DateTime Time { get; } = DateTime.Now;

    public Category Category { get; set; } = Category.Other;

    public BfKey ObjectKey { get; }

    public Severity Severity { get; set; }

    /// <summary>
    /// It has no initializer and no setter, so it is false unless a subclass overrides it.
    /// </summary>
    public virtual bool PopMessage { get; }

    public string StatusObjectString { get; set; }

    public object[] StatusObjectParameters { get; set; }

    public StatusObjectParameter[] StatusObjectCompoundParameters { get; set; }

    #endregion

    #region Public Functions

    public override bool Equals(object obj)
    {
      var statusObject = obj as StatusObject;
      return statusObject != null && statusObject.GetHashCode() == GetHashCode();
    }

    public override int GetHashCode()
    {
      // With no key, the hash depends on the type alone, so every keyless instance of one type
      // equals every other.
      if (ObjectKey == null)
      {
        return GetType().GetHashCode();
      }

      // With a key, the hash is ((91 XOR key hash) * 13) XOR type hash, wrapping on overflow.
      var hashCode = unchecked(7 * 13);
      hashCode ^= ObjectKey.GetHashCode();

      hashCode = unchecked(hashCode * 13);
      hashCode ^= GetType().GetHashCode();

      return hashCode;
    }

    public override string ToString()
    {
      // Objects without a key fall back to the default ToString, which gives the type name.
      return ObjectKey == null ? base.ToString() : string.Format( "severity='{0}', category='{1}', time='{2}', key='{3}'", Severity, Category, Time, ObjectKey );
    }

    #endregion
  }
}

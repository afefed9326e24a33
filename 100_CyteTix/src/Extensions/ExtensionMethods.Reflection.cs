using System.Reflection;

namespace CyteTix.Extensions
{
  public static partial class ExtensionMethods
  {
    /// <summary>
    /// Gets the value of a dotted property path on the object.
    /// </summary>
    public static object GetPropValue(this object i_Obj, string i_Name)
    {
      // A dotted path such as "A.B" walks nested properties; any null step or missing property
      // gives null.
      foreach (var part in i_Name.Split('.'))
      {
        if (i_Obj == null) { return null; }

        var type = i_Obj.GetType();
        var info = type.GetProperty(part);
        if (info == null) { return null; }

        i_Obj = info.GetValue(i_Obj, null);
      }
      return i_Obj;
    }

    /// <summary>
    /// Gets the property info for the first part of a dotted property path.
    /// </summary>
    public static PropertyInfo GetProperty(this object i_Obj, string i_Name)
    {
      // Returns at the first segment, so for "A.B" only A's PropertyInfo is resolved.
      foreach (var part in i_Name.Split('.'))
      {
        if (i_Obj == null) { return null; }

        var type = i_Obj.GetType();
        var info = type.GetProperty(part);
        if (info == null) { return null; }

        return info;
      }
      return null;
    }

    /// <summary>
    /// Gets the property info for the first part of a dotted property path.
    /// </summary>
    public static object GetObject(this object i_Obj, string i_Name)
    {
      // Returns the PropertyInfo of the first segment, not a value.
      foreach (var part in i_Name.Split('.'))
      {
        if (i_Obj == null) { return null; }

        var type = i_Obj.GetType();
        var info = type.GetProperty(part);
        if (info == null) { return null; }

        return info;
      }
      return null;
    }

    /// <summary>
    /// Gets the typed value of a dotted property path on the object.
    /// </summary>
    public static T GetPropValue<T>(this object i_Obj, string i_Name)
    {
      var value = GetPropValue(i_Obj, i_Name);
      if (value == null) { return default(T); }

      // The cast throws if the value is not of type T; value types are not converted.
      return (T)value;
    }
  }
}

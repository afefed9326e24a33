// Members of newer .NET base libraries that the schema code calls; net48 lacks them.
using System;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen
{
    public static class Net48Extensions
    {
        public static string[] Split(this string text, string separator) =>
            text.Split(new[] { separator }, StringSplitOptions.None);

        public static string[] Split(this string text, char separator, StringSplitOptions options) =>
            text.Split(new[] { separator }, options);

        public static bool IsAssignableTo(this Type type, Type targetType) =>
            targetType != null && targetType.IsAssignableFrom(type);
    }
}

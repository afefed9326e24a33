/*
 * Extension methods convert identifiers between lowerCamelCase, PascalCase and snake_case. The
 * camel/Pascal pair only changes the case of the first character. Snake-to-camel goes through
 * PascalCase. Pascal-to-snake reuses the camel-to-snake routine, which lowercases the first
 * non-underscore character whichever case it had.
 */
using System;
using System.Linq;
using System.Text;

namespace Internal.Schema.V1009
{
    public static class Converters
    {
        public static string lowerCamelCaseToPascalCase(this string camelCase)
        {
            if (camelCase.Length == 0)
            {
                return camelCase;
            }
            if (camelCase.Length == 1)
            {
                return camelCase.ToUpperInvariant();
            }
            // Only the first character changes, so "motionProperties" becomes "MotionProperties";
            // the rest is copied as is.
            return char.ToUpperInvariant(camelCase[0]) + camelCase[1..];
        }
        public static string PascalCaseToSnakeCase(this string pascalCase)
        {
            return pascalCase.lowerCamelCaseToSnakeCase();
        }
        public static string PascalCaseTolowerCamelCase(this string pascalCase)
        {
            if (pascalCase.Length == 0)
            {
                return pascalCase;
            }
            if (pascalCase.Length == 1)
            {
                return pascalCase.ToLowerInvariant();
            }
            return char.ToLowerInvariant(pascalCase[0]) + pascalCase[1..];
        }
        public static string SnakeCaseToPascalCase(this string snakeCase)
        {
            StringBuilder sb = new();
            // Each part is Pascal-cased and the parts are joined with no separator. An empty part,
            // from a leading, trailing or doubled underscore, is kept as one '_', so "_a__b"
            // splits into "", "a", "", "b" and gives "_A_B".
            foreach (var part in snakeCase.Split('_'))
            {
                if (part.Length == 0)
                {
                    sb.Append('_');
                }
                else
                {
                    sb.Append(part.lowerCamelCaseToPascalCase());
                }
            }
            return sb.ToString();

        }
        public static string SnakeCaseTolowerCamelCase(this string snakeCase)
        {
            // For example "tool_end" becomes "ToolEnd" and then "toolEnd".
            return snakeCase.SnakeCaseToPascalCase().PascalCaseTolowerCamelCase();

        }


        public static string lowerCamelCaseToSnakeCase(this string camelCase)
        {

            if (camelCase == null)
            {
                throw new ArgumentNullException(nameof(camelCase));

            }
            // Strings of zero or one character are only lowercased.
            if (camelCase.Length < 2)
            {
                return camelCase.ToLowerInvariant();
            }
            StringBuilder str = new();
            // Leading underscores are copied first, so str.Length then indexes the first other
            // character, which is lowercased; the loop below resumes just past it.
            foreach (var i in camelCase.TakeWhile(value => value == '_'))
            {
                str.Append(i);
            }
            str.Append(char.ToLowerInvariant(camelCase[str.Length]));
            for (int i = str.Length; i < camelCase.Length; i++)
            {
                var ch = camelCase[i];
                // Each later uppercase letter becomes '_' plus its lowercase form, so
                // "MotionProperties" gives "motion_properties" and "ABC" gives "a_b_c".
                if (char.IsUpper(ch))
                {
                    str.Append('_');
                    str.Append(char.ToLowerInvariant(ch));
                }
                else
                {
                    str.Append(ch);
                }
            }
            return str.ToString();
        }

    }
}

/*
 * Extension methods that rewrite identifiers between lowerCamel, Pascal and snake spellings by
 * changing letter case and adding or dropping underscores. Pascal-to-snake reuses the
 * camel-to-snake routine, and snake-to-lowerCamel chains snake-to-Pascal with
 * Pascal-to-lowerCamel, so the case helpers serve as shared building blocks.
 */
using System;
using System.Linq;
using System.Text;

namespace BelleZa.SdcSchema.lanrefen;
public static class Converters
{
    /// <summary>
    /// Only the first character is uppercased and the rest is left as it is, so "fooBar" gives
    /// "FooBar"; an empty string comes back unchanged.
    /// </summary>
    public static string lowerCamelCaseToPascalCase(this String camelCase)
    {
        if (camelCase.Length == 0)
        {
            return camelCase;
        }
        else if (camelCase.Length == 1)
        {
            return camelCase.ToUpperInvariant();
        }
        else
        {
            return $"{char.ToUpperInvariant(camelCase[0])}{camelCase.Substring(1)}";
        }
    }
    public static string PascalCaseToSnakeCase(this String pascalCase)
        => lowerCamelCaseToSnakeCase(pascalCase);
    public static string PascalCaseTolowerCamelCase(this String pascalCase)
    {
        if (pascalCase.Length == 0)
        {
            return pascalCase;
        }
        else if (pascalCase.Length == 1)
        {
            return pascalCase.ToLowerInvariant();
        }
        else
        {
            return $"{char.ToLowerInvariant(pascalCase[0])}{pascalCase.Substring(1)}";
        }
    }
    /// <summary>
    /// Each underscore-separated part gets its first letter uppercased, and an empty part from a
    /// leading, trailing or doubled underscore is kept as one underscore, so "foo__bar" gives
    /// "Foo_Bar" and "_foo" gives "_Foo".
    /// </summary>
    public static string SnakeCaseToPascalCase(this String snakeCase)
    {
        var acc = new StringBuilder();
        foreach (var component in snakeCase.Split('_'))
        {
            if (component.Length == 0)
            {
                acc.Append('_');
            }
            else 
            {
                acc.Append(component.lowerCamelCaseToPascalCase());
            }
        }
        return acc.ToString();
    }
    public static string SnakeCaseTolowerCamelCase(this String snakeCase)
        => snakeCase.SnakeCaseToPascalCase().PascalCaseTolowerCamelCase();

    public static string lowerCamelCaseToSnakeCase(this String camelCase)
    {
        if (camelCase == null)
        {
            throw new ArgumentNullException(nameof(camelCase));
        }
        if (camelCase.Length < 2)
        {
            return camelCase.ToLowerInvariant();
        }
        var sb = new StringBuilder();
        foreach (var c in camelCase.TakeWhile(value => value == '_'))
        {
            sb.Append(c);
        }
        // Leading underscores are copied first, so sb.Length is also the index of the first other
        // character, which is lowercased here.
        sb.Append(char.ToLowerInvariant(camelCase[sb.Length]));
        // Each input character read so far has added exactly one output character, so sb.Length is
        // the next input index; "_FooBar" gives "_foo_bar".
        for (var i = sb.Length; i < camelCase.Length; i++)
        {
            var c = camelCase[i];
            // Every uppercase letter gets its own underscore, so "HTTPServer" becomes
            // "h_t_t_p_server".
            if (char.IsUpper(c))
            {
                sb.Append('_');
                sb.Append(char.ToLowerInvariant(c));
            }
            else
            {
                sb.Append(c);
            }
        }
        return sb.ToString();
    }
}

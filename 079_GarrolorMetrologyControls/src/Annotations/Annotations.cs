#pragma warning disable 1591

namespace Garrolor.Metrology.Controls.Annotations
{
  using System;

  [System.AttributeUsage(System.AttributeTargets.Constructor | System.AttributeTargets.Method |
      System.AttributeTargets.Property)]
  public sealed class CollectionAccessAttribute : System.Attribute
  {
    /// <summary>
    /// The argument given where the attribute is applied is stored unchanged, with no validation,
    /// so any value of the enum type is accepted, whether or not it has a name.
    /// </summary>
    public CollectionAccessAttribute(CollectionAccessType collectionAccessType)
    {
      this.CollectionAccessType = collectionAccessType;
    }

    public CollectionAccessType CollectionAccessType { get; private set; }
  }

  [System.AttributeUsage(System.AttributeTargets.Method)]
  public sealed class AssertionMethodAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Parameter)]
  public sealed class AssertionConditionAttribute : System.Attribute
  {
    public AssertionConditionAttribute(AssertionConditionType conditionType)
    {
      this.ConditionType = conditionType;
    }

    public AssertionConditionType ConditionType { get; private set; }
  }

  /// <summary>
  /// Still usable, but every use raises an obsolete warning with the message above, because the
  /// Obsolete attribute is not marked as an error.
  /// </summary>
  [System.Obsolete("Use [ContractAnnotation('=> halt')] instead")]
  [System.AttributeUsage(System.AttributeTargets.Method)]
  public sealed class TerminatesProgramAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Method)]
  public sealed class LinqTunnelAttribute : System.Attribute { }

  /// <summary>
  /// Indicates that IEnumerable, passed as parameter, is not enumerated.
  /// </summary>
  [System.AttributeUsage(System.AttributeTargets.Parameter)]
  public sealed class NoEnumerationAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Parameter)]
  public sealed class RegexPatternAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Class)]
  public sealed class XamlItemsControlAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Property)]
  public sealed class XamlItemBindingOfItemsControlAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Method | System.AttributeTargets.Property)]
  public sealed class AspDataFieldAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Method | System.AttributeTargets.Property)]
  public sealed class AspDataFieldsAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Property)]
  public sealed class AspMethodPropertyAttribute : System.Attribute { }

  /// <summary>
  /// The only attribute here with state beyond an enum: one boolean supplied at each usage and kept
  /// in CreateConstructorReferences.
  /// </summary>
  [System.AttributeUsage(System.AttributeTargets.Property)]
  public sealed class AspTypePropertyAttribute : System.Attribute
  {
    public AspTypePropertyAttribute(bool createConstructorReferences)
    {
      this.CreateConstructorReferences = createConstructorReferences;
    }

    public bool CreateConstructorReferences { get; private set; }
  }

  [System.AttributeUsage(System.AttributeTargets.Method)]
  public sealed class RazorHelperCommonAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Property)]
  public sealed class RazorLayoutAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Method)]
  public sealed class RazorWriteLiteralMethodAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Method)]
  public sealed class RazorWriteMethodAttribute : System.Attribute { }

  [System.AttributeUsage(System.AttributeTargets.Parameter)]
  public sealed class RazorWriteMethodParameterAttribute : System.Attribute { }
}

using System;

namespace BlueFire.Core.Data.Properties
{
   /// <summary>
   ///   Indicates that a collection or enumerable value holds no null elements.
   /// </summary>
   [AttributeUsage(AttributeTargets.Parameter | AttributeTargets.Method |
      AttributeTargets.Property | AttributeTargets.Delegate | AttributeTargets.Field)]
   public sealed class ItemNotNullAttribute : Attribute
   {
   }

   /// <summary>
   ///   Indicates that a collection or enumerable value may hold null elements.
   /// </summary>
   [AttributeUsage(AttributeTargets.Parameter | AttributeTargets.Method |
      AttributeTargets.Property | AttributeTargets.Delegate | AttributeTargets.Field)]
   public sealed class ItemCanBeNullAttribute : Attribute
   {
   }

   /// <summary>
   ///   When applied to target attribute, specifies a requirement for any type marked
   ///   with target attribute to implement or inherit specific type or types.
   /// </summary>
   /// <example>
   ///   <code>
   /// [BaseTypeRequired(typeof(IComponent)] // Specify requirement
   /// public class ComponentAttribute : Attribute
   /// {}
   /// [Component] // ComponentAttribute requires implementing IComponent interface
   /// public class MyComponent : IComponent
   /// {}
   /// </code>
   /// </example>
   [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
   [BaseTypeRequired(typeof(Attribute))]
   public sealed class BaseTypeRequiredAttribute : Attribute
   {
      /// <summary>
      /// Type that any type marked with the target attribute must implement or inherit.
      /// </summary>
      [NotNull]
      public Type BaseType { get; private set; }

      public BaseTypeRequiredAttribute([NotNull]Type baseType)
      {
         BaseType = baseType;
      }
   }

   /// <summary>
   ///   Indicates that this method expects its parameter of calling method name.
   /// </summary>
   [
      AttributeUsage(AttributeTargets.Parameter)
   ]
   public sealed class InvokerParameterNameAttribute : Attribute
   {
   }

   /// <summary>
   ///   Indicates the value should be localized name
   /// </summary>
   [AttributeUsage(AttributeTargets.All)]
   public sealed class LocalizationRequiredAttribute : Attribute
   {
      /// <summary>
      /// The parameterless form means localization is required.
      /// </summary>
      public LocalizationRequiredAttribute() : this(true)
      {
      }

      public LocalizationRequiredAttribute(bool required)
      {
         Required = required;
      }

      /// <summary>
      /// Set only through the constructors.
      /// </summary>
      public bool Required { get; private set; }
   }

   /// <summary>
   ///   Indicates that the type could not be compared with equality operator
   /// </summary>
   [AttributeUsage(AttributeTargets.Class | AttributeTargets.Struct |
      AttributeTargets.Interface)]
   public sealed class CannotApplyEqualityOperatorAttribute : Attribute
   {
   }

   /// <summary>
   /// Indicates that the parameter should be handled instantly by the bound method.
   /// </summary>
   [AttributeUsage(AttributeTargets.Parameter)]
   public sealed class InstantHandleAttribute : Attribute
   {
   }

   /// <summary>
   /// Indicates that the method makes no observable state changes.
   /// </summary>
   [AttributeUsage(AttributeTargets.Method)]
   public sealed class PureAttribute : Attribute
   {
   }

   /// <summary>
   /// Marks a method as a source template for code completion.
   /// </summary>
   [AttributeUsage(AttributeTargets.Method)]
   public sealed class SourceTemplateAttribute : Attribute
   {
   }
}

using System;

// ReSharper disable InheritdocConsiderUsage

namespace Cannoli.Services.Annotations {
    /// <summary>
    ///     ASP.NET MVC attribute allowing to set controller's master location format.
    /// </summary>
    [AttributeUsage(AttributeTargets.Assembly, AllowMultiple = true)]
    public sealed class AspMvcMasterLocationFormatAttribute : Attribute {
        /// <summary>
        /// AllowMultiple is true, so an assembly can register several formats, one per attribute
        /// instance. Each is stored unchanged, null included, since no check is made.
        /// </summary>
        public AspMvcMasterLocationFormatAttribute(string format) {
            Format = format;
        }

        /// <summary>
        /// Set only through the constructor and never changed afterwards.
        /// </summary>
        public string Format { get; private set; }
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to resolve an MVC master page.
    /// </summary>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcMasterAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to resolve an MVC model with specified type.
    /// </summary>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcModelTypeAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to resolve an MVC partial view.
    /// </summary>
    /// <remarks>
    /// This attribute allows analyzer to resolve "strings" as Views in <c>RenderPartialExtensions.RenderPartial</c>
    /// method calls, like in this code:
    /// <code>
    /// [PartialViewAttribute]
    /// var RenderPartial(this HtmlHelper html, string partialViewName) {
    ///   return RenderPartial(partialViewName, null);
    /// }
    /// </code>
    /// </remarks>
    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Parameter)]
    public sealed class AspMvcPartialViewAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute that suppresses view errors for the marked class or method.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Method)]
    public sealed class AspMvcSuppressViewErrorAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to display a template.
    /// </summary>
    /// <remarks>
    /// Use this attribute for custom wrappers similar to 
    /// <c>System.ComponentModel.DataAnnotations.UIHintAttribute(System.String)</c>:
    /// <code>
    /// [AspMvcDisplayTemplate]
    /// public string GetSomething(int value) {
    ///   return this.DisplayFor(m => value, par.TemplateName).ToString();
    ///   // TemplateName analyzed as like it was Html.DisplayFor<int>(..., "templateName")
    /// }
    /// </code>
    /// </remarks>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcDisplayTemplateAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to edit a template.
    /// </summary>
    /// <remarks>
    /// Use this attribute for custom wrappers similar to 
    /// <c>System.ComponentModel.DataAnnotations.UIHintAttribute(System.String)</c>:
    /// <code>
    /// [AspMvcEditorTemplate]
    /// public string GetSomething(int value) {
    ///   return this.EditorFor(m => value, par.TemplateName).ToString();
    ///   // TemplateName analyzed as like it was Html.EditorFor<int>(..., "templateName")
    /// }
    /// </code>
    /// </remarks>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcEditorTemplateAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to display or edit a template.
    /// </summary>
    /// <remarks>
    /// Use this attribute for custom wrappers similar to 
    /// <c>System.ComponentModel.DataAnnotations.UIHintAttribute(System.String)</c>:
    /// <code>
    /// [AspMvcTemplate]
    /// public string GetSomething(int value) {
    ///   return this.TemplateFor(m => value, par.TemplateName).ToString();
    ///   // TemplateName analyzed as like it was Html.TemplateFor<int>(..., "templateName")
    /// }
    /// </code>
    /// </remarks>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcTemplateAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to resolve an MVC view.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Parameter)]
    public sealed class AspMvcViewAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to resolve an MVC view component.
    /// </summary>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcViewComponentAttribute : Attribute {
    }

    /// <summary>
    ///     ASP.NET MVC attribute indicating that a parameter is used to resolve an MVC view component view.
    /// </summary>
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class AspMvcViewComponentViewAttribute : Attribute {
    }
}

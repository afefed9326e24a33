/*
 * Validates the bound arguments of controller actions against the ValidationAttribute instances
 * declared on their method parameters, and records each failure in ModelState. OnActionExecuting
 * matches every method parameter to its bound argument by name, and EvaluateValidationAttributes
 * runs each validation attribute on it. The filter never sets a result, so the action still runs
 * and must check ModelState itself.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Reflection;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Mvc.Controllers;
using Microsoft.AspNetCore.Mvc.Filters;
using Microsoft.AspNetCore.Mvc.ModelBinding;

namespace Cruiser.Extensions.Swagger;

/// <summary>
/// Validate operations parameters based on validation attributes.
/// </summary>
/// <example>
/// <code>
/// [Route("users")]
/// [ValidateParametersV2]
/// public class UsersController : Controller
/// {
///     [HttpGet("{id}")]
///     public IActionResult Get([EmailAddress]string id)
///     {
///         return Ok();
///     }
/// }
/// </code>
/// </example>
public class ValidateParametersV2Attribute : ActionFilterAttribute
{
    public ValidateParametersV2Attribute() : base()
    {
        // Order 1 makes this filter run after filters with a lower Order value, such as the
        // default 0.
        Order = 1;
    }

    /// <inheritdoc cref="ActionFilterAttribute.OnActionExecuting(ActionExecutingContext)" />
    public override void OnActionExecuting(ActionExecutingContext context)
    {
        // Other action descriptor kinds carry no MethodInfo, so they pass through without
        // validation.
        var descriptor = context.ActionDescriptor as ControllerActionDescriptor;
        if (descriptor != null)
        {
            foreach (ParameterInfo parameterInfo in descriptor.MethodInfo.GetParameters())
            {
                string name = parameterInfo.Name ?? "[unknown]";

                // Parameters with no bound argument are skipped, so their validation attributes
                // are not checked.
                if (context.ActionArguments.TryGetValue(name, out var argument))
                    EvaluateValidationAttributes(parameterInfo, argument, context.ModelState);
            }
        }

        base.OnActionExecuting(context);
    }

    private static void EvaluateValidationAttributes(ParameterInfo parameter, object? argument, ModelStateDictionary modelState)
    {
        try
        {
            foreach (CustomAttributeData customAttribute in parameter.CustomAttributes)
            {
                IEnumerable<Attribute> attributes = parameter.GetCustomAttributes(customAttribute.AttributeType);

                foreach (Attribute attribute in attributes)
                {
                    var validationAttribute = attribute as ValidationAttribute;
                    // For example, [EmailAddress] on id with the argument "abc" fails IsValid and
                    // adds an error keyed "id", whose message is formatted with that name.
                    if (validationAttribute != null && !validationAttribute.IsValid(argument))
                    {
                        string name = parameter.Name ?? "[unknown]";
                        modelState.AddModelError(name, validationAttribute.FormatErrorMessage(name));
                    }
                }
            }
        }
        catch (Exception)
        {
            throw;
        }
    }
}

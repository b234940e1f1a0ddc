/*
 * Code-behind for a generic text field that edits one Property of a cascaded Model through
 * reflection. The entered text is written back by SetProperty, converted to the property's type.
 * GetDisplayName provides the caption.
 */
using Comunes.Extensiones;
using Comunes.MisExtensiones;
using Microsoft.AspNetCore.Components;
using System;
using System.ComponentModel.DataAnnotations;
using System.Reflection;

namespace SabioWeb.Shared.Components
{
    public partial class SabioTextField<TModel>
    {
        [CascadingParameter] public TModel? Model { get; set; }
        [Parameter] public PropertyInfo? Property { get; set; }

        private object? GetPropertyValue(PropertyInfo property) => property.GetValue(Model);

        private void SetProperty(PropertyInfo property, object? value)
        {
            // Clearing the field sends "", which is handled the same way as null.
            if (value == null || (value is string s && string.IsNullOrEmpty(s)))
            {
                if (Nullable.GetUnderlyingType(property.PropertyType) != null)
                {
                    // For a nullable property such as int?, an empty field stores null rather than
                    // 0.
                    property.SetValue(Model, null);
                }
                else if (property.PropertyType == typeof(string))
                {
                    property.SetValue(Model, string.Empty);
                }
                else
                {
                    // For a non-nullable value type, an empty field resets it to its default, e.g.
                    // 0 for int.
                    property.SetValue(Model, Activator.CreateInstance(property.PropertyType));
                }
                return;
            }

            // Non-numeric text such as "abc" for an int property makes Convert.ChangeType throw a
            // FormatException.
            var targetType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
            property.SetValue(Model, Convert.ChangeType(value, targetType));
        }

        /// <summary>
        /// The fallback keeps the label from ever being null.
        /// </summary>
        private string GetDisplayName(PropertyInfo property) => property.GetCustomAttribute<DisplayAttribute>()?.Name ?? property.Name;
    }
}

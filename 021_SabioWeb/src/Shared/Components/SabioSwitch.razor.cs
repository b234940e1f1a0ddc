/*
 * Code-behind for a generic switch bound through reflection to one Property of a cascaded Model.
 * GetPropertyValue reads the current value. SetProperty turns empty input into a type-appropriate
 * empty value, or converts the input to the property's underlying type, before writing it back.
 * GetDisplayName supplies the label text.
 */
using Comunes.CustomAttributes;
using Comunes.Extensiones;
using Comunes.MisExtensiones;
using Comunes.Models.Consultas.DiccionarioDatos;
using Comunes.Models.Talonario;
using Microsoft.AspNetCore.Components;
using System.ComponentModel.DataAnnotations;
using System.Reflection;

namespace SabioWeb.Shared.Components
{
    public partial class SabioSwitch<TModel>
    {
        [CascadingParameter] public TModel? Model { get; set; }
        [Parameter] public PropertyInfo? Property { get; set; }
        [Parameter] public string style { get; set; }

        private object? GetPropertyValue(PropertyInfo property) => property.GetValue(Model);

        private void SetProperty(PropertyInfo property, object? value)
        {
            // Null and "" count as the same empty input.
            if (value == null || (value is string s && string.IsNullOrEmpty(s)))
            {
                if (Nullable.GetUnderlyingType(property.PropertyType) != null)
                {
                    property.SetValue(Model, null);
                }
                else if (property.PropertyType == typeof(string))
                {
                    property.SetValue(Model, string.Empty);
                }
                else
                {
                    // A value type gets its default, e.g. false for bool or 0 for int. A reference
                    // type without a parameterless constructor throws here.
                    property.SetValue(Model, Activator.CreateInstance(property.PropertyType));
                }
                return;
            }

            // The nullable wrapper is stripped before conversion: for bool? the target is bool, so
            // the string "True" becomes true.
            var targetType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
            property.SetValue(Model, Convert.ChangeType(value, targetType));
        }
        /// <summary>
        /// A DisplayAttribute Name wins; otherwise the raw property name is shown.
        /// </summary>
        private string GetDisplayName(PropertyInfo property) => property.GetCustomAttribute<DisplayAttribute>()?.Name ?? property.Name;
    }
}

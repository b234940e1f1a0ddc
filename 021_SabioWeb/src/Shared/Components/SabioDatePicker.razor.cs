/*
 * Renders a single FluentDatePicker bound by reflection to one property of a model received as a
 * cascading value. The picker reads the property through GetPropertyValue, and each change is
 * written straight back into the model through SetProperty, which applies the same cleared-value
 * rules as the data panel's setter. The label and placeholder come from the property's
 * DisplayAttribute name or the property name.
 */
using Comunes.Models;
using Comunes.Utilities;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.FluentUI.AspNetCore.Components;
using System;
using System.ComponentModel.DataAnnotations;
using System.Reflection;

namespace SabioWeb.Shared.Components
{
    public class SabioDatePicker<TModel> : ComponentBase
    {
        protected override void BuildRenderTree(RenderTreeBuilder __builder)
        {
            //Date-Picker-Atribute
            __builder.OpenComponent<FluentDatePicker>(0);
            // The as-cast accepts a boxed DateTime or DateTime?; any other type shows an empty
            // picker.
            __builder.AddComponentParameter(1, "Value", GetPropertyValue(Property) as DateTime?);
            // Clearing the date passes null, which stores null for DateTime? and default(DateTime)
            // for DateTime.
            __builder.AddComponentParameter(2, "ValueChanged", EventCallback.Factory.Create<DateTime?>(this, e => SetProperty(Property, e)));
            __builder.AddComponentParameter(3, "Placeholder", GetDisplayName(Property));
            __builder.AddComponentParameter(4, "Style", "width: 100%;min-width: 150px;");
            __builder.AddComponentParameter(5, "Label", GetDisplayName(Property));
            __builder.AddComponentParameter(6, "DoubleClickToDate", (DateTime?)DateTime.Today);
            __builder.CloseComponent();

        }

        /// <summary>
        /// Must be supplied by an ancestor cascading value of type TModel; Property must belong to
        /// that type for reads and writes to work.
        /// </summary>
        [CascadingParameter]
        public TModel Model { get; set; } = default!;

        [Parameter]
        public PropertyInfo Property { get; set; } = default!;

        private object? GetPropertyValue(PropertyInfo property) => property.GetValue(Model);

        private void SetProperty(PropertyInfo property, object? value)
        {
            if (value is null || value is string s && string.IsNullOrEmpty(s))
            {
                if (Nullable.GetUnderlyingType(property.PropertyType) != null)
                {
                    property.SetValue(Model, null);
                }
                else if (property.PropertyType.FullName != "System.String")
                {
                    property.SetValue(Model, Activator.CreateInstance(property.PropertyType));
                }
                else
                {
                    property.SetValue(Model, string.Empty);
                }
            }
            else
            {
                Type? convertToType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                // A picked date is converted to the property's underlying type, so DateTime?
                // receives a plain DateTime.
                property.SetValue(Model, Convert.ChangeType(value, convertToType));
            }
        }

        private string GetDisplayName(PropertyInfo property) => property.GetCustomAttribute<DisplayAttribute>()?.Name ?? property.Name;
    }
}

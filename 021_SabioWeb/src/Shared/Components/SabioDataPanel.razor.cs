/*
 * Builds an editing form from a model's public properties by reflection, with one FluentGridItem
 * per property, unless ChildContent is given. Each property's control is chosen first by attribute
 * (dropdown, combo box, finder) and then by exact property type (string, bool, decimal, DateTime).
 * Every control reads its value through GetPropertyValue and writes edits straight back into Model
 * through SetProperty, which converts strings, key/value selections and cleared values to the
 * property's type. Option lists come from DataSources, and the finder's disabled flag comes from
 * ControlProperties; both are keyed by property name, and a missing entry gives no options or the
 * default.
 */
using Comunes.Models;
using Comunes.Utilities;
using Comunes.ViewModels;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Forms;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using System.ComponentModel.DataAnnotations;
using System.Linq.Expressions;
using System.Net.Http.Json;
using System.Reflection;
using static System.Net.Mime.MediaTypeNames;
using DataAnnotations = System.ComponentModel.DataAnnotations;
#pragma warning disable CA1050
namespace SabioWeb.Shared.Components
{
    public class SabioDataPanel<TModel> : ComponentBase
    {
        protected override void BuildRenderTree(RenderTreeBuilder __builder)
        {
            // Supplied child content replaces the whole generated form, so no property controls
            // are built in that case.
            if (ChildContent != null)
            {
                __builder.AddContent(0, ChildContent);
                return;
            }
            __builder.OpenComponent<FluentGrid>(1);
            __builder.AddComponentParameter(2, "Spacing", 2);
            __builder.AddComponentParameter(3, "AdaptiveRendering", true);
            __builder.AddComponentParameter(4, "Justify", JustifyContent.FlexStart);
            __builder.AddAttribute(5, "ChildContent", (RenderFragment)((__builder2) =>
            {
                {
                    // Branches are tested in order, so an attribute wins over the type check; a
                    // string property marked as a dropdown gets a select, not a text field. Only
                    // exact types match, so a property such as an int without one of the
                    // attributes still gets a grid item, but an empty one.
                    foreach (var property in ModelProperties)
                    {
                        __builder2.OpenComponent<FluentGridItem>(6);
                        __builder2.AddAttribute(7, "ChildContent", (RenderFragment)((__builder3) =>
                        {
                            // Si Dropdown-Atribute
                            if (property.GetCustomAttribute<DropdownAttribute>() != null)
                            {
                                var attr = property.GetCustomAttribute<DropdownAttribute>()!;
                                // GetDataSource returns a new empty dictionary when no list is
                                // registered under the property's name, so the select then shows
                                // no options.
                                var dataSource = GetDataSource(property.Name);
                                __builder3.OpenComponent<FluentSelect<string>>(8);
                                __builder3.AddComponentParameter(9, "Value", GetPropertyValue(property)?.ToString());
                                // The chosen option's key arrives as a string, and SetProperty
                                // converts it to the property type; for example, key "3" on an int
                                // property stores 3.
                                __builder3.AddComponentParameter(10, "ValueChanged", EventCallback.Factory.Create<string>(this, e => SetProperty(property, e)));
                                __builder3.AddComponentParameter(11, "Style", "width: 100%;min-width: 150px;");
                                __builder3.AddComponentParameter(12, "Height", "300px");
                                __builder3.AddComponentParameter(13, "Label", GetDisplayName(property));

                                __builder3.AddAttribute(14, "ChildContent", (RenderFragment)((__builder4) =>
                                {
                                    {

                                        // Options follow the dictionary's enumeration order; each
                                        // key becomes the option value and each value becomes the
                                        // visible text.
                                        foreach (var item in dataSource)
                                        {
                                            __builder4.OpenComponent<FluentOption<string>>(15);
                                            __builder4.AddComponentParameter(16, "Value", item.Key);
                                            __builder4.AddComponentParameter(17, "ChildContent", (RenderFragment)((__builder5) =>
                                            {
                                                __builder5.AddContent(18, item.Value);
                                            }));
                                            __builder4.CloseComponent();
                                        }
                                    }
                                }));
                                __builder3.CloseComponent();
                            }
                            // Si ComboBox-Atribute
                            else
                            if (property.GetCustomAttribute<ComboBoxAttribute>() != null)
                            {
                                // Like the dropdown, the combo box receives the current value, so
                                // an existing selection is shown when it first renders.
                                var dataSource = GetDataSource(property.Name);

                                __builder3.OpenComponent<FluentCombobox<string>>(19);
                                __builder3.AddComponentParameter(69, "Value", GetPropertyValue(property)?.ToString());
                                __builder3.AddComponentParameter(20, "ValueChanged", EventCallback.Factory.Create<string>(this, e => SetProperty(property, e)));
                                __builder3.AddComponentParameter(21, "Style", "width: 100%;min-width: 250px;");
                                __builder3.AddComponentParameter(22, "Placeholder", "Seleccione una opción");
                                __builder3.AddComponentParameter(23, "Label", GetDisplayName(property));
                                __builder3.AddComponentParameter(24, "Height", "500px");

                                __builder3.AddAttribute(25, "ChildContent", (RenderFragment)((__builder4) =>
                                {
                                    {

                                        foreach (var item in dataSource)
                                        {
                                            __builder4.OpenComponent<FluentOption<string>>(26);
                                            __builder4.AddComponentParameter(27, "Value", item.Key);
                                            __builder4.AddComponentParameter(28, "ChildContent", (RenderFragment)((__builder5) =>
                                            {
                                                __builder5.AddContent(29, item.Value);
                                            }));
                                            __builder4.CloseComponent();
                                        }
                                    }
                                }));
                                __builder3.CloseComponent();
                            }
                            // Si Buscador-Atribute
                            else
                                if (property.GetCustomAttribute<FinderAttribute>() != null)
                            {
                                // Reads ControlProperties[propertyName]["Disabled"] and falls back
                                // to false when either level is missing.
                                var disabled = GetControlProperty(property.Name, "Disabled", false);
                                __builder3.OpenComponent<FluentAutocomplete<KeyValuePair<string,string>>>(30);
                                __builder3.AddComponentParameter(31, "Label", GetDisplayName(property));
                                __builder3.AddComponentParameter(32, "Width", "300px");
                                __builder3.AddComponentParameter(33, "AutoComplete", "on");
                                // Limiting the selection to one option means
                                // SelectedOptionsChanged carries at most one pair, and SetProperty
                                // uses only its first.
                                __builder3.AddComponentParameter(34, "MaximumSelectedOptions", (int?)1);
                                __builder3.AddComponentParameter(35, "Placeholder", "Seleccione una opción");
                                __builder3.AddComponentParameter(36, "Disabled", disabled);
                                // Each search is answered by OnSearchAsync from the same
                                // property's data source.
                                __builder3.AddComponentParameter(37, "OnOptionsSearch", EventCallback.Factory.Create<OptionsSearchEventArgs<KeyValuePair<string,string>>>(this, (args) => OnSearchAsync(property, args)));
                                __builder3.AddComponentParameter(38, "OptionText", (Func<KeyValuePair<string, string>, string>)(option => option.Value));
                                __builder3.AddComponentParameter(39, "OptionValue", (Func<KeyValuePair<string, string>, string>)(option => option.Key));
                                // The selection goes into SetProperty as the key/value sequence,
                                // so the branch that parses the key into a short or int, or stores
                                // it as it is, handles it.
                                __builder3.AddComponentParameter(40, "SelectedOptionsChanged", EventCallback.Factory.Create<IEnumerable<KeyValuePair<string,string>>>(this, e => SetProperty(property, (IEnumerable<KeyValuePair<string,string>>)e)));
                                // Typed text is written to the property only when it matches an
                                // entry's display text, and then as that entry's key.
                                __builder3.AddComponentParameter(41, "ValueTextChanged", EventCallback.Factory.Create<string>(this, e => { var match = GetDataSource(property.Name).FirstOrDefault(kvp => kvp.Value == e); if (match.Key != null) SetProperty(property, match.Key); }));
                                // Shows the display text for the stored key; a key missing from
                                // the data source is shown as it is, and a null value gives an
                                // empty string.
                                __builder3.AddComponentParameter(42, "ValueText", GetPropertyValueFromDict(property)?.ToString());
                                __builder3.CloseComponent();
                            }
                            // Si Text-Input-Atribute
                            else
                            if (property.PropertyType == typeof(string))
                            {
                                __builder3.OpenComponent<FluentTextField>(43);
                                __builder3.AddComponentParameter(44, "Value", GetPropertyValue(property)?.ToString());
                                __builder3.AddComponentParameter(45, "ValueChanged", EventCallback.Factory.Create<string>(this, e => SetProperty(property, e)));
                                __builder3.AddComponentParameter(46, "Placeholder", GetDisplayName(property));
                                __builder3.AddComponentParameter(47, "Style", "width: 100%;min-width: 150px;");
                                __builder3.AddComponentParameter(48, "Label", GetDisplayName(property));
                                __builder3.CloseComponent();
                            }
                            // Si Checkbox-Atribute
                            else
                            if (property.PropertyType == typeof(bool))
                            {
                                __builder3.OpenElement(49, "label");
                                __builder3.AddAttribute(50, "style", "display: block; font-weight: normal; margin-bottom: 4px;");
                                __builder3.AddContent(51, GetDisplayName(property));
                                __builder3.CloseElement();

                                // Only whitespace markup is emitted between the label element and
                                // the switch.
                                __builder3.AddMarkupContent(52, "\r\n                    ");

                                __builder3.OpenComponent<FluentSwitch>(53);
                                // A null or non-bool value shows the switch as off.
                                __builder3.AddComponentParameter(54, "Value", (GetPropertyValue(property) as bool?) ?? false);
                                __builder3.AddComponentParameter(55, "ValueChanged", EventCallback.Factory.Create<bool>(this, EventCallback.Factory.Create<bool>(this, e => SetProperty(property, e))));

                                __builder3.CloseComponent();
                            }
                            // Si decimal-Atribute
                            else
                            if (property.PropertyType == typeof(decimal))
                            {
                                // Decimals are edited as text; SetProperty parses the string with
                                // Convert.ChangeType, so "42" becomes 42m and an empty field
                                // resets the property to 0m.
                                __builder3.OpenComponent<FluentTextField>(56);
                                __builder3.AddComponentParameter(57, "Value", GetPropertyValue(property)?.ToString());
                                __builder3.AddComponentParameter(58, "ValueChanged", EventCallback.Factory.Create<string>(this, e => SetProperty(property, e)));
                                __builder3.AddComponentParameter(59, "Placeholder", GetDisplayName(property));
                                __builder3.AddComponentParameter(60, "Style", "width: 100%;min-width: 150px;");
                                __builder3.AddComponentParameter(61, "Label", GetDisplayName(property));
                                __builder3.CloseComponent();
                            }
                            // Si Date-Picker-Atribute
                            else
                            if (property.PropertyType == typeof(DateTime) || property.PropertyType == typeof(DateTime?))
                            {
                                __builder3.OpenComponent<FluentDatePicker>(62);
                                // The as-cast unboxes both DateTime and DateTime? values, and a
                                // null value leaves the picker empty.
                                __builder3.AddComponentParameter(63, "Value", GetPropertyValue(property) as DateTime?);
                                // Clearing the picker passes null, so SetProperty stores null for
                                // DateTime? and default(DateTime) for DateTime.
                                __builder3.AddComponentParameter(64, "ValueChanged", EventCallback.Factory.Create<DateTime?>(this, e => SetProperty(property, e)));
                                __builder3.AddComponentParameter(65, "Placeholder", GetDisplayName(property));
                                __builder3.AddComponentParameter(66, "Style", "width: 100%;min-width: 150px;");
                                __builder3.AddComponentParameter(67, "Label", GetDisplayName(property));
                                __builder3.AddComponentParameter(68, "DoubleClickToDate", (DateTime?)DateTime.Today);

                                __builder3.CloseComponent();
                            }

                        }));
                        __builder2.CloseComponent();
                    }
                }
            }));
            __builder.CloseComponent();
        }

        [Parameter]
        public RenderFragment? ChildContent { get; set; }

        [Parameter]
        public TModel? Model { get; set; }

        /// <summary>
        /// Maps a property name to that control's options, given as key to display text; the
        /// dropdown, combo box and finder branches read it.
        /// </summary>
        [Parameter]
        public Dictionary<string, Dictionary<string, string>> DataSources { get; set; } = new();

        /// <summary>
        /// Maps a property name to named settings for its control; only the "Disabled" entry is
        /// read, by the finder branch, through GetControlProperty.
        /// </summary>
        [Parameter]
        public Dictionary<string, Dictionary<string, object>> ControlProperties { get; set; } = new();

        /// <summary>
        /// The properties of the model's own type, so a panel of object (FrmABMObj) shows the
        /// entity's fields; the declared TModel while there is no model.
        /// </summary>
        private List<PropertyInfo> ModelProperties => (Model?.GetType() ?? typeof(TModel)).GetProperties().ToList();

        /// <summary>
        /// Reads from the current Model instance on each call, so a new Model shows its values on
        /// the next render.
        /// </summary>
        private object? GetPropertyValue(PropertyInfo property) => property.GetValue(Model);

        private string? GetPropertyValueFromDict(PropertyInfo property)
        {
            var key = GetPropertyValue(property)?.ToString();
            if (key != null)
            {
                var dataSource = GetDataSource(property.Name);
                return dataSource.ContainsKey(key) ? dataSource[key] : key;
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Writes an edited value back into Model by reflection, coercing it to the property's
        /// type.
        /// </summary>
        private void SetProperty(PropertyInfo property, object? value)
        {
            // Null and empty strings count as "cleared": nullable types get null, other non-string
            // types get a fresh default instance (an int becomes 0, a bool false), and a string
            // becomes empty.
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
                // Conversion targets the underlying type, so a value for an int? property is
                // converted as an int.
                Type? convertToType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                if (value is IEnumerable<KeyValuePair<string, string>> kvpEnumerable)
                {
                    var keyValuePair = kvpEnumerable.FirstOrDefault();

                    // Short and int keys, nullable or not, are parsed; other types, and a null
                    // key (nothing picked), are set as they are, so a nullable number goes back
                    // to null.
                    if (convertToType == typeof(short) && keyValuePair.Key != null)
                    {
                        property.SetValue(Model, Convert.ToInt16(keyValuePair.Key));
                    }
                    else if (convertToType == typeof(int) && keyValuePair.Key != null)
                    {
                        property.SetValue(Model, Convert.ToInt32(keyValuePair.Key));
                    }
                    else
                    {
                        property.SetValue(Model, keyValuePair.Key);
                    }
                }
                else
                {
                    // Plain values go through Convert.ChangeType; for example, "42" on an int?
                    // property stores 42, and text that does not parse makes the conversion throw.
                    property.SetValue(Model, Convert.ChangeType(value, convertToType));
                }
            }
        }

        private bool GetControlProperty(string propertyName, string propertyKey, bool defaultValue)
        {
            if (ControlProperties.ContainsKey(propertyName)
            && ControlProperties[propertyName].ContainsKey(propertyKey))
            {
                // Convert.ToBoolean accepts a stored bool or the text "true"/"false"; other values
                // make it throw.
                return Convert.ToBoolean(ControlProperties[propertyName][propertyKey]);
            }
            else
            {
                return defaultValue;
            }
        }

        /// <summary>
        /// Uses the Name of a DisplayAttribute as label and placeholder, and falls back to the
        /// property's own name when the attribute or its Name is missing.
        /// </summary>
        private string GetDisplayName(PropertyInfo property) => property.GetCustomAttribute<DisplayAttribute>()?.Name ?? property.Name;

        private Dictionary<string, string> GetDataSource(string propertyName)
            => DataSources.ContainsKey(propertyName) ? DataSources[propertyName] : new();

        /// <summary>
        /// Fills the finder's suggestions from the property's data source; it does not call out
        /// anywhere, so the task completes synchronously.
        /// </summary>
        private async Task OnSearchAsync(PropertyInfo property, OptionsSearchEventArgs<KeyValuePair<string, string>> args)
        {
            var dataSource = GetDataSource(property.Name);
            // Matching is a case-insensitive substring test on the display text, with results
            // sorted by that text; typing "an" matches "Ana" and "Juan".
            args.Items = dataSource.Where(kvp => kvp.Value.Contains(args.Text, StringComparison.OrdinalIgnoreCase)).OrderBy(kvp => kvp.Value).ToList();
            if (string.IsNullOrWhiteSpace(args.Text))
            {
                // Blank or whitespace-only text replaces the filtered list with every entry,
                // unsorted, in dictionary order.
                args.Items = dataSource.ToList();
            }
            await Task.CompletedTask;
        }
    }

}

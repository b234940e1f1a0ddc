/*
 * Binds one property of a cascaded model to a list of options keyed by string, using reflection.
 * The search handler filters options by their display text. The selection handler writes the
 * chosen key back into the property, converting it to short or int when the property has that
 * type. The read helpers map the stored value back to its display text and treat null, zero and
 * empty strings as unset.
 */
using Microsoft.AspNetCore.Components;
using Microsoft.FluentUI.AspNetCore.Components;

using System.ComponentModel.DataAnnotations;
using System.Reflection;

namespace SabioWeb.Shared.Components;
public partial class SabioFinder<TModel> : ComponentBase
{
    [CascadingParameter] public TModel Model { get; set; }
    [Parameter] public Dictionary<string, string> DataSource { get; set; } = [];
    [Parameter] public string? Placeholder { get; set; } = "Seleccione una opción...";
    [Parameter] public bool Disabled { get; set; }
    [Parameter] public PropertyInfo Property { get; set; }
    private async Task OnSearchAsync(OptionsSearchEventArgs<KeyValuePair<string, string>> args)
    {
        // Case-insensitive substring match on the display text, sorted by that text; for example,
        // "an" keeps "Ana" and "Juan".
        args.Items = [.. DataSource.Where(kvp => kvp.Value.Contains(args.Text, StringComparison.OrdinalIgnoreCase)).OrderBy(kvp => kvp.Value)];
        // Blank search text shows the whole list in dictionary order, without sorting.
        if (string.IsNullOrWhiteSpace(args.Text))
        {
            args.Items = [.. DataSource];
        }
        await Task.CompletedTask;
    }

    private void SetProperty(object value)
    {
        if(value is IEnumerable<KeyValuePair<string, string>> collection)
        {
            // Only the first selected pair is used; an empty selection yields a default pair with
            // a null key, which clears the property.
            var keyValuePair = collection.FirstOrDefault();
            if (string.IsNullOrEmpty(keyValuePair.Key))
            {
                Property?.SetValue(Model, null);
                return;
            }
            if (Property?.PropertyType == typeof(short?) || Property?.PropertyType == typeof(short))
            {
                // Convert.ToInt16 throws a FormatException if the key is not numeric.
                Property?.SetValue(Model, Convert.ToInt16(keyValuePair.Key));
            }
            else
            if (Property?.PropertyType == typeof(int?) || Property?.PropertyType == typeof(int))
            {
                Property?.SetValue(Model, Convert.ToInt32(keyValuePair.Key));
            }
            else
            {
                Property?.SetValue(Model, keyValuePair.Key);
            } 
        }else
        if (value is string res && string.IsNullOrEmpty(res))
        {
            Property?.SetValue(Model, null);
        }

    }

    private string? GetFormattedPropertyValue()
    {
        if (Property == null)
        {
            return default;
        }

        var value = Property.GetValue(Model);

        if(value == null)
        {
            return default;
        }

        // Zero counts as unset, so an option keyed "0" is never shown as the current value.
        if (value is int intValue && intValue == 0) return default;
        if (value is short shortValue && shortValue == 0) return default;
        if (value is string stringValue && string.IsNullOrEmpty(stringValue)) return default;

        var str_value = value.ToString();

        // A stored value of 5 becomes "5" and shows that key's text; unknown keys are shown raw.
        if (DataSource.ContainsKey(str_value))
        {
            return DataSource[str_value];
        }

        return str_value;
    }

    private string GetDisplayName(PropertyInfo property)
    {
        var displayAttribute = property.GetCustomAttribute<DisplayAttribute>();
        return displayAttribute?.Name ?? property.Name;
    }
    private bool IsPropertyEmpty()
    {
        // A null Property gives null here, so the property counts as empty.
        var value = Property?.GetValue(Model);
        if (value != null)
        {
            if (value is int intValue && intValue == 0) return true;
            if (value is short shortValue && shortValue == 0) return true;
            if (value is string stringValue && string.IsNullOrEmpty(stringValue)) return true;
        }
        else
        {
            return true;
        }
        return false;
    }
}

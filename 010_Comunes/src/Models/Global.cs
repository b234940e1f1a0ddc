/*
 * Attribute types that tag model classes and properties, for example Finder on lookup keys,
 * EsVisible on columns to show, and the button or link descriptors. They have no behavior of their
 * own. The ones with settings expose public fields that start empty or false and are filled
 * through named arguments where the attribute is applied.
 */
namespace Comunes.Models
{
    /// <summary>
    /// This one is restricted to properties, at most once each. The attributes here that have no
    /// AttributeUsage line keep the language default: any target, still at most once.
    /// </summary>
    [System.AttributeUsage(System.AttributeTargets.Property, AllowMultiple = false)]
    public class DropdownAttribute : System.Attribute
    {
        public DropdownAttribute() { }
    }
    public class ComboBoxAttribute : System.Attribute
    {
        public ComboBoxAttribute() { }
    }
    public class FinderAttribute : System.Attribute
    {
        public FinderAttribute() { }
    }
    public class IsPasswordAttribute : System.Attribute
    {
        public IsPasswordAttribute() { }
    }
    public class IsPrimaryKeyAttribute : System.Attribute
    {
        public IsPrimaryKeyAttribute() { }
    }
    /// <summary>
    /// Allowed only on classes. Name comes from the single constructor argument and has no setter.
    /// </summary>
    [System.AttributeUsage(System.AttributeTargets.Class, AllowMultiple = false)]
    public class SabioPkGeneratorAttribute : System.Attribute
    {
        public string Name { get; }
        public SabioPkGeneratorAttribute(string name) { Name = name; }
    }
    /// <summary>
    /// Tabla and Campo are fields, so they are set as named arguments at the use site. Each stays
    /// empty if left out.
    /// </summary>
    public class IsForeignKeyAttribute : System.Attribute
    {
        public string Tabla = "";
        public string Campo = "";
        public IsForeignKeyAttribute() { }
    }
    public class EditButtonAttribute : System.Attribute
    {
        public string idButton = "";
        public string Text = "";
        public string ToolTip = "";
        public EditButtonAttribute() { }
    }
    /// <summary>
    /// ModoBoton and SoloTexto default to false and the text fields default to empty, so a bare
    /// Link carries no text, id or style.
    /// </summary>
    public class LinkAttribute : System.Attribute
    {
        public bool ModoBoton = false;
        public string idButton = "";
        public string Text = "";
        public string ToolTip = "";
        public bool SoloTexto = false;
        public string StyleCss = "";
        public LinkAttribute() { }
    }
    public class DeleteButtonAttribute : System.Attribute
    {
        public string idButton = "";
        public string Text = "";
        public string ToolTip = "";
        public DeleteButtonAttribute() { }
    }
    /// <summary>
    /// EsVisible and Invisible have no Attribute suffix, so they are applied exactly as declared.
    /// Both are property-only, once each.
    /// </summary>
    [System.AttributeUsage(System.AttributeTargets.Property, AllowMultiple = false)]
    public class EsVisible : System.Attribute
    {
        public EsVisible() { }
    }
    [System.AttributeUsage(System.AttributeTargets.Property, AllowMultiple = false)]
    public class Invisible : System.Attribute
    {
        public Invisible() { }
    }
    /// <summary>
    /// Text starts empty unless it is given as a named argument.
    /// </summary>
    public class PlaceHolderAttribute : System.Attribute
    {
        public string Text = "";
        public PlaceHolderAttribute() { }
    }
}

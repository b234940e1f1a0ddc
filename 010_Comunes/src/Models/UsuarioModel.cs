/*
 * A user record with short-typed numeric fields such as Area, Habili, UniNeg and EsRoot, nullable
 * text fields, and a nullable Activo date. Each instance gets its own edit and delete ButtonModel,
 * both colored with RgbColors.Azul.
 */
using System;

namespace Comunes.Models
{
    public class UsuarioModel
    {
        public short Numero { get; set; }
        public string? Login { get; set; }
        public string? Nombre { get; set; }
        public string? Clave { get; set; }
        public short Area { get; set; }
        public short Habili { get; set; }
        public short UniNeg { get; set; }
        public short EsRoot { get; set; }
        public string? Path { get; set; }
        public string? Url { get; set; }
        public short Deposi { get; set; }
        public string? Email { get; set; }
        public short PtoVta { get; set; }
        public DateTime? Activo { get; set; }
        /// <summary>
        /// Name "ButtonEditar" with the Light style marks this as the edit button.
        /// </summary>
        public ButtonModel BotonEditar { get; set; } = new ButtonModel()
        {
            Name = "ButtonEditar",
            ToolTip = "Editar",
            Style = "Light",
            RgbColor = RgbColors.Azul,
        };
        /// <summary>
        /// The delete button's Name is "Button", and its Accent style and "Eliminar" ToolTip set it
        /// apart from the edit button.
        /// </summary>
        public ButtonModel BotonEliminar { get; set; } = new ButtonModel()
        {
            Name = "Button",
            ToolTip = "Eliminar",
            Style = "Accent",
            RgbColor = RgbColors.Azul,
        };
    }
}

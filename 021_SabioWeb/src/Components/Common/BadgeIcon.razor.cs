using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;

namespace SabioWeb.Components.Common
{
    /// <summary>
    /// Componente que muestra un ícono con un indicador de cantidad (badge)
    /// </summary>
    public partial class BadgeIcon : ComponentBase
    {
        /// <summary>
        /// Cantidad numérica a mostrar en el indicador
        /// </summary>
        [Parameter]
        public int Count { get; set; }

        /// <summary>
        /// Número máximo a mostrar antes de aplicar formato (ej: 99+)
        /// </summary>
        [Parameter]
        public int MaxDisplayNumber { get; set; } = 99;

        /// <summary>
        /// Contenido del componente (generalmente un ícono)
        /// </summary>
        [Parameter]
        public RenderFragment? ChildContent { get; set; }

        /// <summary>
        /// Forzar mostrar el badge incluso si la cantidad es cero
        /// </summary>
        [Parameter]
        public bool AlwaysShow { get; set; } = false;

        /// <summary>
        /// Color de fondo del badge
        /// </summary>
        [Parameter]
        public string BadgeColor { get; set; } = "#e50000";

        /// <summary>
        /// Color del texto del badge
        /// </summary>
        [Parameter]
        public string BadgeTextColor { get; set; } = "white";

        /// <summary>
        /// Tamaño del badge (diámetro)
        /// </summary>
        [Parameter]
        public string BadgeSize { get; set; } = "16px";

        /// <summary>
        /// Tamaño de la fuente dentro del badge
        /// </summary>
        [Parameter]
        public string BadgeFontSize { get; set; } = "10px";

        /// <summary>
        /// Posición desde abajo del badge
        /// </summary>
        [Parameter]
        public string BadgePositionBottom { get; set; } = "-5px";

        /// <summary>
        /// Posición desde la derecha del badge
        /// </summary>
        [Parameter]
        public string BadgePositionRight { get; set; } = "-5px";

        /// <summary>
        /// Ancho del borde del badge
        /// </summary>
        [Parameter]
        public string BadgeBorderWidth { get; set; } = "1px";

        /// <summary>
        /// Crea las variables CSS para el componente
        /// </summary>
        private string CssVariables => $"--badge-color: {BadgeColor}; " +
            $"--badge-text-color: {BadgeTextColor}; " +
            $"--badge-size: {BadgeSize}; " +
            $"--badge-font-size: {BadgeFontSize}; " +
            $"--badge-position-bottom: {BadgePositionBottom}; " +
            $"--badge-position-right: {BadgePositionRight}; " +
            $"--badge-border-width: {BadgeBorderWidth};";
    }
}

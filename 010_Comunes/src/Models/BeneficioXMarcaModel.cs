/*
 * A grid row that pairs an account and a brand with a benefit amount. Only the EsVisible-tagged
 * properties are marked for display: the benefit, both names and the two buttons. The numeric
 * CUENTA and MARCA keys are untagged. Each instance builds its own save and edit ButtonModel with
 * empty text.
 */
using Comunes.Models;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models
{
    public class BeneficioXMarcaModel
    {
        public int CUENTA { get; set; }
        public int MARCA { get; set; }

        [EsVisible]
        [Display(Name = "Beneficio")]
        public decimal BENEFI { get; set; }

        [EsVisible]
        [Display(Name = "Cuenta")]
        public string NOMCLI { get; set; } = string.Empty;

        [EsVisible]
        [Display(Name = "Marca")]
        public string NOMMAR { get; set; } = string.Empty;

        /// <summary>
        /// The ToolTip "Grabar" and the Accent style set this button apart from ButtonEditar, whose
        /// ToolTip is "Editar" and whose style is Light.
        /// </summary>
        [EsVisible]
        public ButtonModel Button { get; set; } = new ButtonModel()
        {
            Name = "Button",
            Text = "",
            ToolTip = "Grabar",
            RgbColor = "#ff58c53f",
            Style = "Accent",
        };

        [EsVisible]
        public ButtonModel ButtonEditar { get; set; } = new ButtonModel()
        {
            Name = "ButtonEditar",
            Text = "",
            ToolTip = "Editar",
            RgbColor = "#ff0090ff",
            Style = "Light",
        };
    }
}

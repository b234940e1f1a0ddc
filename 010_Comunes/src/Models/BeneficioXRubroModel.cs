/*
 * A grid row that pairs an account and a rubro with a benefit amount. It mirrors the brand
 * variant, except that RUBRO is a short. Only the EsVisible-tagged properties are marked for
 * display: the benefit, both names and the two buttons. Each instance creates its own save and
 * edit ButtonModel.
 */
using Comunes.Models;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models
{
    public class BeneficioXRubroModel
    {
        public int CUENTA { get; set; }
        public short RUBRO { get; set; }

        [EsVisible]
        [Display(Name = "Beneficio")]
        public decimal BENEFI { get; set; }

        [EsVisible]
        [Display(Name = "Cuenta")]
        public string NOMCLI { get; set; } = string.Empty;

        [EsVisible]
        [Display(Name = "Rubro")]
        public string NOMRUBRO { get; set; } = string.Empty;

        /// <summary>
        /// Name, ToolTip and Style are the fields that tell this save button apart from
        /// ButtonEditar. Text stays empty for both buttons.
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

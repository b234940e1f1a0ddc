namespace Comunes.Models.Stock
{
    public partial class Pedido
    {
        /// <summary>
        /// The print button of each order row; the grid hands its Name back when it is clicked.
        /// </summary>
        [EsVisible]
        public ButtonModel Imprimir { get; set; } = new ButtonModel { Name = "Imprimir", Text = "Imprimir", ToolTip = "Imprimir comprobante" };
    }
}

// The row that BEVentas hands to SqlKata's AsUpdate: its one property is the column set, to the value given.
namespace BE_Ventas
{
    internal class UpdateValue<T>
    {
        public UpdateValue(T valor)
        {
            Valor = valor;
        }

        public T Valor { get; }
    }
}

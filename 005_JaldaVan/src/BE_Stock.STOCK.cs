// The stock holder that StockBW imports with "using static"; StockBW takes no member from it.
namespace BE_Stock
{
    internal static class STOCK
    {
    }
}

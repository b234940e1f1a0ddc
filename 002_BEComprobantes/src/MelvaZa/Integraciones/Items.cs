// Item types that the integration payloads name and no file defines; nothing reads or writes their fields.
namespace MelvaZa.Integraciones
{
    public class RemitoProducto { }
    public class OrderHeaderIn { }
    public class OrderHeaderInX { }
    public class OrdersConditionsInXItem { }
    public class ItemX { }
    public class SalesConditionsInItem { }
    public class SalesConditionsInXItem { }
}

// Namespaces that the given files import and that hold nothing of their own.
namespace SabioAPI.Controllers { }
namespace SabioAPI.Utils { }
namespace SabioAPI.DTOs.Auth { }
namespace SabioAPI.DTOs.AultCod { }
namespace SabioAPI.DTOs.MovimientoStock { }
namespace SabioWeb.Shared { }
namespace DBContext.SP { }
namespace DBModel.EF { }
namespace DBModel.Tablas.Sistema { }
namespace DBModel.Tablas.Transacciones { }

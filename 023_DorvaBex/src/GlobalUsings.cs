// 023 shares 022's DTOs and claim helpers (linked in DorvaBex.csproj); its own namespaces name them.
global using SabioAPI.DTOs.ConfigCodigosBarra;
global using SabioAPI.DTOs.Cuentas;
global using SabioAPI.DTOs.DTOModels;
global using SabioAPI.DTOs.Lecturas;
global using SabioAPI.DTOs.Login;
global using SabioAPI.DTOs.MaestroProductos;
global using SabioAPI.DTOs.Pedidos;
global using SabioAPI.DTOs.Test;
global using SabioAPI.Extensions;

namespace DorvaBex.DTOs.ConfigCodigosBarra { }
namespace DorvaBex.DTOs.Cuentas { }
namespace DorvaBex.DTOs.DTOModels { }
namespace DorvaBex.DTOs.Lecturas { }
namespace DorvaBex.DTOs.Login { }
namespace DorvaBex.DTOs.MaestroProductos { }
namespace DorvaBex.DTOs.Pedidos { }
namespace DorvaBex.DTOs.Test { }
namespace DorvaBex.Extensions { }
namespace DorvaBex.Controllers { }

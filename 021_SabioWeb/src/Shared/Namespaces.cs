// Namespaces that files of this part import without using any of their types (an import of a
// namespace that does not exist does not compile).
namespace Comunes.MisExtensiones { }
namespace Comunes.Extensiones { }
namespace Comunes.Utilities { }
namespace Comunes.Seguridad { }
namespace Comunes.ViewModels { }
namespace Comunes.CustomAttributes { }
namespace Comunes.Models.Base { }
namespace Comunes.Models.Consultas.DiccionarioDatos { }
namespace Comunes.Models.Talonario { }

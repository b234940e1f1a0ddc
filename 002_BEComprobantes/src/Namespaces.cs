// Namespaces that files of this part import without using any of their types (an import of a
// namespace that does not exist does not compile).
namespace StorageSystem { }
namespace DB_Estandar { }
namespace WSMtxCA { }
namespace NFEv41 { }
namespace WooCommerceNET.WooCommerce.v3 { }
namespace BE_Comprobantes.wsFexP.ARG.Gob.Afip.Fexv1 { }

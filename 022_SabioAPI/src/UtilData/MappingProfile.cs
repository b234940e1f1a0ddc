/*
 * Registers AutoMapper conversions between database entity types, ADO.NET DataRow and DataTable
 * results, and the API's DTOs. Entity maps pair members directly and are reversible, while each
 * DataRow map reads every DTO property from a named column, so the producing query must return
 * columns with exactly those names. For whole result sets, the DataTable-to-List maps hand off to
 * private helpers. Each helper walks the table's Rows and calls back into the running mapper
 * through the ResolutionContext, reusing the per-row maps. In the other direction, a
 * DetalleLecturaDTO becomes a DataRow shaped by a private DataTable schema that the constructor
 * builds before it registers any map.
 */
using AutoMapper;
using DBContext;
using SabioAPI.DTOs;
using SabioAPI.DTOs.ConfigCodigosBarra;
using SabioAPI.DTOs.Cuentas;
using SabioAPI.DTOs.Brarilin;
using SabioAPI.DTOs.Lecturas;
using SabioAPI.DTOs.MaestroProductos;
using SabioAPI.DTOs.Pedidos;
using SabioAPI.DTOs.UbicacionesArticulos;
using System.Data;
using System.Transactions;

namespace SabioAPI.UtilData
{
    /// <summary>
    /// As an AutoMapper Profile, every map it offers is declared in the constructor below, and the
    /// private helpers are only reached through those declarations.
    /// </summary>
    public class MappingProfile : Profile
    {
        /// <summary>
        /// Schema-only table used as a row factory for the DetalleLecturaDTO conversion. Rows
        /// created from it are never added to its Rows collection here, so it only supplies the six
        /// columns and their types. It is shared by every conversion run through this profile
        /// instance, which is why access is locked.
        /// </summary>
        private readonly DataTable table;

        public MappingProfile()
        {
            // Inicializar DataTable
            table = new DataTable();
            // These column names must match the keys written in ConvertDetalleLecturaToDataRow; a
            // name present there but missing here makes the indexer throw ArgumentException when
            // the row is filled.
            table.Columns.Add("SERIALID", typeof(string));
            // Columns are typed, so a value that cannot be converted to int or decimal makes the
            // assignment fail when the row is filled.
            table.Columns.Add("QUANTITY", typeof(int));
            table.Columns.Add("CODABR", typeof(string));
            table.Columns.Add("CODBAR", typeof(string));
            table.Columns.Add("WEIGHT", typeof(decimal));
            table.Columns.Add("PRODUCTID", typeof(string));
            // No members are configured, so both directions rely on AutoMapper matching members by
            // name.
            CreateMap<DBContext.CONFIGS_CODIGOSBARRA, ConfigCodigosBarraDTO>().ReverseMap();

            CreateMap<CUENTA, CuentaDTO>().ReverseMap();

            // ConvertUsing replaces member-by-member mapping entirely, and the lambda captures
            // this instance so the conversion can reach the shared table field.
            CreateMap<DetalleLecturaDTO, DataRow>().ConvertUsing(dto => ConvertDetalleLecturaToDataRow(dto));

            // Each ForMember reads a column through the DataRow string indexer, and a column
            // absent from the result throws at map time. Several DTO names differ from their
            // columns: CantPedida comes from CANTID, CantAPreparar from PREPAR, Codigo from
            // CODART, UbiProducto from POSICION and CodigoUbi from UBICOD.
            CreateMap<DataRow, DetallePedidoDTO>()
               .ForMember(dest => dest.Numint, opt => opt.MapFrom(src => src["NUMINT"]))
               .ForMember(dest => dest.Serial, opt => opt.MapFrom(src => src["SERIAL"]))
               .ForMember(dest => dest.CantPedida, opt => opt.MapFrom(src => src["CANTID"]))
               .ForMember(dest => dest.CantAPreparar, opt => opt.MapFrom(src => src["PREPAR"]))
               .ForMember(dest => dest.Codigo, opt => opt.MapFrom(src => src["CODART"]))
               .ForMember(dest => dest.Descri, opt => opt.MapFrom(src => src["DESCRI"]))
               .ForMember(dest => dest.UbiProducto, opt => opt.MapFrom(src => src["POSICION"]))
               .ForMember(dest => dest.Pedido, opt => opt.MapFrom(src => src["NUMERO"]))
               .ForMember(dest => dest.Estado, opt => opt.MapFrom(src => src["ESTADO"]))
               .ForMember(dest => dest.CodigoUbi, opt => opt.MapFrom(src => src["UBICOD"]))
               .ForMember(dest => dest.Hilo, opt => opt.MapFrom(src => src["HILO"]))
               .ReverseMap();

            // Property names equal column names one to one, so the query must alias its columns as
            // NROSER, CODART, SERIAL and STKFIS.
            CreateMap<DataRow, SerialDTO>()
               .ForMember(dest => dest.NROSER, opt => opt.MapFrom(src => src["NROSER"]))
               .ForMember(dest => dest.CODART, opt => opt.MapFrom(src => src["CODART"]))
               .ForMember(dest => dest.SERIAL, opt => opt.MapFrom(src => src["SERIAL"]))
               .ForMember(dest => dest.STKFIS, opt => opt.MapFrom(src => src["STKFIS"]))
               .ReverseMap();

            // Entity-to-DTO map spelled out member by member, with ReverseMap so a
            // UbicacionArticuloDTO can also be mapped back onto the entity type.
            CreateMap<DBContext.UBICACIONES_ART, UbicacionArticuloDTO>()
                .ForMember(dest => dest.Codigo, opt => opt.MapFrom(src => src.CODIGO))
                .ForMember(dest => dest.Nombre, opt => opt.MapFrom(src => src.NOMBRE))
                .ForMember(dest => dest.Codigo, opt => opt.MapFrom(src => src.CODIGO))
                .ForMember(dest => dest.Orden, opt => opt.MapFrom(src => src.ORDEN))
                .ForMember(dest => dest.Capaci, opt => opt.MapFrom(src => src.CAPACI))
                .ForMember(dest => dest.Picking, opt => opt.MapFrom(src => src.PICKING))
                .ForMember(dest => dest.Fila, opt => opt.MapFrom(src => src.FILA))
                .ForMember(dest => dest.Columna, opt => opt.MapFrom(src => src.COLUMNA))
                .ForMember(dest => dest.Altura, opt => opt.MapFrom(src => src.ALTURA))
                .ForMember(dest => dest.Hilo, opt => opt.MapFrom(src => src.HILO))
                .ForMember(dest => dest.Ancho, opt => opt.MapFrom(src => src.ANCHO))
                .ForMember(dest => dest.Alto, opt => opt.MapFrom(src => src.ALTO))
                .ForMember(dest => dest.Fondo, opt => opt.MapFrom(src => src.FONDO))
                .ForMember(dest => dest.SinCtrl, opt => opt.MapFrom(src => src.SINCTRL))
                .ForMember(dest => dest.Sinuso, opt => opt.MapFrom(src => src.SINUSO))
                .ReverseMap();
                

            // Product entity to DTO with normalisation. UNIDAD becomes its string form, and CONSER
            // becomes true only when it equals 1, so 0 or 2 both give false. A null pack quantity
            // becomes 0 and a null pack number becomes an empty string, so those DTO members get
            // no null from this map.
            CreateMap<ARTICULO, MaestroProductosDTO>()
                .ForMember(dest => dest.CODIGO, opt => opt.MapFrom(src => src.CODIGO))
                .ForMember(dest => dest.DESCRI, opt => opt.MapFrom(src => src.DESCRI))
                .ForMember(dest => dest.CODABR, opt => opt.MapFrom(src => src.CODABR))
                .ForMember(dest => dest.CODBAR, opt => opt.MapFrom(src => src.CODBAR))
                .ForMember(dest => dest.UNIDAD, opt => opt.MapFrom(src => src.UNIDAD.ToString()))
                .ForMember(dest => dest.CONSER, opt => opt.MapFrom(src => src.CONSER == 1 ? true : false))
                .ForMember(dest => dest.CANTXPACK1, opt => opt.MapFrom(src => src.CANTXPACK1 ?? 0))
                .ForMember(dest => dest.NROPACK1, opt => opt.MapFrom(src => src.NROPACK1 ?? ""))
                .ForMember(dest => dest.CANTXPACK2, opt => opt.MapFrom(src => src.CANTXPACK2 ?? 0))
                .ForMember(dest => dest.NROPACK2, opt => opt.MapFrom(src => src.NROPACK2 ?? ""))
                .ForMember(dest => dest.CANTXPACK3, opt => opt.MapFrom(src => src.CANTXPACK3 ?? 0))
                .ForMember(dest => dest.NROPACK3, opt => opt.MapFrom(src => src.NROPACK3 ?? ""))
                .ReverseMap();


            // Order header row; date and time arrive in separate FECHA and HORA columns and stay
            // separate in the DTO.
            CreateMap<DataRow, PedidoDTO>()
                        .ForMember(dest => dest.Numint, opt => opt.MapFrom(src => src["NUMINT"]))
                        .ForMember(dest => dest.Fecha, opt => opt.MapFrom(src => src["FECHA"]))
                        .ForMember(dest => dest.Hora, opt => opt.MapFrom(src => src["HORA"]))
                        .ForMember(dest => dest.Compro, opt => opt.MapFrom(src => src["COMPRO"]))
                        .ForMember(dest => dest.Nrocom, opt => opt.MapFrom(src => src["NROCOM"]))
                        .ForMember(dest => dest.Lineas, opt => opt.MapFrom(src => src["LINEAS"]))
                        .ForMember(dest => dest.Productos, opt => opt.MapFrom(src => src["PRODUCTOS"]))
                        .ForMember(dest => dest.Estado, opt => opt.MapFrom(src => src["ESTADO"]))
                    .ReverseMap();

            // Account rows carry ZONA, LOCALI and REGIVA in the columns prefixed NOM_, while
            // NUMINT, TIPO, NOM_TIPO and NOMBRE match their names directly.
            CreateMap<DataRow, CuentaDTO>()
                        .ForMember(dest => dest.NUMINT, opt => opt.MapFrom(src => src["NUMINT"]))
                        .ForMember(dest => dest.NOM_TIPO, opt => opt.MapFrom(src => src["NOM_TIPO"]))
                        .ForMember(dest => dest.TIPO, opt => opt.MapFrom(src => src["TIPO"]))
                        .ForMember(dest => dest.NOMBRE, opt => opt.MapFrom(src => src["NOMBRE"]))
                        .ForMember(dest => dest.ZONA, opt => opt.MapFrom(src => src["NOM_ZONA"]))
                        .ForMember(dest => dest.LOCALI, opt => opt.MapFrom(src => src["NOM_LOCALI"]))
                        .ForMember(dest => dest.REGIVA, opt => opt.MapFrom(src => src["NOM_REGIVA"]))
                        .ReverseMap();

            // Product rows from a query whose code and description arrive as CODARTICULO and
            // DESCRIPCION. Unlike the entity map above, no null defaults or CONSER conversion are
            // applied, and no column is configured for CONSER.
            CreateMap<DataRow, MaestroProductosDTO>()
                       .ForMember(dest => dest.CODIGO, opt => opt.MapFrom(src => src["CODARTICULO"]))
                       .ForMember(dest => dest.DESCRI, opt => opt.MapFrom(src => src["DESCRIPCION"]))
                       .ForMember(dest => dest.CODABR, opt => opt.MapFrom(src => src["CODABR"]))
                       .ForMember(dest => dest.CODBAR, opt => opt.MapFrom(src => src["CODBAR"]))
                       .ForMember(dest => dest.UNIDAD, opt => opt.MapFrom(src => src["UNIDAD"]))
                       .ForMember(dest => dest.CANTXPACK1, opt => opt.MapFrom(src => src["CANTXPACK1"]))
                       .ForMember(dest => dest.NROPACK1, opt => opt.MapFrom(src => src["NROPACK1"]))
                       .ForMember(dest => dest.CANTXPACK2, opt => opt.MapFrom(src => src["CANTXPACK2"]))
                       .ForMember(dest => dest.NROPACK2, opt => opt.MapFrom(src => src["NROPACK2"]))
                       .ForMember(dest => dest.CANTXPACK3, opt => opt.MapFrom(src => src["CANTXPACK3"]))
                       .ForMember(dest => dest.NROPACK3, opt => opt.MapFrom(src => src["NROPACK3"]))
                    .ReverseMap();

            // Column names here are lower case, so the query's aliases must match these exact
            // spellings.
            CreateMap<DataRow, SelectSqlModelDTO>()
                            .ForMember(dest => dest.idcliente, opt => opt.MapFrom(src => src["idcliente"]))
                            .ForMember(dest => dest.razonsocial, opt => opt.MapFrom(src => src["razonsocial"]))
                            .ForMember(dest => dest.cuit, opt => opt.MapFrom(src => src["cuit"]))
                            .ForMember(dest => dest.direccion, opt => opt.MapFrom(src => src["direccion"]))
                            .ForMember(dest => dest.telefono, opt => opt.MapFrom(src => src["telefono"]))
                            .ForMember(dest => dest.mail, opt => opt.MapFrom(src => src["mail"]))
                            .ReverseMap();

            // Two-column result keyed by idcliente, with the bultos value alongside.
            CreateMap<DataRow, SelectSql1ModelDTO>()
                            .ForMember(dest => dest.idcliente, opt => opt.MapFrom(src => src["idcliente"]))
                            .ForMember(dest => dest.bultos, opt => opt.MapFrom(src => src["bultos"]))
                            .ReverseMap();

            // Two-column result keyed by numero instead of idcliente.
            CreateMap<DataRow, SelectSql2ModelDTO>()
                            .ForMember(dest => dest.numero, opt => opt.MapFrom(src => src["numero"]))
                            .ForMember(dest => dest.bultos, opt => opt.MapFrom(src => src["bultos"]))
                            .ReverseMap();

            // Seven named columns; each must appear in the query result, or mapping any row of it
            // throws.
            CreateMap<DataRow, SelectSql3ModelDTO>()
                            .ForMember(dest => dest.numero, opt => opt.MapFrom(src => src["numero"]))
                            .ForMember(dest => dest.idcliente, opt => opt.MapFrom(src => src["idcliente"]))
                            .ForMember(dest => dest.comprobante, opt => opt.MapFrom(src => src["comprobante"]))
                            .ForMember(dest => dest.bultos, opt => opt.MapFrom(src => src["bultos"]))
                            .ForMember(dest => dest.nrocomprobante, opt => opt.MapFrom(src => src["nrocomprobante"]))
                            .ForMember(dest => dest.id_repart, opt => opt.MapFrom(src => src["id_repart"]))
                            .ForMember(dest => dest.repartidor, opt => opt.MapFrom(src => src["repartidor"]))
                            .ReverseMap();

            // The three-argument ConvertUsing lambda receives the ResolutionContext, which the
            // helper needs to reach the current mapper and its DataRow maps. The destination
            // argument is ignored, so a new list is always built.
            CreateMap<DataTable, List<MaestroProductosDTO>>()
                  .ConvertUsing((src, _, context) => MapDataTableToMaestroProductosList(src, context));

            // Account result sets go through the DataRow-to-CuentaDTO map with its NOM_ column
            // choices, not the CUENTA entity map.
            CreateMap<DataTable, List<CuentaDTO>>()
                  .ConvertUsing((src, _, context) => MapDataTableToCuentasList(src, context));

            // Order headers; each row is mapped by the DataRow-to-PedidoDTO map.
            CreateMap<DataTable, List<PedidoDTO>>()
                  .ConvertUsing((src, _, context) => MapDataTableToPedidosList(src, context));

            // Order lines; each row is mapped by the DataRow-to-DetallePedidoDTO map.
            CreateMap<DataTable, List<DetallePedidoDTO>>()
                .ConvertUsing((src, _, context) => MapDataTableToDetallePedidosList(src, context));

            // Serial rows; each row is mapped by the DataRow-to-SerialDTO map.
            CreateMap<DataTable, List<SerialDTO>>()
                .ConvertUsing((src, _, context) => MapDataTableToSerialList(src, context));

            // Each of these three result shapes has its own helper because the element type
            // differs, although the loop is the same.
            CreateMap<DataTable, List<SelectSql1ModelDTO>>()
                .ConvertUsing((src, _, context) => MapDataTableToSelectSql1ModelList(src, context));

            CreateMap<DataTable, List<SelectSql2ModelDTO>>()
                .ConvertUsing((src, _, context) => MapDataTableToSelectSql2ModelList(src, context));

            CreateMap<DataTable, List<SelectSql3ModelDTO>>()
                .ConvertUsing((src, _, context) => MapDataTableToSelectSql3ModelList(src, context));
        }

        // Método auxiliar para convertir un DataTable a una lista de SelectSql3ModelDTO
        private static List<SelectSql3ModelDTO> MapDataTableToSelectSql3ModelList(DataTable table, ResolutionContext context)
        {
            // An empty table yields an empty list rather than null, and rows keep the table's
            // order.
            var list = new List<SelectSql3ModelDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Goes back through context.Mapper to reuse the DataRow map registered in the
                // constructor, so a failure on one row ends the whole conversion.
                list.Add(context.Mapper.Map<DataRow, SelectSql3ModelDTO>(row));
            }
            return list;
        }
        /// <summary>
        /// Same row-by-row pattern as the helper above, for the numero and bultos shape.
        /// </summary>
        private static List<SelectSql2ModelDTO> MapDataTableToSelectSql2ModelList(DataTable table, ResolutionContext context)
        {
            var list = new List<SelectSql2ModelDTO>();
            foreach (DataRow row in table.Rows)
            {
                list.Add(context.Mapper.Map<DataRow, SelectSql2ModelDTO>(row));
            }
            return list;
        }

        // Método auxiliar para convertir un DataTable a una lista de SelectSql1ModelDTO
        private static List<SelectSql1ModelDTO> MapDataTableToSelectSql1ModelList(DataTable table, ResolutionContext context)
        {
            var list = new List<SelectSql1ModelDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Each row uses the DataRow-to-SelectSql1ModelDTO map, which reads only idcliente
                // and bultos.
                list.Add(context.Mapper.Map<DataRow, SelectSql1ModelDTO>(row));
            }
            return list;
        }

        // Método auxiliar para convertir un DataTable a una lista de SerialDTO
        private static List<SerialDTO> MapDataTableToSerialList(DataTable table, ResolutionContext context)
        {
            var list = new List<SerialDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Each row goes through the DataRow-to-SerialDTO map.
                list.Add(context.Mapper.Map<DataRow, SerialDTO>(row));
            }
            return list;
        }

        // Método auxiliar para convertir un DataTable a una lista de DetallePedidoDTO
        private static List<DetallePedidoDTO> MapDataTableToDetallePedidosList(DataTable table, ResolutionContext context)
        {
            var list = new List<DetallePedidoDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Each row goes through the DataRow-to-DetallePedidoDTO map, so the renamed
                // columns such as CANTID and PREPAR must be present.
                list.Add(context.Mapper.Map<DataRow, DetallePedidoDTO>(row));
            }
            return list;
        }

        // Método auxiliar para convertir un DataTable a una lista de PedidoDTO
        private static List<PedidoDTO> MapDataTableToPedidosList(DataTable table, ResolutionContext context)
        {
            var list = new List<PedidoDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Each row goes through the DataRow-to-PedidoDTO map.
                list.Add(context.Mapper.Map<DataRow, PedidoDTO>(row));
            }
            return list;
        }

        /// <summary>
        /// Builds a DataRow from the shared schema for the DetalleLecturaDTO map. The row is
        /// returned detached: it belongs to the schema table but is not in its Rows, so a caller
        /// that needs it in a table must add or import it there.
        /// </summary>
        private DataRow ConvertDetalleLecturaToDataRow(DetalleLecturaDTO dto)
        {
            // DataTable is not safe for concurrent writes, and one profile instance can serve
            // parallel mappings, so row creation and filling are serialised on the table.
            lock (table)
            {
                // Crear un nuevo DataRow basado en el DataTable inicializado
                DataRow newRow = table.NewRow();
                // Values go through the typed columns, so QUANTITY is stored as int and WEIGHT as
                // decimal.
                newRow["SERIALID"] = dto.SERIALID;
                newRow["QUANTITY"] = dto.QUANTITY;
                newRow["CODABR"] = dto.CODABR;
                newRow["CODBAR"] = dto.CODBAR;
                newRow["WEIGHT"] = dto.WEIGHT;
                // PRODUCTID is the last of the six columns defined in the constructor, so every
                // schema column is now filled.
                newRow["PRODUCTID"] = dto.PRODUCTID;

                // Retornar el DataRow lleno
                return newRow;
            }
        }

        // Método auxiliar para convertir un DataTable a una lista de MaestroProductosDTO
        private static List<MaestroProductosDTO> MapDataTableToMaestroProductosList(DataTable table, ResolutionContext context)
        {
            var list = new List<MaestroProductosDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Each row goes through the DataRow-to-MaestroProductosDTO map, which reads
                // CODARTICULO and DESCRIPCION.
                list.Add(context.Mapper.Map<DataRow, MaestroProductosDTO>(row));
            }
            return list;
        }
        // Método auxiliar para convertir un DataTable a una lista de CuentasDTO
        private static List<CuentaDTO> MapDataTableToCuentasList(DataTable table, ResolutionContext context)
        {
            var list = new List<CuentaDTO>();
            foreach (DataRow row in table.Rows)
            {
                // Each row goes through the DataRow-to-CuentaDTO map, so the result must include
                // the NOM_ columns.
                list.Add(context.Mapper.Map<DataRow, CuentaDTO>(row));
            }
            return list;
        }
    }
}

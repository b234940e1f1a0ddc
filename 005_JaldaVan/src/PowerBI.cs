/*
 * Builds and maintains a Power BI push dataset from the application's database.
 * ObtenerModeloDatosPBI assembles an ADO.NET DataSet of empty, schema-only tables, each storing
 * its source query, plus fixed helper tables and DataRelations that link them. CrearDataSet turns
 * that DataSet into a PBIDataset through the gbrueckl Power BI API, copies the relations with
 * GenerarRelaciones, publishes the schema and then clears and pushes each table's rows. The
 * SetearParametros methods write company, refresh and SABIO settings into the shared Parametro
 * record of the Entorno. They update or add that record depending on what PH.Setear returns.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;
using System.Linq;
using gbrueckl.PowerBI.API;
using gbrueckl.PowerBI.API.PowerBIObjects;

namespace JaldaVan
{
    public class PowerBI
    {
        /// <summary>
        /// Environment that gives access to the database, server clock and parameter record. The
        /// parameterless constructor leaves it null, so SetearParametros*, CrearTablaModeloPBI and
        /// ObtenerModeloDatosPBI need it assigned first. CrearDataSet, GenerarRelaciones and
        /// GenerarTablaMedidas do not touch it.
        /// </summary>
        public Entorno EN;
        public PowerBI()
        { }
        public PowerBI(Entorno valEN)
        {
            EN = valEN;
        }

        /// <summary>
        /// Writes the company's Power BI settings (area, area id, report id, embed URL, active
        /// flag) into the parameter record keyed by PowerBI_Empresa, always under company 1.
        /// FECHA1_ is stamped with the server date in both branches.
        /// </summary>
        public void SetearParametrosEmpresa(string areaEmp, string areaEmpID, string reporteId, string embedURL, bool act)
        {
            // When Setear returns true, the existing record is filled and saved with Modificar.
            // Otherwise a fresh record, including its description, is filled and saved with
            // Agregar.
            if (EN.PH.Setear(Descriptores.PowerBI_Empresa))
            {
                EN.Parametro.EMPRES_ = 1;
                EN.Parametro.CODIGO_ = Descriptores.PowerBI_Empresa;
                // Validar runs after the key fields are set and before the data fields are
                // written, so whatever it does to the record happens before the new values are
                // applied.
                EN.Parametro.Validar();
                EN.Parametro.TEXTO1_ = areaEmp;
                EN.Parametro.TEXTO2_ = areaEmpID;
                EN.Parametro.MEMO1_ = reporteId;
                EN.Parametro.MEMO2_ = embedURL;
                // ToShortDateString drops the time part, so only the server's calendar date
                // reaches NNDateTime and the stored date.
                EN.Parametro.FECHA1_ = EN.FechaServer().ToShortDateString().NNDateTime();
                EN.Parametro.BOOLE1_ = act;
                EN.Parametro.Modificar();
            }
            else
            {
                EN.Parametro.EMPRES_ = 1;
                EN.Parametro.CODIGO_ = Descriptores.PowerBI_Empresa;
                // Only the insert branch sets DESCRI_; an update keeps whatever description the
                // record already has.
                EN.Parametro.DESCRI_ = Descriptores.PB_Empresa;
                EN.Parametro.TEXTO1_ = areaEmp;
                EN.Parametro.TEXTO2_ = areaEmpID;
                EN.Parametro.MEMO1_ = reporteId;
                EN.Parametro.MEMO2_ = embedURL;
                EN.Parametro.FECHA1_ = EN.FechaServer().ToShortDateString().NNDateTime();
                EN.Parametro.BOOLE1_ = act;
                EN.Parametro.Agregar();
            }
        }

        /// <summary>
        /// Marks the company Power BI record as refreshed by setting FECHA1_ to today's server date
        /// and BOOLE1_ to true, leaving the text and memo fields untouched. If Setear returns
        /// false, nothing is written and no record is created.
        /// </summary>
        public void SetearParametrosActualizacion()
        {
            if (EN.PH.Setear(Descriptores.PowerBI_Empresa))
            {
                EN.Parametro.EMPRES_ = 1;
                EN.Parametro.CODIGO_ = Descriptores.PowerBI_Empresa;
                EN.Parametro.Validar();
                EN.Parametro.FECHA1_ = EN.FechaServer().ToShortDateString().NNDateTime();
                EN.Parametro.BOOLE1_ = true;
                EN.Parametro.Modificar();
            }
        }

        /// <summary>
        /// Stores the SABIO application id, template id, user and password in the parameter record
        /// keyed by PB_SABIO, with the same update-or-add pattern as SetearParametrosEmpresa. No
        /// date is stamped here.
        /// </summary>
        public void SetearParametrosSABIO(string appID, string tempId, string user, string pass)
        {
            if (EN.PH.Setear(Descriptores.PB_SABIO))
            {
                EN.Parametro.EMPRES_ = 1;
                EN.Parametro.CODIGO_ = Descriptores.PB_SABIO;
                EN.Parametro.Validar();
                EN.Parametro.TEXTO1_ = appID;
                EN.Parametro.TEXTO2_ = tempId;
                EN.Parametro.MEMO1_ = user;
                EN.Parametro.MEMO2_ = pass;
                EN.Parametro.Modificar();
            }
            else
            {
                EN.Parametro.EMPRES_ = 1;
                EN.Parametro.CODIGO_ = Descriptores.PB_SABIO;
                EN.Parametro.DESCRI_ = Descriptores.PB_Usuario_SABIO;
                EN.Parametro.TEXTO1_ = appID;
                EN.Parametro.TEXTO2_ = tempId;
                EN.Parametro.MEMO1_ = user;
                EN.Parametro.MEMO2_ = pass;
                EN.Parametro.Agregar();
            }
        }

        /// <summary>
        /// Returns an empty table that carries only the column schema of the query. Appending " AND
        /// 1 = 0" makes the query match no rows, so the query must already end inside a WHERE
        /// clause for the SQL to be valid. The original query text is kept in ExtendedProperties
        /// under PB_Consulta, and the table is renamed to the given model name.
        /// </summary>
        private DataTable CrearTablaModeloPBI(string nombre, string consulta)
        {
            DataTable tabla = new DataTable();
            tabla = EN.Query(consulta + " AND 1 = 0");
            tabla.TableName = nombre;
            tabla.ExtendedProperties.Add(Descriptores.PB_Consulta, consulta);
            return tabla;
        }

        /// <summary>
        /// Converts an ADO.NET DataSet into a Power BI push dataset in the given group and
        /// publishes it. Order matters: tables and relationships are added before PublishToPowerBI
        /// so they are part of the published schema, and rows are pushed only afterwards.
        /// </summary>
        public void CrearDataSet(PBIDataset dsPBI, DataSet ds, PBIGroup grupoActual, PBIAPIClient pbic)
        {
            // The dataset takes the DataSet's name. SyncFromPowerBI then aligns it with what the
            // service already holds before tables are added or updated.
            dsPBI = new PBIDataset(ds.DataSetName, PBIDefaultMode.Push)
            {
                ParentGroup = grupoActual,
                ParentPowerBIAPI = pbic,
            };
            dsPBI.SyncFromPowerBI(null);
            foreach (DataTable tabla in ds.Tables)
            {
                PBITable tablaPBI = new PBITable(tabla);
                tablaPBI.Name = tabla.TableName;
                // For the calendar table, two columns get a sort-by column. Both Columna_PK and
                // PB_Meses_Nombre must exist there, or Find returns null and the assignment
                // throws.
                if (tablaPBI.Name == Descriptores.CalendarioDimension)
                {
                    tablaPBI.Columns.Find(x => x.Name == Descriptores.Columna_PK).SortByColumn = Descriptores.OrdenarDias;
                    tablaPBI.Columns.Find(x => x.Name == Descriptores.PB_Meses_Nombre).SortByColumn = Descriptores.OrdenarMeses;
                }
                // Find returns only the first DateTime column, so only that column receives the
                // dd/MM/yyyy format; any further DateTime columns keep the library default.
                PBIColumn columna = tablaPBI.Columns.Find(x => x.PBIDataType == PBIDataType.DateTime);
                if (columna != null)
                {
                    columna.FormatString = "dd/MM/yyyy";
                    // The update-timestamp table has a single DateTime column, so Columns[0] is
                    // the same column just formatted. Here it is reformatted to include hours and
                    // minutes.
                    if (tablaPBI.Name == Descriptores.ActualizacionInformacion)
                        tablaPBI.Columns[0].FormatString = "dd/MM/yyyy HH:mm";
                }
                dsPBI.AddOrUpdateTable(tablaPBI);
            }
            GenerarRelaciones(ds.Relations, dsPBI);
            dsPBI.PublishToPowerBI();
            // Each table's rows are deleted in the service before being pushed again, so repeated
            // runs replace the data instead of appending duplicates.
            foreach (PBITable tabla in dsPBI.Tables)
            {
                tabla.DeleteRowsFromPowerBI();
                tabla.PushRowsToPowerBI();
            }
        }

        /// <summary>
        /// Copies each DataRelation into a PBIRelationship with automatic cross-filtering. Only the
        /// first column pair of each relation is used. The data type comes from the child column
        /// and is applied to both sides. Tables are matched by name, and a name missing from dsPBI
        /// leaves ParentTable null.
        /// </summary>
        public void GenerarRelaciones(DataRelationCollection dsRelations, PBIDataset dsPBI)
        {
            foreach (DataRelation rel in dsRelations)
            {
                PBIDataType tipo = gbrueckl.PowerBI.API.Helpers.ToPBIDataType(rel.ChildColumns[0].DataType);
                PBIColumn childCol = new PBIColumn(rel.ChildColumns[0].ColumnName, tipo)
                {
                    ParentTable = dsPBI.Tables.FirstOrDefault(t => t.Name == rel.ChildTable.TableName),
                };
                PBIColumn parentCol = new PBIColumn(rel.ParentColumns[0].ColumnName, tipo)
                {
                    ParentTable = dsPBI.Tables.FirstOrDefault(t => t.Name == rel.ParentTable.TableName),
                };
                dsPBI.Relationships.Add(new PBIRelationship(rel.RelationName, childCol, parentCol, PBICrossFilteringBehavior.Automatic));
            }
        }
        /// <summary>
        /// Adds a measures table with one Int64 column, a sample row holding 1, and a measure built
        /// from PB_Formula_CantidadRegistros with the model table and measure column names as its
        /// arguments. AddOrUpdateTable replaces a table of the same name if dsPBI already has one.
        /// </summary>
        public void GenerarTablaMedidas(PBIDataset dsPBI)
        {
            PBITable tablaMedidas = new PBITable(Descriptores.PB_CantidadRegistros_Tabla);
            tablaMedidas.AddColumn(new PBIColumn(Descriptores.PB_CantidadRegistros_Columna, PBIDataType.Int64));
            tablaMedidas.GetSampleRow().SetValue(Descriptores.PB_CantidadRegistros_Columna, 1);
            tablaMedidas.Measures.Add(new PBIMeasure(Descriptores.PB_CantidadRegistros_Medida, Descriptores.PB_Formula_CantidadRegistros, new object[] { Descriptores.PB_Modelo_Tabla, Descriptores.PB_Columna_Medida }));
            dsPBI.AddOrUpdateTable(tablaMedidas);
        }

        /// <summary>
        /// Builds the full model. There are fifteen schema-only tables from business-entity
        /// queries, a model table and a calendar table from concatenated query fragments, three
        /// hand-built helper tables and a relations list. Sixteen DataRelations then tie them
        /// together. No data rows are loaded for the query-based tables.
        /// </summary>
        public DataSet ObtenerModeloDatosPBI()
        {
            DataSet modelo = new DataSet() { DataSetName = Descriptores.PowerBI_DataSet };
            string nombre = Descriptores.Ingreso_Egreso_Capital_Tabla;
            string consulta = BE_CajaBancos_Ingresos_EgresosLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.EntidadesDimension;
            consulta = BE_EntidadesLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_CentroCosto_Tabla;
            consulta = BE_AnaliticosLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_Cobros_Tabla;
            consulta = BE_Cobros_EnsLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_Compras_Tabla;
            consulta = BE_Compra_Ven_Cab_CV_ClaseNgLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_ComprasDet_Tabla;
            consulta = BE_Compra_Ven_ItemLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_Compras_FPagoDet_Tabla;
            consulta = BE_Compra_Ven_FPago_CV_ClaseNgLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_Compras_Impuestos_Tabla;
            consulta = BE_Compra_Ven_iva_CV_ClaseNgLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_ConceptosCabecera_Tabla;
            consulta = BE_ConceptoLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_ConceptosDet_Tabla;
            consulta = BE_Concepto_ItemLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_EntidadCuenta_Tabla;
            consulta = BE_Entidades_CtasLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_EnviosCab_Tabla;
            consulta = BE_Envios_CabezaLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_EnviosCabCampos_Tabla;
            consulta = BE_Cam_Ens_CabLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_EnviosDet_Tabla;
            consulta = BE_Envios_ItemLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_EnviosDetCampos_Tabla;
            consulta = BE_CamposLN._QueryEnvioPowerBI;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.PB_Modelo_Tabla;
            // The model query is the plain concatenation of fragments 01 to 21 in order, so each
            // fragment must carry its own spacing. The combined text must still accept the
            // appended " AND 1 = 0".
            consulta = Descriptores.PB_Modelo_Consulta_01;
            consulta += Descriptores.PB_Modelo_Consulta_02;
            consulta += Descriptores.PB_Modelo_Consulta_03;
            consulta += Descriptores.PB_Modelo_Consulta_04;
            consulta += Descriptores.PB_Modelo_Consulta_05;
            consulta += Descriptores.PB_Modelo_Consulta_06;
            consulta += Descriptores.PB_Modelo_Consulta_07;
            consulta += Descriptores.PB_Modelo_Consulta_08;
            consulta += Descriptores.PB_Modelo_Consulta_09;
            consulta += Descriptores.PB_Modelo_Consulta_10;
            consulta += Descriptores.PB_Modelo_Consulta_11;
            consulta += Descriptores.PB_Modelo_Consulta_12;
            consulta += Descriptores.PB_Modelo_Consulta_13;
            consulta += Descriptores.PB_Modelo_Consulta_14;
            consulta += Descriptores.PB_Modelo_Consulta_15;
            consulta += Descriptores.PB_Modelo_Consulta_16;
            consulta += Descriptores.PB_Modelo_Consulta_17;
            consulta += Descriptores.PB_Modelo_Consulta_18;
            consulta += Descriptores.PB_Modelo_Consulta_19;
            consulta += Descriptores.PB_Modelo_Consulta_20;
            consulta += Descriptores.PB_Modelo_Consulta_21;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            nombre = Descriptores.CalendarioDimension;
            // The calendar query is likewise three fragments joined in order.
            consulta = Descriptores.PB_Calendario_Consulta_01;
            consulta += Descriptores.PB_Calendario_Consulta_02;
            consulta += Descriptores.PB_Calendario_Consulta_03;
            modelo.Tables.Add(CrearTablaModeloPBI(nombre, consulta));
            DataTable actualizacion = new DataTable(Descriptores.ActualizacionInformacion);
            actualizacion.Columns.Add(Descriptores.PB_Columna_Actualizacion, typeof(DateTime));
            // The single row is a string made of the server date as dd/MM/yyyy, a separator and
            // the server time. It must parse as a DateTime for the column to accept it.
            actualizacion.Rows.Add(new object[] { EN.FechaServer().ToString("dd/MM/yyyy") + Descriptores.PB_Separador_FechaHora + EN.HoraServer().ToString() });
            modelo.Tables.Add(actualizacion);
            DataTable parametros = new DataTable(Descriptores.PB_Parametros_Tabla);
            // The parameters table has one long column and no rows.
            parametros.Columns.Add(Descriptores.PB_Parametros_Columna, typeof(long));
            modelo.Tables.Add(parametros);
            //Relaciones
            DataTable relacionesPowerBI = new DataTable(Descriptores.PowerBI_Relaciones);
            // Holds one row per relation name (compras, vendedores, ventas, usuarios y entidades)
            // as plain strings. It is published as data and is separate from the DataRelations
            // below.
            relacionesPowerBI.Columns.Add(Descriptores.RelacionTablas, typeof(string));
            relacionesPowerBI.Rows.Add(new object[] { Descriptores.PB_Relac_Compras });
            relacionesPowerBI.Rows.Add(new object[] { Descriptores.PB_Relac_Vendedores });
            relacionesPowerBI.Rows.Add(new object[] { Descriptores.PB_Relac_Ventas });
            relacionesPowerBI.Rows.Add(new object[] { Descriptores.PB_Relac_UsuariosYEntidades });
            modelo.Tables.Add(relacionesPowerBI);
            // Each Add takes a name, the parent column and then the child column, and by default
            // also creates constraints. The table and column names must exist, and each
            // parent/child pair must share a data type, or Add throws. Because the tables are
            // empty, the unique and foreign-key constraints cannot fail here.
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_1, modelo.Tables[Descriptores.EntidadesDimension].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_CentroCosto_Tabla].Columns[Descriptores.PB_Columna_NroDetalle]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_2, modelo.Tables[Descriptores.Ingreso_Egreso_Capital_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_ComprasDet_Tabla].Columns[Descriptores.PB_Columna_Relacion_2]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_3, modelo.Tables[Descriptores.PB_CentroCosto_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_ComprasDet_Tabla].Columns[Descriptores.PB_Columna_Relacion_3]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_4, modelo.Tables[Descriptores.PB_Compras_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_ComprasDet_Tabla].Columns[Descriptores.PB_Columna_Relacion_4]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_5, modelo.Tables[Descriptores.PB_Cobros_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_ComprasDet_Tabla].Columns[Descriptores.PB_Columna_Relacion_5]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_6, modelo.Tables[Descriptores.PB_Compras_Impuestos_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_ConceptosCabecera_Tabla].Columns[Descriptores.PB_Columna_Relacion_6]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_7, modelo.Tables[Descriptores.PB_Compras_FPagoDet_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_EnviosCabCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_7]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_8, modelo.Tables[Descriptores.PB_ConceptosCabecera_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_EnviosCabCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_8]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_9, modelo.Tables[Descriptores.PB_ConceptosDet_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_EnviosCabCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_9]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_10, modelo.Tables[Descriptores.PB_EntidadCuenta_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_EnviosCabCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_10]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_11, modelo.Tables[Descriptores.PB_EnviosCab_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_EnviosCabCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_11]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_12, modelo.Tables[Descriptores.PB_EnviosDet_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_EnviosDetCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_12]);
            // Relations 13 and 14 link from a named origin column rather than PB_Columna_Nro, and
            // all of 13 to 16 point into the model table.
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_13, modelo.Tables[Descriptores.PB_EnviosCabCampos_Tabla].Columns[Descriptores.PB_Columna_Relacion_13_Origen], modelo.Tables[Descriptores.PB_Modelo_Tabla].Columns[Descriptores.PB_Columna_Relacion_13]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_14, modelo.Tables[Descriptores.PB_ComprasDet_Tabla].Columns[Descriptores.PB_Columna_Relacion_14_Origen], modelo.Tables[Descriptores.PB_Modelo_Tabla].Columns[Descriptores.PB_Columna_Relacion_14]);
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_15, modelo.Tables[Descriptores.PB_EnviosDetCampos_Tabla].Columns[Descriptores.PB_Columna_Nro], modelo.Tables[Descriptores.PB_Modelo_Tabla].Columns[Descriptores.PB_Columna_Relacion_15]);
            // The calendar table is the parent of the model table through a column name that both
            // tables share, PB_Columna_Relacion_16.
            modelo.Relations.Add(Descriptores.PB_RelacionColumna_16, modelo.Tables[Descriptores.CalendarioDimension].Columns[Descriptores.PB_Columna_Relacion_16], modelo.Tables[Descriptores.PB_Modelo_Tabla].Columns[Descriptores.PB_Columna_Relacion_16]);
            return modelo;
        }
    }
}

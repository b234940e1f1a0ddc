using System;
using System.Data;
using System.Linq;
using System.Web;

using Comunes;
using SylaVel.ModelObjects;
using Newtonsoft.Json;
using Serilog.Data;



namespace SylaVel
{
    public class BEArchivosTransacc
    {
        private readonly Entorno ent;



        public BEArchivosTransacc(Entorno ent)
        {

            this.ent = ent;

        }

        /// <summary>
        /// Obtiene la cantidad de registros según el tipo
        /// </summary>
        /// <param name="tipo"></param>
        /// <returns></returns>
        private Int32 CanRegTipos(Int32 tipo)
        {
            int canReg = 0;
            // The :ptipo placeholder must match the name passed to AddParameter on the next line.
            string query = @"select t.CANREG_ from ARCHIVOS_TRANSAC_TIPOS t where t.NUMINT_ = :ptipo;";
            ent.DB.AddParameter<int>("ptipo", tipo);
            canReg = ent.DB.GetNumber(query);
            return canReg;
        }

        private Int32 ObtenerArchViejo(Int32 tipo)
        {
            int numArch = 0;
            // Ascending LSTSTAMP_ with first 1 picks the file of this type with the oldest stamp.
            string query = @"
                        select first 1  p.NUMINT_  from ARCHIVOS_TRANSAC p 
                        where p.TIPO_ =:ptipo
                        order by p.LSTSTAMP_ ;";
            ent.DB.AddParameter<int>("ptipo", tipo);
            numArch = ent.DB.GetNumber(query);
            return numArch;
        }

        /// <summary>
        /// Crear nuevo archivo
        /// </summary>
        /// <param name="nombre">Nombre del archivo a crear</param>
        /// <param name="tipo">el tipo según <paramref name="Comunes.FuncionesComunes.ETiposArchivoTransac"/> </param>
        /// <param name="tarea">la Tarea por la que se crea el archivo</param>
        /// <param name="valorPk">El valor de la pk del objeto a exportar, solo para las tareas de exportación</param>
        /// <param name="config">odo lo necesario para ejectuar la exportación </param>
        /// <returns>Número del archivo creado en caso de éxito. -1 en caso de error </returns>
        public Int32 CrearArchivo(string nombre, FuncionesComunes.ETiposArchivoTransac tipo, string tarea, object config, object valorPk, ref string errores)
        {
            return this.CrearArchivo(nombre, tipo, tarea, config, valorPk, ref errores, 50);
        }

        public Int32 CrearArchivo(string nombre, FuncionesComunes.ETiposArchivoTransac tipo, string tarea, object config, object valorPk)
        {
            string errores = "";
            return CrearArchivo(nombre, tipo, tarea, config, valorPk, ref errores, 50);
        }

        public Int32 CrearArchivo(string nombre, FuncionesComunes.ETiposArchivoTransac tipo, string tarea, object config)
        {
            string errores = "";
            return CrearArchivo(nombre, tipo, tarea, config, null, ref errores, 50);
        }

        public Int32 CrearArchivo(string nombre, FuncionesComunes.ETiposArchivoTransac tipo, string tarea)
        {
            string errores = "";
            return CrearArchivo(nombre, tipo, tarea, null, null, ref errores, 50);
        }

        public Int32 CrearArchivo(string nombre, FuncionesComunes.ETiposArchivoTransac tipo, string tarea, object config, object valorPk, ref string errores, short CanReg)
        {
            errores = "";
            return -1;
        }

        /// <summary>
        /// nuevo registro de log con el pk del archivo
        /// </summary>
        /// <param name="numArchTransac">el pk del archivo</param>
        /// <param name="estado">el estado enumerado <paramref name="Comunes.FuncionesComunes.EEstadosArchivoTransac"/></param>
        /// <returns></returns>
        public bool CrearLogArchivo(Int32 numArchTransac, FuncionesComunes.EEstadosArchivoTransac estado, string observ)
        {
            string errores = "";
            return CrearLogArchivo(numArchTransac, estado, observ, ref errores);
        }

        public bool CrearLogArchivo(Int32 numArchTransac, FuncionesComunes.EEstadosArchivoTransac estado, string observ, ref string errores)
        {
            errores = "";
            return true;
        }

        /// <summary>
        /// cambiar el texto del archivo (contenido), generalmente se usar para grabar los errores y si lo desea poner un csv en cada caso de error en cada registro
        /// </summary>
        /// <returns></returns>
        public bool ModificarContenidoArchivo(Int32 numArchTransac, string contenido)
        {
            string errores = "";
            return ModificarContenidoArchivo(numArchTransac, contenido, ref errores);
        }

        public bool ModificarContenidoArchivo(Int32 numArchTransac, string contenido, ref string errores)
        {
            errores = "";
            return true;
        }

        /// <summary>
        /// Eliminar los archivos de hace mas de 7 días
        /// </summary>
        public void EliminarArchivosCaducados()
        {
            string errores = "";
            EliminarArchivosCaducados(ref errores);
        }


        /// <summary>
        /// Eliminar los archivos de hace mas de 7 días
        /// </summary>
        public void EliminarArchivosCaducados(ref string errores)
        {
            try
            {

                // Logs are deleted before their files so no log row is left pointing at a removed
                // file. The cutoff is seven days before the database's now.
                string deleteQuery = @"
                delete from ARCHIVOS_TRANSAC_LOGS l 
                where l.NUMINT_ in 
                ( 
	               select l2.numint_ from ARCHIVOS_TRANSAC_LOGS l2 
	               inner join ARCHIVOS_TRANSAC l3 on l3.NUMINT_ = l2.NUMINT_ 
	               where l3.FECING_ <DATEADD(day,-7,now) 
                );  ";

                this.ent.EjecutarQuery(deleteQuery);

                deleteQuery = @"delete from ARCHIVOS_TRANSAC p where p.FECING_ < DATEADD(day,-7,now);";

                // If this second delete fails, the logs removed above stay deleted and only
                // errores reports it.
                this.ent.EjecutarQuery(deleteQuery);


            }
            catch (Exception e )
            {
                errores = " Error al eliminar archivos caducados. Ex: " + FuncionesComunes.ObtenerStackExcepcion(e);
            }

        }

        /// <summary>
        /// Obtiene el contenido (es lo que se guarda en el csv)
        /// </summary>
        /// <param name="numArchTransac">La clave primaria en Registros_TRANSAC</param>
        /// <returns></returns>
        public string ObtenerContenidoArchivo(Int32 numArchTransac)
        {
            string ret = "";
            string errores = "";

            ret = ObtenerContenidoArchivo(numArchTransac, ref errores);
            return ret;
        }

        public string ObtenerContenidoArchivo(Int32 numArchTransac, ref string errores)
        {
            string ret = "";
            errores = "";
            try
            {
                ARCHIVOS_TRANSAC t = new ARCHIVOS_TRANSAC(ent) { NUMINT_ = numArchTransac };
                // A file that doesn't validate yields "" with errores left empty, which callers
                // can't tell apart from empty content.
                if (!t.Validar())
                {
                    return "";
                }
                ret = t.ARCHIV_;
            }
            catch (Exception e)
            {
                // On an exception the result is "" and errores holds the stack text.
                errores = " No se pudo obtener el contenido del archivo " + FuncionesComunes.ObtenerStackExcepcion(e);
            }
            return ret;
        }


        /// <summary>
        /// Retorna el objeto desearizalizado que contiene los datos ftp
        /// </summary>
        /// <param name="numArchTransac"></param>
        /// <returns></returns>
        public DatosFTP ObtenerDatosFtp(Int32 numArchTransac)
        {
            // This empty object is returned when CONFIG_ deserializes to null.
            DatosFTP ret = new DatosFTP();
            try
            {
                ARCHIVOS_TRANSAC t = new ARCHIVOS_TRANSAC(ent) { NUMINT_ = numArchTransac };
                if (!t.Validar())
                {
                    MyLogger.logger.Error("No se pudo obtener los datostFTP porque no se encontro el registro de archivo transaccion " + numArchTransac.ToString());
                    // The exception thrown here is caught below, so this case is logged twice
                    // before it reaches the caller.
                    throw new Exception("No se pudo obtener los datostFTP porque no se encontro el registro de archivo transaccion " + numArchTransac.ToString());
                }

                ARCHIVOS_TRANSAC_TIPOS tipo = new ARCHIVOS_TRANSAC_TIPOS(this.ent) { NUMINT_ = t.TIPO_ };
                if (!tipo.Validar())
                {
                    MyLogger.logger.Error("No se pudo obtener los datostFTP porque no se encontro el registro de tipo de archivo transaccion " + t.TIPO_.ToString());
                    throw new Exception("No se pudo obtener los datostFTP porque no se encontro el registro de tipo de archivo transaccion " + t.TIPO_.ToString());
                }

                // The file type decides whether CONFIG_ is read as export or as import
                // configuration. Both shapes carry DatosFtp.
                if (tipo.EXPORT_)
                {
                    ConfigExport obj = JsonConvert.DeserializeObject<ConfigExport>(t.CONFIG_);
                    if (obj != null)
                    {

                        ret = obj.DatosFtp;
                    }


                }
                else
                {
                    ConfigImport obj = JsonConvert.DeserializeObject<ConfigImport>(t.CONFIG_);
                    if (obj != null)
                    {

                        ret = obj.DatosFtp;
                    }

                }



            }
            catch (Exception e)
            {
                MyLogger.logger.Error<Exception>("Error al obtener los datos del FTP. \n:ARCHIVOS_TRANSAC.Numint: " + numArchTransac.ToString(), e);
                // Every failure is logged and then rethrown, unlike the other methods, which
                // report through errores.
                throw e;

            }
            return ret;

        }

        /// <summary>
        /// Retorna el DataTable con los datos de todos los archivos transacciones de cierto tipo
        /// </summary>
        /// <param name="tipo"></param>
        /// <returns></returns>
        public DataTable ObtenerArchivosTransac(FuncionesComunes.ETiposArchivoTransac tipo)
        {
            DataTable ret;
            string query = @"
                            select p.*,t.NOM_ as NOMTIPO_ 
                            from ARCHIVOS_TRANSAC p 
                            left join ARCHIVOS_TRANSAC_TIPOS t on p.TIPO_ = t.NUMINT_ 
                            where p.TIPO_ = :ptipo
                            order by p.NUMINT_ desc;";

            try
            {
                // For an int-based enum, GetHashCode returns its numeric value, which is the TIPO_
                // stored in the table.
                ent.DB.AddParameter("ptipo", FuncionesComunes.NNInt32(tipo.GetHashCode()));

                ret = ent.Query(query);

                // TIENEVISTAS_ is added empty, so every row holds DBNull until a caller fills it.
                DataColumn dcTienevistas = new DataColumn("TIENEVISTAS_");
                dcTienevistas.DataType = Type.GetType("System.Boolean");
                ret.Columns.Add(dcTienevistas);



            }
            catch (Exception e)
            {
                MyLogger.logger.Error("Error al obtener los datos de los archivos transacciones \n" + e);
                throw new Exception("Error al obtener los datos de los archivos transacciones", e);
            }
            return ret;
        }
    }
}

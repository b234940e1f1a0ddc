Partial Public Class FrmABMExportacionesArchivos

    ''' <summary>Columns of DETEXPORTACIONES, the files of an export.</summary>
    Private NotInheritable Class CAMPOSEXPORTACIONESARCHIVOS
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const NOMBRE_ As String = "NOMBRE_"
        Public Const NOMBRELISTA As String = "ARCHIV_"
        Public Const TIPO_ As String = "TIPO_"
    End Class

    Private NotInheritable Class CAMPOSDETALLEEXPORTACIONES
        Public Const NUMERO_ As String = "NUMERO_"
    End Class

    ''' <summary>The column of a file or input that holds the number of its export.</summary>
    Private NotInheritable Class CAMPOSENTRADASEXPORTACIONES
        Public Const ENTRADA_NUMERO As String = "NUMEXP_"
    End Class

    Private NotInheritable Class CAMPOSREMITOSEYENTRADAS
        Public Const ENTRADA_NUMERO As String = "NUMEXP_"
    End Class

    ''' <summary>
    ''' Columns of SALIDAEXPORTACIONES, the fields a file puts out: the file it belongs to, the
    ''' field (one output a field), its place, and its start, end and format.
    ''' </summary>
    Private NotInheritable Class CAMPOSSALIDASEXPORTACIONES
        Public Const EXPORTACION_NUMERO As String = "NUMDET_"
        Public Const NRO_REMITO_ As String = "CAMPO_"
        Public Const PALET_ As String = "ORDEN_"
        Public Const FECHA_ As String = "TIPO_"
        Public Const PESO_NETO As String = "DESDE_"
        Public Const KILOS_CAJA As String = "HASTA_"
        Public Const OBSERVACIONES_ As String = "FORMAT_"
    End Class

    Private NotInheritable Class CAMPOSDETALLESALIDASEXPORTACIONES
        Public Const ITEM_ As String = "NUMERO_"
    End Class

    ''' <summary>Keys of a lookup item's parameters.</summary>
    Private NotInheritable Class FIPARAMETROS
        Public Const Tabla As String = "Tabla"
    End Class

    Private NotInheritable Class GrupoControlesFuncion
        Public Const Cancelar As String = "Funciones"
    End Class

    Private Const EXPORTACIONES_ARCHIVOS_SQL As String = "SQL_"
    Private Const XTIPOARCHIVO As String = "XTIPOARCHIVO"

    ' Buttons: the accept bar of the add/edit/delete controls, the edit bar and the exit.
    Private Const BTCAMBIAR As String = "Aceptar"
    Private Const BTCANCELAR As String = "Cancelar"
    Private Const BTEDITAR As String = "Editar"
    Private Const BTIMPORTAR As String = "Importar"
    Private Const BTPROCESAR As String = "PROCESAR"
    Private Const BT_SALIR As String = "SALIR"

    ' Processes of the background worker.
    Private Const PROC_ARCHIVOS_CARGAR_LISTADO As String = "CargarListado"
    Private Const PROC_ARCHIVOS_GRABAR_ENTIDAD As String = "Grabar"
    Private Const PROC_ARCHIVOS_RECUPERAR_SALIDA As String = "RecuperarSalidas"
    Private Const PROC_ARCHIVOS_ELIMINAR_ENTIDAD As String = "Eliminar"
    Private Const PROC_ARCHIVOS_PROCESAR_ARCHIVO As String = "Procesar"

    ' Captions and messages.
    Private Const TITULO_VENTANA_ARCHIVOS As String = "Archivos de la exportación"
    Private Const MENSAJE_ENCABEZADO_ID As String = "Nro."
    Private Const MENSAJE_ENCABEZADO_DESCRIPCION As String = "Descripción"
    Private Const MENSAJE_ENCABEZADO_ARCHIVO As String = "Archivo"
    Private Const MENSAJE_ENCABEZADO_TIPOARCHIVO As String = "Tipo de archivo"
    Private Const MENSAJE_BOTON_SALIRSINGRABAR As String = "Salir"
    Private Const MENSAJE_BOTON_CANCELAR As String = "Procesar consulta"
    Private Const MENSAJE_TITULO_ALERTA As String = "Atención"
    Private Const MENSAJE_TITULO_ERROR As String = "Aceptar"
    Private Const MENSAJE_ALERTA_SQLARCHIVO As String = "La consulta del archivo no es válida. "
    Private Const MENSAJE_ALERTA_SQLARCHIVODIALOG As String = "¿Procesar la consulta del archivo para obtener sus salidas?"
    Private Const MENSAJE_ALERTA_PERDERCAMBIOS As String = "Hay cambios sin grabar. ¿Desea salir igualmente?"

End Class

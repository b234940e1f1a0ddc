Partial Public Class FrmABMExportaciones

    ' Columns of EXPORTACIONES the screen shows and locks: the number, the flags the program sets
    ' and the layout that the designer saves.
    Private Const COL_NRO_EXPORTA As String = "NUMERO_"
    Private Const COL_ESTADO As String = "ISMODI_"
    Private Const COL_USUALTA As String = "SISTEMA_"
    Private Const COL_USUMODIF As String = "FASTRE_"
    ' Columns of the list, each with its title.
    Private Const COL_FECHA_PRECARGA As String = "NOMBRE_"
    Private Const COL_HORA_PRECARGA As String = "Nombre"
    Private Const COL_FECHA_CONFIRMA As String = "DESCRI_"
    Private Const COL_HORA_CONFIRMA As String = "Descripción"

    ' Buttons.
    Private Const BTN_ACEPTAR As String = "Aceptar"
    Private Const BTN_ALTA_ITEM As String = "ENTRADAS"
    Private Const BTN_ALTA As String = "ARCHIVOS"
    Private Const BTN_EXPORTAR_EXPORTACION As String = "EXPORTAR"
    Private Const BTN_CARGAR_DESDE_FILE As String = "DESDE_ARCHIVO"
    Private Const BTN_DISEÑO_EXPORTACION As String = "DISENO"
    Private Const BTN_SALIR As String = "SALIR"
    Private Const TituloGrupoCopiarDesde As String = "Copiar desde"
    Private Const TituloGrupoHerramientas As String = "Herramientas"

    ' Names of the tables in a saved definitions file (also the captions of the buttons that open
    ' the inputs and the files).
    Private Const ENT_EXPORTACIONES As String = "EXPORTACIONES"
    Private Const ENT_ENTRADAEXPORTACIONES As String = "Entradas"
    Private Const ENT_ARCHIVOEXPORTACIONES As String = "Archivos"
    Private Const ENT_DETEXPORTACIONES As String = "SALIDAEXPORTACIONES"
    Private Const TipoJson As String = "xml"
    Private Const FiltroJson As String = "Definiciones de exportación (*.xml)|*.xml"

    ' States of the add/edit/delete controls, and of the form when it edits for another one.
    Private Const ESTADO_CRUD_CONSULTA As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eConsulta
    Private Const ESTADO_CRUD_ALTA As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eAgregando
    Private Const ESTADO_CRUD_MODIFICACION As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eEditable
    Private Const ESTADO_LINEA_A_LINEA As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eEliminar
    Private Const ESTADO_CHILD_MODIFICACION As String = "ModificacionHija"

    ' Processes of the background worker.
    Private Const CONSULTA As String = "Consulta"
    Private Const REFRESCAR_DESPUES_BORRAR As String = "Eliminar"
    Private Const BAJAR_DESDE_FILE As String = "Importar"
    Private Const BORRADO_MULTIPLE As String = "BorradoMultiple"

    ' Messages.
    Private Const MSG_SALIR As String = "Hay cambios sin grabar. ¿Desea salir igualmente?"
    Private Const MSG_CAPTION_ADVERTENCIA As String = "Advertencia"

End Class

Partial Public Class FrmCubos

    ''' <summary>
    ''' Names of the filter, button and dialog items, the columns of DETCUBOS and the pieces of its
    ''' filters.
    ''' </summary>
    Private NotInheritable Class DM
        ' Filter items: the cube, its saved layout and the period.
        Public Const ENTIDAD_CUBOS As String = "CUBO"
        ''' <summary>
        ''' The values, not the constant names, are the item names: TIPO_CODIGO_INT is the start
        ''' item DESDE and TIPO_CODIGO_INT_HASTA is the end item HASTA of the period.
        ''' </summary>
        Public Const TABLA_CUBOS_SECCIONES As String = "DISENO"
        Public Const TIPO_CODIGO_INT As String = "DESDE"
        Public Const TIPO_CODIGO_INT_HASTA As String = "HASTA"
        ' Buttons.
        Public Const ITEM_VARIOS_EXPORTAR As String = "EXPORTAR"
        Public Const ITEM_VARIOS_GUARDAR_DISENO As String = "GUARDAR_DISENO"
        Public Const TABLA_DETCUBOS_CREAR As String = "CREAR_DISENO"
        Public Const TABLA_DETCUBOS_EDITAR As String = "EDITAR_DISENO"
        Public Const TABLA_DETCUBOS_ELIMINAR As String = "ELIMINAR_DISENO"
        Public Const TABLA_DETCUBOS_DISENO As String = "DISENO_ACTUAL"
        Public Const TABLA_DETCUBOS_LISTA_DISENOS As String = "LISTA_DISENOS"
        Public Const ITEM_SALIR_SALIR As String = "SALIR"
        Public Const ITEM_SALIR_CANCELAR_EDICION As String = "CANCELAR_EDICION"
        Public Const PROCESS_CONSULTAR As String = "Consultar"
        ' Columns of DETCUBOS and of the cube list, and the layout dialog's items and captions.
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const CUBO_ As String = "CUBO_"
        Public Const NOMBRE_ As String = "NOMBRE_"
        Public Const CODIGO_ As String = "CODIGO_"
        Public Const USECASE As String = "USECASE"
        Public Const INCLUIDA_EN_CONTABILIDAD As String = "MODIFICAR_DISENO"
        Public Const CODIGO_CUBO As String = "Número"
        Public Const NOMBRE_CUBO As String = "Cubo"
        Public Const NOMBRE_DISENO As String = "Nombre del diseño"
        Public Const ENTIDAD_CUBO_USECASE As String = "Agregar al menú"
        Public Const INCLUIR_EN_CONTABILIDAD_AUTOMATICO As String = "Reemplazar el diseño actual"
        Public Const GUARDAR_Y_JSON As String = "Guardar"
        Public Const SALIR As String = "Salir"
        ''' <summary>
        ''' System.Boolean is the FullName of the Boolean type, so it can be compared with the type
        ''' name of a column's DataType.
        ''' </summary>
        Public Const TIPO_BOOLEAN As String = "System.Boolean"
        ' The list of cubes and the filters of the layouts.
        Public Const WHERE_CUBOS As String = "CUBOS"
        Public Const NULO As String = ""
        ''' <summary>
        ''' The filter pieces are joined around a value: WHERE, 5 and AND_NUMERO_ give CUBO_ = '5'
        ''' AND NUMERO_, which still needs a comparison after it, and cWhereTablaPadre, X and
        ''' AND_INCLUIDA_NO_SI give CODIGO_ = 'X'.
        ''' </summary>
        Public Const WHERE As String = "CUBO_ = '"
        Public Const AND_NUMERO_ As String = "' AND NUMERO_"
        Public Const cWhereTablaPadre As String = "CODIGO_ = '"
        Public Const AND_INCLUIDA_NO_SI As String = "'"
    End Class

    Private NotInheritable Class ESTADO_EDICION
        ''' <summary>
        ''' The edit state is held as text, so comparisons must use these exact values.
        ''' </summary>
        Public Const NORMAL As String = "NORMAL"
        Public Const EDITANDO As String = "EDITANDO"
    End Class

    ' Button groups, the menu entries a saved layout gets, file names and messages.
    Private Const GRUPO_SUPERIOR As String = "Superior"
    Private Const GRUPO_20N25 As String = "Diseno"
    Private Const GRUPO_11N31 As String = "Lista"
    Private Const TABLA_CUBOS_CUBOS_DETCUBOS As String = "CUBOS"
    ''' <summary>
    ''' A saved layout's menu entry puts this prefix before its number, so NroVista: and 3 give
    ''' NroVista:3.
    ''' </summary>
    Private Const TABLA_CUBOS_CUBOS_DETCUBOS_NUMERO_ As String = "NroVista:"
    Private Const NULO As String = ""
    ''' <summary>
    ''' ARC_XML follows the FileDialog.Filter form of a description, a bar and a pattern;
    ''' EXTENSION_XML keeps its dot, which matches what Path.GetExtension returns.
    ''' </summary>
    Private Const ARC_XML As String = "Archivos XML (*.xml)|*.xml"
    Private Const EXTENSION_XML As String = ".xml"
    Private Const MENU_DETCUBOS As String = "Diseño del cubo"
    Private Const MNS_ATENCION As String = "Atención"
    Private Const TXT_CONSULTAR As String = "Aceptar"
    Private Const MNS_REALIZANDO_CONSULTA As String = "Realizando la consulta..."
    Private Const NO_EXISTEN_REGISTROS As String = "No existen registros para los filtros elegidos."
    Private Const NO_EXISTE_UNA_VARIANTE_SELECCIONADA As String = "El diseño elegido no existe o no tiene un diseño guardado."
    Private Const MESSAGE_YA_EXISTE As String = "Ya existe un diseño con ese nombre."
    Private Const DISENO_GUARDADO As String = "El diseño se guardó."
    Private Const DESEA_ELIMINAR_DISENO As String = "¿Desea eliminar el diseño actual?"
    ''' <summary>
    ''' Each error prefix ends in a colon and a space so an exception's message can follow, as in
    ''' Error al grabar: followed by the message text.
    ''' </summary>
    Private Const ERROR_INSERTANDO_DATOS As String = "Error al grabar: "
    Private Const ERROR_MODIFICANDO_DATOS As String = "Error al modificar: "
    Private Const ERROR_ACTUALIZANDO_DATOS As String = "Error al actualizar: "
    Private Const ERROR_ELIMINANDO_DATOS As String = "Error al eliminar: "

End Class

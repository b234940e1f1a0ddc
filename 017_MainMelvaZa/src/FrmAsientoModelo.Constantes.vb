Partial Public Class FrmAsientoModelo

    ''' <summary>
    ''' Tables and the columns of the template list (ASIENTOSMODELOS) and of its lines as
    ''' BEContabilidad.ConsultarDetAsientoModelo returns them and GrabarAsientoModelo reads them.
    ''' </summary>
    Private NotInheritable Class TB
        ''' <summary>
        ''' Name of the cost-centre table. Col below holds the column names of the template lines;
        ''' all of them end in an underscore except NOMCEN.
        ''' </summary>
        Public Const CENTROS_COSTO As String = "CENTROS_COSTO"
        Public NotInheritable Class Col
            Public Const NUMERO As String = "NUMERO_"
            Public Const NOMBRE As String = "NOMBRE_"
            Public Const CUENTA As String = "CUENTA_"
            Public Const TIPO As String = "TIPO_"
            Public Const DEBE As String = "DEBE_"
            Public Const HABER As String = "HABER_"
            ''' <summary>
            ''' The constant named IMPORTE reads the column TOTAL_, so code that asks for a line's
            ''' amount gets the total column.
            ''' </summary>
            Public Const IMPORTE As String = "TOTAL_"
            Public Const COMENTARIO As String = "OBSERV_"
            ''' <summary>
            ''' COMENTARIO and DESCRIPCION hold the same column name, OBSERV_, so both read and
            ''' write one field. Changing one constant leaves the other still pointing at OBSERV_.
            ''' </summary>
            Public Const DESCRIPCION As String = "OBSERV_"
            Public Const CENTRODECOSTOS As String = "CENCOS_"
            ''' <summary>
            ''' NOMCEN is a different column from CENCOS_ above. The lookup string
            ''' cDescripCentroCosto targets CENCOS_, not this one.
            ''' </summary>
            Public Const CENTROCOSTO As String = "NOMCEN"
            Public Const DETALLE As String = "DETALLE_"
        End Class
    End Class

    ' Steps of the background worker and names of the buttons.
    Private Const cAcAsientosModeloConsultar As String = "ConsultarModelos"
    Private Const cAcConsultando As String = "Consultando..."
    Private Const cAcConsultar As String = "Consultar"
    Private Const cAcConsultarAsientoModelo As String = "VER"
    ''' <summary>
    ''' Several step names and captions differ only in case, such as AGREGAR and
    ''' cAcAsAgregarAsientoModelo's Agregar. They stay distinct keys under the default binary string
    ''' comparison, so they must not be merged.
    ''' </summary>
    Private Const cAcAgregarAsientoModelo As String = "AGREGAR"
    Private Const cAcAsAgregarAsientoModelo As String = "Agregar"
    Private Const cAcModificarAsientoModelo As String = "MODIFICAR"
    Private Const cAcModifAsientoModelo As String = "Modificar"
    Private Const cAcEliminarAsientoModelo As String = "ELIMINAR"
    Private Const cAcImprimirAsientoModelo As String = "IMPRIMIR"
    Private Const cAcGrabar As String = "GRABAR"
    Private Const cAcCancelar As String = "CANCELAR"
    Private Const cAcCerrar As String = "CERRAR"

    ' Button captions, column titles and dialog titles.
    Private Const cTextoConsultarAsientoModelo As String = "Ver detalle"
    Private Const cTextoAgregarAsientoModelo As String = "Agregar"
    Private Const cTextoModifAsientoModelo As String = "Modificar"
    Private Const cTextoElimAsientoModelo As String = "Eliminar"
    Private Const cTextoImprimirAsientoModelo As String = "Imprimir"
    Private Const cTextoGrabar As String = "Grabar"
    Private Const cTextoSalir As String = "Salir"
    Private Const cTextoSalirBoton As String = "Cancelar"
    ''' <summary>
    ''' Ends in a space so that a number appended to it reads as "Asiento modelo 15".
    ''' AsiModeloYaGenerado below has the same words without the space.
    ''' </summary>
    Private Const cTextoDetallesAsientoModelo As String = "Asiento modelo "
    Private Const AsiModeloYaGenerado As String = "Asiento modelo"
    Private Const cTituloNumero As String = "Número"
    Private Const cTituloNombre As String = "Nombre"
    Private Const cTituloCuenta As String = "Cuenta"
    Private Const cTituloDescripcion As String = "Descripción"
    Private Const cTituloDebe As String = "Debe"
    Private Const cTituloHaber As String = "Haber"
    Private Const cTituloImporte As String = "Importe"
    Private Const cTituloComentario As String = "Comentario"
    Private Const cTituloCentroCosto As String = "Centro de costo"
    Private Const cTituloCadigo As String = "Código"
    Private Const cTitSistema As String = "Asientos modelo"

    ' Messages.
    Private Const cMsgNoSeleccionoItemDeLaLista As String = "No seleccionó ningún asiento modelo de la lista."
    Private Const cMsgNoSeleccionoAsientoAModificar As String = "Seleccione el asiento modelo a modificar."
    Private Const cMsgNoSeleccionoAsientoAEliminar As String = "Seleccione el asiento modelo a eliminar."
    Private Const cMsgNoSeLeAplicanAsientosDeCierreEsteRubro As String = "A este rubro no se le aplican asientos de cierre."
    Private Const cMsgEsRequeridoCampo As String = "El campo es requerido."
    Private Const cMsgDebeIngresarCuentaYDescripcion As String = "Debe ingresar la cuenta y su descripción en cada línea."
    Private Const cMsgDebeDefinirsePorDebeOHaberLaCuenta As String = "Cada cuenta debe ir al Debe o al Haber."
    Private Const cMsgDebeIngresarComentario As String = "Debe ingresar un comentario en cada línea."
    Private Const cMsgElNumeroDeComprobanteSeGeneroAutomaticamente As String = "El asiento modelo se grabó; su número se generó automáticamente."
    Private Const cMsgModificacionExitosa As String = "El asiento modelo se modificó."
    Private Const cMsgErrorGrabacion As String = "No se pudo grabar el asiento modelo."
    Private Const cMsgSeguroEliminarRegistro As String = "¿Está seguro de eliminar el asiento modelo?"
    Private Const cMsgEliminacionExitosa As String = "El asiento modelo se eliminó."

    ' Values of the lines: the side codes of TIPO_, the lookups of the account and cost centre
    ' columns ("kind;column that gets the other value", see Grilla), types and formats.
    Private Const cParaDebeHaber As String = "D"
    Private Const cParaHaberDebe As String = "H"
    ''' <summary>
    ''' Evaluates to "N;NOMBRE_": kind N before the semicolon, and NOMBRE_ as the column that
    ''' receives the value found for the account.
    ''' </summary>
    Private Const cDescrip As String = "N;" & TB.Col.NOMBRE
    ''' <summary>
    ''' Evaluates to ";CENCOS_". Nothing stands before the semicolon, so this lookup names no kind
    ''' and sends its value to CENCOS_.
    ''' </summary>
    Private Const cDescripCentroCosto As String = ";" & TB.Col.CENTRODECOSTOS
    Private Const c0101 As String = "0101"
    ''' <summary>
    ''' These are full .NET type names, as Type.FullName returns them. They can be compared with a
    ''' DataColumn's DataType name or passed to Type.GetType.
    ''' </summary>
    Private Const cTStr As String = "System.String"
    Private Const cTBol As String = "System.Boolean"
    Private Const cTNum As String = "System.Decimal"
    ''' <summary>
    ''' Standard numeric format with two decimals and group separators. For example, 1234.5 formats
    ''' as "1,234.50" under an English culture and as "1.234,50" under a Spanish one.
    ''' </summary>
    Private Const cTipoMoneda2 As String = "N2"
    Private Const cString As String = ""
    Private Const cWhere As String = ""
    ''' <summary>
    ''' Separators padded with spaces for building texts. For example, cTituloNumero &amp; c2Puntos
    ''' &amp; "12" gives "Número: 12", and a code and a name joined with cGuion read "code - name".
    ''' </summary>
    Private Const cIgual As String = " = "
    Private Const c2Puntos As String = ": "
    Private Const cGuion As String = " - "

End Class

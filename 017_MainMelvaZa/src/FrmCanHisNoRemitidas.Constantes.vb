Partial Public Class FrmCanHisNoRemitidas

    Private Const _Aceptar_ As String = "_Aceptar_"
    Private Const _Cancelar_ As String = "_Cancelar_"
    Private Const _Cantidad_ As String = "_Cantidad_"
    Private Const _CantidadAux_ As String = "_CantidadAux_"
    Private Const _Comprobante_ As String = "_Comprobante_"
    Private Const _Deposito_ As String = "_Deposito_"
    Private Const _Fecha_ As String = "_Fecha_"
    Private Const _FechaDesde_ As String = "_FechaDesde_"
    Private Const _IdPedidoActual_ As String = "_IdPedidoActual_"
    Private Const _IdRenglon_ As String = "_IdRenglon_"
    Private Const _ImporteOriginal_ As String = "_ImporteOriginal_"
    Private Const _Leyenda_ As String = "_Leyenda_"
    Private Const _Ninguno_ As String = "_Ninguno_"
    Private Const _NroCuenta_ As String = "_NroCuenta_"
    Private Const _RestaEnviar_ As String = "_RestaEnviar_"
    Private Const _Todos_ As String = "_Todos_"
    Private Const _Total_ As String = "_Total_"
    ' The pending-quantities queries (and the alternate one) and the message footer: hidden, so
    ' empty.
    Private Const cScriptCanHis As String = ""
    Private Const cScriptCanHis_AF As String = ""
    Private Const DatosFijos As String = ""
    ''' <summary>Format of the quantity columns.</summary>
    Private Const eDecimales As String = "N2"

    ''' <summary>The form's texts, looked up by a key whose text is hidden: empty.</summary>
    Private Shared Function Textos(clave As String) As String
        Return String.Empty
    End Function

End Class

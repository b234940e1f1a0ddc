Partial Public Class FrmPtoVtaSuper

    ' Hidden strings of the point of sale (parameter keys, the terminals' query, the screen's font
    ' name): their text is not in the code, so they stay empty.
    Private Const _Mod1 As String = ""
    Private Const _Mod10 As String = ""
    Private Const _Qr10 As String = ""
    Private Const _Qr8 As String = ""

    ''' <summary>Card of the terminal used when none is chosen: none.</summary>
    Private Const _0 As String = "0"

    ' Names and captions of the payment dialog's items.
    Private Const NOM_FRMPAGOINTEGRADO As String = "FrmPagoIntegrado"
    Private Const C_INGRESO_PAGO_INTEGRADO As String = "Ingreso del pago"
    Private Const C_FPAGO As String = "FPAGO"
    Private Const PRESENTAR As String = "Tarjeta (presentar)"
    Private Const C_MONEDA As String = "MONEDA_"
    Private Const C_REQUIEROAUTO As String = "REQUIEROAUTO"
    Private Const C_AUTORIZACION As String = "AUTORIZACION"
    Private Const C_INT As String = "Nro."
    Private Const C_CUPON As String = "CUPON"
    Private Const C_STR As String = "Código"
    Private Const C_CHEQUE As String = "Cheque"
    Private Const C_CODIGOBARRA As String = "CODIGOBARRA"
    Private Const C_CUENTA_CORRIENTE As String = "Cuenta corriente"
    Private Const C_SALDO As String = "SALDO"
    Private Const C_DOUBLE As String = "Saldo"
    Private Const C_OBSERVACIONES As String = "OBSERVACIONES"
    Private Const pBUSCAR As String = "Observaciones"
    Private Const C_IMPORTE As String = "IMPORTE"
    Private Const C_DECIMAL As String = "Importe"
    Private Const C_COTIZACION As String = "COTIZACION"
    Private Const C_NUMERICO As String = "Cotización"
    Private Const C_MATERIALES_DE_TRABAJO As String = "Materiales de trabajo"
    Private Const C_USA_MATERIAL As String = "USA_MATERIAL"
    Private Const C_ID_MATERIAL_DE_TRABAJO As String = "ID_MATERIAL"
    Private Const C_DESCRIPCION_MATERIAL As String = "DESCRIPCION_MATERIAL"
    Private Const C_FIDELIZACION As String = "Fidelización"
    Private Const C_USA_FIDELIZACION As String = "USA_FIDELIZACION"
    Private Const C_ID_FIDELIZACION As String = "ID_FIDELIZACION"
    Private Const C_DESCRIPCION_FIDELIZACION As String = "DESCRIPCION_FIDELIZACION"
    Private Const C_F1_BT As String = "F1_BT"
    Private Const C_F2_BT As String = "F2_BT"
    Private Const C_F3_BT As String = "F3_BT"
    Private Const C_CONFIRMAR As String = "F1 - CONFIRMAR"
    Private Const C_CANCELAR As String = "F2 - CANCELAR"
    Private Const C_IMPRIMIR As String = "F3 - CONFIRMAR E IMPRIMIR"

    ' The two sale modes the point of sale switches between (F8) when no MODOPTOVTA parameter
    ' names them.
    Private Const C_DESCRIPTIVO As String = "DESCRIPTIVO"
    Private Const PRIORIDAD As String = "PRIORIDAD"

    ' Names of the quantity dialog and its items.
    Private Const DLG_CANTIDAD As String = "CANTID_"
    Private Const BT_ACEPTAR As String = "btnAceptar"

    ''' <summary>Columns of the cash-register query (CAJSES).</summary>
    Private NotInheritable Class CAJSES
        Public Const TURNO_ As String = "TURNO_"
    End Class

    ''' <summary>Columns of the cash registers' query.</summary>
    Private NotInheritable Class CAJAS
        Public Const NUMERO_ As String = "NUMERO_"
    End Class

    ''' <summary>Columns of the voucher lines shown in the article grid.</summary>
    Private NotInheritable Class St_Articulos
        Public Const CODIGO_ As String = "CODIGO_"
        Public Const DESCRI_ As String = "DESCRI_"
        Public Const PREUNI_ As String = "PREUNI_"
        Public Const CANTID_ As String = "CANTID_"
        Public Const PRETOT_ As String = "PRETOT_"
    End Class

End Class

Partial Public Class FrmComportamientos

    ' The filter item and the lookups of the options: tables and the column they search by.
    Private Const CODIGO As String = "CODIGO_"
    ''' <summary>
    ''' Three of these constants (CODIGO, CODIGO_COMPROBANTE and CAMPO_CODIGO) share the value
    ''' "CODIGO_", so changing one leaves the other two pointing at the old column.
    ''' </summary>
    Private Const Tam_Codigo As String = "Comprobante"
    Private Const TABLA_COMPROBANTES As String = "COMPROBANTES"
    Private Const CODIGO_COMPROBANTE As String = "CODIGO_"
    Private Const CAMPO_CODIGO As String = "CODIGO_"
    Private Const CHEQUEOVALE As String = "CHEQUEOVALE"
    ''' <summary>
    ''' CUENTAS1 and CLIENTES both name the CUENTAS table, one for account lookups and one for
    ''' client lookups.
    ''' </summary>
    Private Const CUENTAS1 As String = "CUENTAS"
    Private Const SERVICIOS As String = "SERVICIOS"
    Private Const PLAN_CTAS As String = "PLANCUENTAS"
    Private Const CTA_Bco As String = "CUEBANCOS"
    Private Const BASECAMIONES As String = "VEHICULOS"
    Private Const ITEMS_ABM As String = "ITEMSABM"
    Private Const MATERIALES As String = "ARTICULOS"
    Private Const CLIENTES As String = "CUENTAS"

    ' The behaviour options and the group whose check boxes go in opposite pairs.
    Private Const Signo_C As String = "SIGNO_C"
    ''' <summary>
    ''' Each value is the option name stored before the separator in COMPOR_. Some differ from their
    ''' constant names: ADMITE_GRABAR_FECHA_PASADO stores "FECHA_PASADA" and CH_GRAV stores
    ''' "GRAVADO". Renaming a string changes which stored option is read.
    ''' </summary>
    Private Const Signo_N As String = "SIGNO_N"
    Private Const ENLACE_SERVICIO As String = "ENLACE_SERVICIO"
    Private Const FORMULA As String = "FORMULA"
    Private Const CUENTAS_CIERRE_EJ As String = "CUENTAS_CIERRE_EJ"
    Private Const ADMITE_GRABAR_FECHA_PASADO As String = "FECHA_PASADA"
    Private Const ADMITE_GRABAR_FECHA_PASADO_OBRAS As String = "FECHA_PASADA_OBRAS"
    Private Const ESVALE As String = "ESVALE"
    Private Const ENLACE As String = "ENLACE"
    Private Const ABM_ITEM As String = "ABM_ITEM"
    Private Const VARIAS As String = "VARIAS"
    Private Const ESMAT As String = "ESMAT"
    Private Const NVO_VT As String = "NVO_VT"
    Private Const ENLACE_CLIENTE As String = "ENLACE_CLIENTE"
    Private Const CH_GRAV As String = "GRAVADO"
    Private Const CH_NOGRAV As String = "NOGRAVADO"
    Private Const CH_EFECTIVO As String = "EFECTIVO"
    Private Const CH_CHEQUE As String = "CHEQUE"
    Private Const GRUPOINVERSO As String = "Inversos"
    ''' <summary>
    ''' Takes the column name from BaseForms.DataItems, so that member must itself be a constant.
    ''' </summary>
    Private Const COMPOR_ As String = BaseForms.DataItems.COMPOR_

    ' How the behaviours are written in COMPROBANTES.COMPOR_: "name=value;".
    Private Const SL As String = ";"
    Private Const Separador As String = "="
    Private Const Empty As String = ""

    ' Buttons and the log entry of a change.
    Private Const GRABAR As String = "Aceptar"
    Private Const CANCELAR As String = "Cancelar"
    Private Const SALIR As String = "Salir"
    Private Const mLogModificar As String = "Modificar comportamientos"

End Class

Partial Public Class FrmDtos_Cob

    ''' <summary>
    ''' Each constant here is the name of a button and reads the same as its name.
    ''' </summary>
    Private NotInheritable Class botones_e
        Public Const BtnGuardar As String = "Guardar"
        Public Const BtnCancelar As String = "Cancelar"
        Public Const BtnSalir As String = "Salir"
        Public Const BtnNuevo As String = "Nuevo"
        Public Const BtnModificar As String = "Modificar"
        Public Const BtnEliminar As String = "Eliminar"
        Public Const BtnImprimir As String = "Imprimir"
    End Class

    ''' <summary>Items of the data panel.</summary>
    Private NotInheritable Class DATAPANEL_E
        ''' <summary>
        ''' CUENTA__S, with a double underscore, is also a column of DESCUENTOS_COBRANZAS, so the
        ''' same text names both the panel item and the column.
        ''' </summary>
        Public Const CUENTA_ As String = "CUENTA_"
        Public Const CUENTA__S As String = "CUENTA__S"
        Public Const CUENTA_CONTABLE_ As String = "CUENTA_CONTABLE_"
    End Class

    ''' <summary>Columns of DESCUENTOS_COBRANZAS.</summary>
    Private NotInheritable Class DESCUENTOS_COBRANZAS_E
        ''' <summary>
        ''' Each value is the column name itself, so the data panel or grid can bind straight to
        ''' these names.
        ''' </summary>
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const CUENTA__S As String = "CUENTA__S"
        Public Const DIASDESDE_ As String = "DIASDESDE_"
        Public Const DIASHASTA_ As String = "DIASHASTA_"
        Public Const DESCUENTO_ As String = "DESCUENTO_"
        Public Const COMPRO_ As String = "COMPRO_"
        Public Const ESDESCUENTO_ As String = "ESDESCUENTO_"
        Public Const TOMAFECVEN_ As String = "TOMAFECVEN_"
        Public Const DESACT_ As String = "DESACT_"
        Public Const TOMANETO_ As String = "TOMANETO_"
    End Class

    ''' <summary>Texts of the form; its captions are left blank.</summary>
    Private NotInheritable Class en
        Public Const Card As String = ""
        ''' <summary>
        ''' SO and Collection give the module and the form's title, while Card is left blank.
        ''' </summary>
        Public Const SO As String = "Ventas"
        Public Const Collection As String = "Descuentos por cobranza"
    End Class

    ''' <summary>
    ''' The form's states are kept as text, and any comparison against them must match NORMAL,
    ''' AGREGAR or MODIFICAR exactly, capitals included.
    ''' </summary>
    Private NotInheritable Class Estados_E
        Public Const NORMAL As String = "NORMAL"
        Public Const AGREGAR As String = "AGREGAR"
        Public Const MODIFICAR As String = "MODIFICAR"
    End Class

    ''' <summary>Permissions of the form.</summary>
    Private NotInheritable Class seguridad_e
        ''' <summary>
        ''' Each permission is the DtosCob prefix, a colon and the action, for example DtosCob:Alta
        ''' for adding a discount.
        ''' </summary>
        Public Const PUEDEALTAST As String = "DtosCob:Alta"
        Public Const PUEDEMODST As String = "DtosCob:Modificar"
        Public Const PUEDEBAJAST As String = "DtosCob:Baja"
        Public Const PUEDEIMPRIMIRST As String = "DtosCob:Imprimir"
    End Class

End Class

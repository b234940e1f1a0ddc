Partial Public Class FrmIntelliCom

    ''' <summary>
    ''' Columns of ESTILOIMPRESION (the print styles) as the panel and the grid name them, and the
    ''' items of the dialog that picks the voucher a model is made from.
    ''' </summary>
    Private NotInheritable Class Grmodelos
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const NombreObjetoIntelliCom As String = "NOMBRE_"
        Public Const TABLA_ As String = "TABLA_"
        Public Const TIPCOM_ As String = "TIPCOM_"
        Public Const SETASI_ As String = "GENRET_"
        Public Const MAIL_ As String = "TIPIMP_"
        Public Const RPTBIN_ As String = "RPTXML_"
        Public Const CODGRU_ As String = "TIPHOJ_"
        Public Const NroAsi As String = "ORIENT_"
        Public Const TipoCom As String = "TIPOCOM"
        Public Const CodGru As String = "TIPHOJ_"
        Public Const Visible As String = "TIPCOM_"
        Public Const NuevoNro As String = "Número del nuevo estilo"
    End Class

    ''' <summary>Buttons: the accept bar of the add/edit/delete controls and the form's own.</summary>
    Private NotInheritable Class Grbotoneras
        Public Const Aceptar As String = "Aceptar"
        Public Const Cancelar As String = "Cancelar"
        Public Const Atras As String = "GENERAR"
        Public Const PreviewGeneral As String = "VISTA_GENERAL"
        Public Const Imprimir As String = "IMPRIMIR"
        Public Const Preview As String = "VISTA"
        Public Const Modelo As String = "MODELO"
        Public Const Nuevo As String = "NUEVO"
    End Class

    Private NotInheritable Class GrupoBotonera
        Public Const Informes As String = "Informes"
        Public Const Aceptar_Cancelar As String = "Edición"
    End Class

    Private NotInheritable Class Pool
        Public Const pGenReport As String = "Vista previa"
        Public Const pCancelar As String = "Generar modelo"
    End Class

    ''' <summary>Key of a lookup item's table and the value a model number must not have.</summary>
    Private NotInheritable Class Grbenerales
        Public Const NOMBRE_CAMPO As String = "Tabla"
    End Class

    Private NotInheritable Class Verificadores
        Public Const CERO As String = "0"
    End Class

    ''' <summary>Columns and pieces of the conditions the styles and vouchers are read with.</summary>
    Private NotInheritable Class Campos
        Public Const CodEmp_ As String = "NUMERO_"
        Public Const TipCom_ As String = "TIPO_ = "
        Public Const Comentario_ As String = "NOMBRE_"
    End Class

    Private NotInheritable Class Op
        Public Const Mayor As String = " > "
    End Class

    Private NotInheritable Class OpC
        Public Const OpY As String = ""
        Public Const OpcionComunA As String = ""
    End Class

    Private NotInheritable Class Titulos
        Public Const cCodEmp As String = "Número"
    End Class

    ''' <summary>The tables a print style is for (ESTILOIMPRESION.TABLA_).</summary>
    Private NotInheritable Class TablasSabio
        Public Const OrdenesCompra As String = "ORDENESCOMPRA"
        Public Const Facturas_ As String = "FACTURAS"
        Public Const asientos As String = "ASIENTOS"
        Public Const RecuIno As String = "RECIBOS"
    End Class

End Class

Namespace Global.Comunes

    ''' <summary>Empty value of the filters and lookups.</summary>
    Public NotInheritable Class Valores
        Public Const NONE As String = ""
        ' Kind of a voucher, in the name of its menu picture.
        Public Const CONTABLE As String = "C"
        Public Const NO_CONTABLE As String = "N"
    End Class

    ''' <summary>Modules (libraries) a form reports in its status bar.</summary>
    Public NotInheritable Class eLibrerias
        Public Const Ventas As String = "Ventas"
    End Class

    ''' <summary>Page names and empty titles of the turn screens.</summary>
    Public NotInheritable Class eLenguajes
        Public Const SinTitulo As String = ""
        Public Const SoloEspañol As String = "es-AR"
    End Class

    ''' <summary>Names of the buttons of an edit bar (the presets of BaseForms.Botonera) and the report's footer.</summary>
    Public NotInheritable Class clsGeneral
        Public Const ModoLimpiarTODOS_ As String = "Nuevo"
        Public Const ModoEditar As String = "Editar"
        Public Const ModoEliminar As String = "Borrar"
        Public Const ModoImprimir As String = "Imprimir"
        Public Const ModoUltimo As String = "Copiar"
        Public Const ModoAceptar As String = "Aceptar"
        Public Const ModoCancelar As String = "Cancelar"
        Public Const ModoSalir As String = "Salir"
        Public Const ImpresoPor As String = " - Impreso por: "
    End Class

    ''' <summary>Use cases (permissions) named by the forms.</summary>
    Public NotInheritable Class CasosUsos
        Public Const Vendedor As String = "Vendedor"
    End Class

    Public NotInheritable Class Objetos
        Public Const Avisos As String = "Avisos"
        Public Const Salir_Nombre As String = "Salir"
    End Class

    Public NotInheritable Class Mensajes
        Public Const DGControlsInfoClick As String = "MelvaZa"
        Public Const No_Ahy_Datapara_Exportar As String = "No hay datos para exportar."
        Public Const No_Elegio_Registros As String = "No eligió registros."
        Public Const NoHayDataCriterios As String = "No hay datos para los criterios indicados."
        Public Const NoSeGraboElRegistro As String = "No se grabó el registro."
        Public Const T_Bor_Reg As String = "¿Borra la negociación "
        Public Const DeArticulo As String = " del artículo "
        Public Const PM As String = "?"
        Public Const Bor_NegocyNegoSpClie As String = "Borrar"
        Public Const Regobtenidos As String = "Registros obtenidos: "
    End Class

    ''' <summary>
    ''' The common functions as members of the namespace, as some forms call them
    ''' (Comunes.NNString and the like): each one is FuncionesComunes' own.
    ''' </summary>
    <HideModuleName()>
    Public Module FuncionesDelEspacio
        Public Function NNString(valor As Object) As String
            Return FuncionesComunes.NNString(valor)
        End Function
        Public Function NNInt32(valor As Object) As Integer
            Return FuncionesComunes.NNInt32(valor)
        End Function
        Public Function NNDecimal(valor As Object) As Decimal
            Return FuncionesComunes.NNDecimal(valor)
        End Function
        Public Function Trim(valor As String) As String
            Return FuncionesComunes.Trim(valor)
        End Function
    End Module

End Namespace

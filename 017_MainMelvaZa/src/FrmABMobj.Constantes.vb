Partial Public Class FrmABMobj
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' The states of the CRUD (Crud1.Estado keeps them as text): browsing, adding, editing and
    ''' deleting, with the values of the panel states they stand for.
    ''' </summary>
    Private NotInheritable Class TiposDeABM
        Public Const SinEditarNiConsultar As String = "10"
        Public Const SoloEdicion As String = "20"
        Public Const AltaEnEdicion As String = "30"
        Public Const SoloBaja As String = "40"
    End Class

    ''' <summary>Keys of the parameters of a lookup field (DataItem.Parametros).</summary>
    Private NotInheritable Class Param
        Public Const Tabla As String = BaseForms.DataItem.kEtiquetaTabla
        Public Const Campo As String = BaseForms.DataItem.kEtiquetaCampo
    End Class

End Class

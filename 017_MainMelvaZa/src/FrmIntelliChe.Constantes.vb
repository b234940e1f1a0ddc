Partial Public Class FrmIntelliChe

    ' States of the CRUD.
    Private Const C_Leer As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eConsulta
    ''' <summary>
    ''' Each constant only aliases a BaseForms.EstadosPanel member, so changing one here changes the
    ''' state that every use of that name sets or tests.
    ''' </summary>
    Private Const C_Agregar As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eAgregando
    Private Const C_Modificar As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eEditable
    Private Const C_Borrar As BaseForms.EstadosPanel = BaseForms.EstadosPanel.eEliminar

    ' Buttons.
    Private Const C_Aceptar As String = "Aceptar"
    Private Const C_Cancelar As String = "Cancelar"
    ''' <summary>
    ''' Being plain strings, these three keys match only text that is identical character for
    ''' character, including the ñ and the capitalization.
    ''' </summary>
    Private Const C_Diseño As String = "Diseño"
    Private Const C_BorrarDiseño As String = "BorrarDiseño"
    Private Const C_ResetDiseño As String = "ResetDiseño"
    Private Const C_Previsualizar As String = "Previsualizar"
    Private Const C_Duplicar As String = "Duplicar"

    ''' <summary>Table of the report's data.</summary>
    Private Const EDT_DATOS As String = "DATOS"
    Private Const T_Advertencia As String = "Advertencia"
    Private Const T_Agregar As String = "Agregar"
    Private Const M_0050 As String = "Chequeras"

End Class

Partial Class FrmMigrar
    Inherits BaseForms.FrmBase

    ''' <summary>The tool bar's run button, as the bar reads it: the one of ConstantesComunes.</summary>
    Private NotInheritable Class Constantes
        Public Const C_TOOL_Ejecutar As String = Comunes.ConstantesComunes.C_TOOL_Ejecutar
        Public Const C_STR_TOOL_Ejecutar As String = Comunes.ConstantesComunes.C_STR_TOOL_Ejecutar
    End Class

End Class

' Turns an exception into either a user message or a log entry. ProcesarExcepciones walks the
' chain of inner exceptions and, at the first data-related link, shows a fixed message and stops.
' Otherwise it shows the raw message only when a debugger is attached, and in normal runs it only
' writes to the log. MostrarError always shows the caller's text with the exception's messages,
' and EnPorting shows a fixed notice.
Imports Comunes.FuncionesComunes

Namespace BaseForms
Public Class Excepciones

    Public Shared Sub ProcesarExcepciones(ByVal ex As Exception, Optional ByVal donde As String = "", Optional ByVal descri As String = "", Optional ByRef Ent As SylaVel.Entorno = Nothing)
        Dim e As Exception = ex
        ' The outer exception is tested first, then each inner one in turn. The first link whose
        ' Source is "System.Data" or whose type name contains "SqlException" decides which message
        ' is shown.
        Do While e IsNot Nothing
            If e.Source = "System.Data" Then
                FrmBase.MsgBox("Lo sentimos, no es posible guardar la información. Verifique los datos ingresados e intente de nuevo.", MsgBoxStyle.Critical, "No es posible guardar la información", "Error técnico", "", 0, False)
                Exit Sub
            ElseIf e.GetType().ToString().Contains("SqlException") Then
                FrmBase.MsgBox("Se ha producido una infracción de clave primaria, clave externa, restricción o regla de acceso a errores de red no se pudo acceder a una parte del archivo.", MsgBoxStyle.Critical, "Error técnico", "Error técnico", "", 0, False)
                Exit Sub
            End If
            e = e.InnerException
        Loop

        ' Only the outer message and one level of inner message are shown here. Deeper inner
        ' exceptions are left out.
        If System.Diagnostics.Debugger.IsAttached Then
            If ex.InnerException IsNot Nothing Then
                FrmBase.MsgBox(ex.Message & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Information, "Error técnico", "Error técnico", "", 0, False)
            Else
                FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "Error técnico", "Error técnico", "", 0, False)
            End If
        Else
            ' donde and descri are joined with no separator, so "Guardar" and "Cliente" are logged
            ' as "GuardarCliente".
            WriteLog(ex, donde & "" & descri)
        End If
    End Sub

    Public Shared Sub MostrarError(ByVal pszMensaje As String, Optional ByVal ex As Exception = Nothing)
        Dim pszBase As String = ""

        If (ex IsNot Nothing) Then
            pszBase = ex.Message
            ' With ex Nothing, pszBase stays empty and the shown text is pszMensaje followed by a
            ' bare line break.
            If Not ex.InnerException Is Nothing Then pszBase &= vbCrLf & ex.InnerException.Message
        End If

        FrmBase.MsgBox(pszMensaje & vbCrLf & pszBase, MsgBoxStyle.Critical, "Error técnico", "Error técnico", "", 0, False)


    End Sub

    Public Shared Sub EnPorting()
        FrmBase.MsgBox("En porting", MsgBoxStyle.Information, "Error técnico", "Error técnico", "", 0, False)
    End Sub

End Class
End Namespace

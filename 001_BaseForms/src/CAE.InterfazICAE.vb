Imports BE_Comprobantes
Namespace BaseForms
''' <summary>
''' The ICAE members that the business helpers call in another form than this class writes them:
''' each one hands on to the existing method.
''' </summary>
Partial Public Class CAE

    ''' <summary>
    ''' Each I_ method is Private and bound with Implements, so it can be called only through an
    ''' ICAE reference, while the class's own method keeps its name and signature.
    ''' </summary>
    Private Function I_GetCodCompro(sCom As String, sLetra As String) As Short Implements ICAE.GetCodCompro
        Return GetCodCompro(sCom, sLetra)
    End Function

    ''' <summary>
    ''' SolicitarCAEA contacts no service: it always raises HayError naming the current Servicio and
    ''' returns False.
    ''' </summary>
    Private Function I_SolicitarCAEA() As Boolean Implements ICAE.SolicitarCAEA
        RaiseEvent HayError("CAEA", "El servicio " & Servicio.ToString & " no tiene cliente para FECAEASolicitar")
        Return False
    End Function

    ''' <summary>
    ''' strErr is passed ByRef through to the inner method, so any message set there reaches the
    ''' interface caller.
    ''' </summary>
    Private Function I_ValidarInscripcionPersona(cuitPersona As Long, ByRef strErr As String) As CUENTAS Implements ICAE.ValidarInscripcionPersona
        Return ValidarInscripcionPersona(cuitPersona, strErr)
    End Function

    Private Function I_WSLSP_ConsultaCompro(ptoVta As Short, nro As Integer, codCom As Short) As String Implements ICAE.WSLSP_ConsultaCompro
        Return WSLSP_ConsultaCompro(ptoVta, nro, codCom)
    End Function

    Private Function I_WSLSP_SendAjusteDeCredito() As Boolean Implements ICAE.WSLSP_SendAjusteDeCredito
        Return WSLSP_SendAjusteDeCredito()
    End Function

    Private Function I_WSLSP_SendAjusteDeCreditoAvicola() As Boolean Implements ICAE.WSLSP_SendAjusteDeCreditoAvicola
        Return WSLSP_SendAjusteDeCreditoAvicola()
    End Function

    Private Function I_WSREMCARNE_ConsultaCompro(ptoVta As Short, nro As Integer, codCom As Short, cuit As Long, dtArt As DataTable, cuitEmisor As Long, cuitReceptor As Long) As String Implements ICAE.WSREMCARNE_ConsultaCompro
        Return WSREMCARNE_ConsultaCompro(ptoVta, nro, codCom, cuitEmisor, dtArt)
    End Function

    Private Function I_WSREMCARNE_ConsultaRecibidos(cuitEmisor As Long, desde As Date, hasta As Date, nroPag As Integer, estado As Integer, dtRem As DataTable) As String Implements ICAE.WSREMCARNE_ConsultaRecibidos
        Return WSREMCARNE_ConsultaRecibidos(cuitEmisor, desde, hasta, nroPag, estado, dtRem)
    End Function

    ''' <summary>
    ''' ok is passed ByRef straight through, so the caller sees the flag set by the inner method
    ''' along with the returned text.
    ''' </summary>
    Private Function I_WSREMCARNE_RegistrarRecepcion(codRemito As Long, estado As String, ByRef ok As Boolean) As String Implements ICAE.WSREMCARNE_RegistrarRecepcion
        Return WSREMCARNE_RegistrarRecepcion(codRemito, estado, ok)
    End Function

End Class
End Namespace

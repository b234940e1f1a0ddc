Imports Comunes.clsUtiles
Imports System.Management
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports HasarLibreriaFiscal3561
Imports BE_Comprobantes
Imports SylaVel
Imports BaseForms.AFIP_CORTES_REMITOS
Imports Newtonsoft.Json
Imports System.Net.Security
Imports System.Net

Namespace BaseForms
Partial Public Class CAE : Implements BE_Comprobantes.ICAE

#Region "WSREMCARNE y WSPCI"
   ''' <summary>
   ''' Lists every meat group with its meat types indented beneath it and copies each type into
   ''' AFIP_CORTES_REMITOS, so the returned text is a report and the table update happens in the
   ''' same pass. One consultarTiposCarne call is made per group, so the request count grows with
   ''' the number of groups. Any exception returns only its message, but types saved before the
   ''' failure stay saved.
   ''' </summary>
   Function WSREMCARNE_GetGruposCarne() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetGruposCarne" & vbCrLf
         ' StrTokenAut, StrSignAut and UrlService are read only after ConectoConsultas has run
         ' with the disk serial number, the same order every query here follows.
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         ' The validation callback is set on ServicePointManager, which is process-wide, so it
         ' stays in force for later HTTPS calls from any code in the process.
         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         ' A request may block up to 300000 ms; on expiry the exception lands in the Catch and its
         ' message becomes the whole result.
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarGruposCarneReturnType = LiquidacionService.consultarGruposCarne(authRequest)
         ' Format errors are listed before the groups; each array may be Nothing and is then
         ' skipped without adding a line.
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayGruposCarne IsNot Nothing Then
            For Each itmGrupo In Resultado.arrayGruposCarne
               strSalida &= itmGrupo.codigo & " - " & itmGrupo.descripcion & vbCrLf
               ' The same authRequest is reused for every group's type query, so all calls share
               ' one token and sign.
               Dim ResultadoTipos As WSREMCARNE.ConsultarTiposCarneReturnType = LiquidacionService.consultarTiposCarne(authRequest, itmGrupo.codigo)
               If ResultadoTipos.arrayErroresFormato IsNot Nothing Then
                  For Each itmErr In ResultadoTipos.arrayErroresFormato
                     strSalida &= vbTab & itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
                  Next
               End If
               If ResultadoTipos.arrayErrores IsNot Nothing Then
                  For Each itmErr In ResultadoTipos.arrayErrores
                     strSalida &= vbTab & itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
                  Next
               End If
               If ResultadoTipos.arrayTiposCarne IsNot Nothing Then
                  For Each itmTipo In ResultadoTipos.arrayTiposCarne
                     strSalida &= vbTab & itmTipo.codigo & " - " & itmTipo.descripcion & vbCrLf
                     ' A new record is built per type so no values carry over between types.
                     ' Validar on the code decides between Modificar, which rewrites only the
                     ' description, and Agregar. A code returned twice with different descriptions
                     ' ends with the later description.
                     Dim red As New AFIP_CORTES_REMITOS(EN)
                     red.CODIGO_ = itmTipo.codigo
                     If red.Validar Then
                        red.DESCRI_ = itmTipo.descripcion
                        red.Modificar()
                     Else
                        red.DESCRI_ = itmTipo.descripcion
                        red.Agregar()

                     End If
                  Next
               End If
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Returns the province list as code-description lines under a header line; unlike the group
   ''' query, it also lists arrayErrores and writes nothing to the database.
   ''' </summary>
   Function WSREMCARNE_GetProvincias() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetProvincias" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarProvinciasReturnType = LiquidacionService.consultarProvincias(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         ' Service errors follow format errors, so the text shows both kinds before any province.
         If Resultado.arrayErrores IsNot Nothing Then
            For Each itmErr In Resultado.arrayErrores
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayProvincias IsNot Nothing Then
            For Each itm In Resultado.arrayProvincias
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Same pattern as the province query, for points of emission: format errors, service errors,
   ''' then one line per point, with no database writes.
   ''' </summary>
   Function WSREMCARNE_GetPtosEmision() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetPtosEmision" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarPuntosEmisionReturnType = LiquidacionService.consultarPuntosEmision(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayErrores IsNot Nothing Then
            For Each itmErr In Resultado.arrayErrores
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayPuntosEmision IsNot Nothing Then
            For Each itm In Resultado.arrayPuntosEmision
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' The text holds format errors followed by one code-description line per issuer category.
   ''' </summary>
   Function WSREMCARNE_GetCategoriaEmisor() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetCategoriaEmisor" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarCategoriasEmisorReturnType = LiquidacionService.consultarTiposCategoriaEmisor(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayCategoriasEmisor IsNot Nothing Then
            For Each itm In Resultado.arrayCategoriasEmisor
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Works like the issuer-category query for receiver categories: format errors first, then one
   ''' line per category.
   ''' </summary>
   Function WSREMCARNE_GetCategoriaReceptor() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetCategoriaEmisor" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarCategoriasReceptorReturnType = LiquidacionService.consultarTiposCategoriaReceptor(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayCategoriasReceptor IsNot Nothing Then
            For Each itm In Resultado.arrayCategoriasReceptor
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Lists voucher types the same way; any failure, including a timeout, returns only the
   ''' exception message with no header.
   ''' </summary>
   Function WSREMCARNE_GetTiposComp() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetTiposComp" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarTiposComprobanteReturnType = LiquidacionService.consultarTiposComprobante(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayTiposComprobante IsNot Nothing Then
            For Each itm In Resultado.arrayTiposComprobante
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Lists contingency types; an absent list leaves only the header line.
   ''' </summary>
   Function WSREMCARNE_GetTiposContingencia() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetTiposContingencia" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarTiposContingenciaReturnType = LiquidacionService.consultarTiposContingencia(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayTiposContingencia IsNot Nothing Then
            For Each itm In Resultado.arrayTiposContingencia
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Lists state types as code-description lines after any format errors.
   ''' </summary>
   Function WSREMCARNE_GetEstados() As String
      Try
         Dim strSalida As String = "WSREMCARNE_GetEstados" & vbCrLf
         Dim s As String = SEGURIDAD.NUMERO_SERIE_DISCO
         ConectoConsultas(s)
         Dim LiquidacionService As New WSREMCARNE.RemCarneService
         LiquidacionService.Url = UrlService
         Dim authRequest As New WSREMCARNE.AuthRequestType
         authRequest.token = StrTokenAut
         authRequest.sign = StrSignAut
         authRequest.cuitRepresentada = CUIT

         System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
         LiquidacionService.Timeout = 300000
         Dim Resultado As WSREMCARNE.ConsultarTiposEstadoReturnType = LiquidacionService.consultarTiposEstado(authRequest)
         If Resultado.arrayErroresFormato IsNot Nothing Then
            For Each itmErr In Resultado.arrayErroresFormato
               strSalida &= itmErr.codigo & " - " & itmErr.descripcion & vbCrLf
            Next
         End If
         If Resultado.arrayTiposEstado IsNot Nothing Then
            For Each itm In Resultado.arrayTiposEstado
               strSalida &= itm.codigo & " - " & itm.descripcion & vbCrLf
            Next
         End If

         Return strSalida
      Catch ex As Exception
         Return ex.Message
      End Try

   End Function
   Sub WSPCI_Dummy() Implements ICAE.WSPCI_Dummy
   End Sub
   ''' <summary>
   ''' The error text goes into a local that is discarded, so this overload's caller sees only a
   ''' CUENTAS, Nothing or a rethrown exception.
   ''' </summary>
   Function WSPCI_ConsultarPersona(ByVal CUITPersona As Long) As CUENTAS
      Dim strErr As String = "ERROR:"
      Return WSPCI_ConsultarPersona(CUITPersona, strErr)
   End Function
   ''' <summary>
   ''' Fetches a person's registration from the WSPCI service and maps it into a new CUENTAS. strErr
   ''' starts as "ERROR:" and also serves as the failure flag: a handled problem changes it and the
   ''' method returns Nothing, while an exception that leaves it unchanged is rethrown. On success
   ''' it still reads "ERROR:", so callers must test the return value, not strErr.
   ''' </summary>
   Function WSPCI_ConsultarPersona(ByVal CUITPersona As Long, ByRef strErr As String) As CUENTAS
      strErr = "ERROR:"
      ' Token and sign come from objTicketRespuesta rather than StrTokenAut and StrSignAut, and
      ' neither ConectoConsultas nor the certificate callback runs here, so a ticket must already
      ' be loaded and whatever callback was set last applies.
      Dim PersonaService As New BaseForms.WSPCI.PersonaServiceA5
      PersonaService.Url = UrlService
      PersonaService.Timeout = 300000
      Dim Resultado As New CUENTAS(EN)
      Try
         Dim objRespuesta As WSPCI.personaReturn
         ' When EsDelegadoASeldetia is set, a fixed represented CUIT is sent in place of Me.CUIT;
         ' the queried person is CUITPersona in both branches.
         If EsDelegadoASeldetia Then
            objRespuesta = PersonaService.getPersona(objTicketRespuesta.Token, objTicketRespuesta.Sign, "20111111119", CUITPersona)
         Else
            objRespuesta = PersonaService.getPersona(objTicketRespuesta.Token, objTicketRespuesta.Sign, Me.CUIT, CUITPersona)
         End If

         Dim datos_adic As WSPCI.datosGenerales = objRespuesta.datosGenerales
         Dim Datos_Monotributo As WSPCI.datosMonotributo = objRespuesta.datosMonotributo
         Dim Datos_RegimenGeneral As WSPCI.datosRegimenGeneral = objRespuesta.datosRegimenGeneral
         Dim Error_Contancia As WSPCI.errorConstancia = objRespuesta.errorConstancia
         Dim error_Monotributo As WSPCI.errorMonotributo = objRespuesta.errorMonotributo
         Dim Error_RegimenGeneral As WSPCI.errorRegimenGeneral = objRespuesta.errorRegimenGeneral
         ' The three error sections are checked in order and the first one present throws, so
         ' texts from later sections are never added. For example, two constancy errors leave
         ' strErr as "ERROR:" followed by each text on its own line.
         If Error_Contancia IsNot Nothing Then
            For Each itmstr In Error_Contancia.error
               strErr &= vbCrLf & itmstr
            Next
            Throw New Exception(strErr)
         End If
         If error_Monotributo IsNot Nothing Then
            For Each itmstr In error_Monotributo.error
               strErr &= vbCrLf & itmstr
            Next
            Throw New Exception(strErr)
         End If
         If Error_RegimenGeneral IsNot Nothing Then
            For Each itmstr In Error_RegimenGeneral.error
               strErr &= vbCrLf & itmstr
            Next
            Throw New Exception(strErr)
         End If
         Resultado = New CUENTAS(EN)
         If datos_adic IsNot Nothing Then
            ' An extinct key replaces strErr instead of appending to it, so the Catch returns
            ' Nothing with only that text.
            If datos_adic.estadoClave = "EXTINTA" Then
               strErr = "EXTINTA DE LA AFIP."
               Throw New Exception(strErr)
            End If
            ' The company name is used when present; otherwise apellido and nombre, each
            ' uppercased, are joined by one space.
            If datos_adic.razonSocial IsNot Nothing Then
               Resultado.NOMBRE_ = datos_adic.razonSocial.ToUpper
            Else
               Resultado.NOMBRE_ = datos_adic.apellido.ToUpper & " " & datos_adic.nombre.ToUpper
            End If

            Resultado.DOMICI_ = datos_adic.domicilioFiscal.direccion
            Resultado.CODPOS_ = datos_adic.domicilioFiscal.codPostal
         End If
         ' REGIVA_ is 6 when a monotributo section exists and 1 for a general-regime section only
         ' when there is no monotributo section. With neither section it stays 0 and becomes 3
         ' below. A person with both sections ends with 6.
         If Datos_Monotributo IsNot Nothing Then Resultado.REGIVA_ = 6
         If Datos_RegimenGeneral IsNot Nothing Then
            If Datos_Monotributo Is Nothing Then
               Resultado.REGIVA_ = 1
            End If
            ' Activities, taxes and regimes are appended to TEXTO1_, TEXTO2_ and OBSERV_, each
            ' entry preceded by a line break, so a filled field starts with vbCrLf; blank regime
            ' descriptions are skipped.
            If Datos_RegimenGeneral.actividad IsNot Nothing Then
               For Each itm In Datos_RegimenGeneral.actividad
                  Resultado.TEXTO1_ &= vbCrLf & itm.descripcionActividad
               Next
            End If
            If Datos_RegimenGeneral.impuesto IsNot Nothing Then
               For Each itm In Datos_RegimenGeneral.impuesto
                  Resultado.TEXTO2_ &= vbCrLf & itm.descripcionImpuesto
               Next
            End If
            If Datos_RegimenGeneral.regimen IsNot Nothing Then
               For Each itm In Datos_RegimenGeneral.regimen
                  If itm.descripcionRegimen <> "" Then
                     Resultado.OBSERV_ &= vbCrLf & itm.descripcionRegimen
                  End If
               Next
            End If

         End If
         If Resultado.REGIVA_ = 0 Then
            Resultado.REGIVA_ = 3
         End If
         ' Uppercase Ñ becomes N in the name and address; lowercase ñ is left as is, and only the
         ' name has been uppercased at this point.
         Resultado.NOMBRE_ = Resultado.NOMBRE_.Replace("Ñ", "N")
         Resultado.DOMICI_ = Resultado.DOMICI_.Replace("Ñ", "N")
      Catch ex As Exception
         ' Timeouts are recognised by message text, by an exact match or a substring, and put a
         ' retry message in strErr, so the method returns Nothing instead of throwing.
         If ex.Message = "La operación se ha agotado" OrElse ex.Message.Contains("Se superó el tiempo") Then
            strErr = "La AFIP tuvo problemas de conectividad para resolver la petición, Espere unos segundos y vuelva a intentarlo."
         End If
         ' An UNAUTHORIZED message returns Nothing at once, with the authorization text in strErr.
         If ex.Message = "UNAUTHORIZED" Then
            strErr = "Su certificado no está autorizado para utilizar este servicio, solicite desde el sistema se habilite este servicio y espere unas horas a que sea autorizado."
            Return Nothing
         End If
         ' Any exception whose handling left strErr at its initial value is rethrown, including
         ' failures before the service answers, such as a network error with another message.
         If strErr <> "ERROR:" Then
            Return Nothing
         Else
            Throw ex
         End If
      End Try

      Return Resultado
   End Function
#End Region
End Class
End Namespace

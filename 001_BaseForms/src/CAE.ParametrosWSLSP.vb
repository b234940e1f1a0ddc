' Queries a livestock-settlement web service for catalog lists (taxes, cuts, breeds, categories)
' and flattens each reply into one delimited text string, with any failure returned as its
' exception message instead. Each query method builds an authenticated client from the instance's
' URL, CUIT, token and sign, and first calls ConectoConsultas on its result string. The cuts query
' also writes every code and description it receives into the AFIP_CORTES table. Separately,
' LastPDF and the SePuedeAjustar checks read the last stored responses, RespLSP and
' RespLSPAvicola, and compare their CAE with CCon.Cab.NROCAE_ before reporting the service's
' figures.
Imports System.Math
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.IO.Compression
Imports ComponentFactory.Krypton.Toolkit
Imports BE_Comprobantes
Imports Comunes
Imports SylaVel
Imports Newtonsoft.Json
Namespace BaseForms
Partial Public Class CAE
    Implements ICAE


#Region "WSLSP"
    ''' <summary>
    ''' Returns the tax catalog as text in three groups: the general list, then the porcine list,
    ''' then the poultry list. Each group opens with a fixed prefix and is closed by an extra "/-~"
    ''' separator.
    ''' </summary>
    Public Function WSLSP_GetTributos() As String
        Try
            Dim retval As String = "[SEF2D0C7AHJP5677EWQSE46F"
            ' Runs before the instance's UrlService, CUIT, StrTokenAut and StrSignAut are read for
            ' the request, and receives the string that will become the result.
            Me.ConectoConsultas(retval)
            Dim WS As New WSLSP.LspService
            WS.Url = Me.UrlService
            Dim oAuth As New WSLSP.Auth
            oAuth.cuit = Me.CUIT
            oAuth.token = Me.StrTokenAut
            oAuth.sign = Me.StrSignAut
            ' This callback is a static ServicePointManager setting, so it replaces certificate
            ' validation for every later HTTPS request in the process, not only this client.
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            ' The timeout is in milliseconds, so 300000 allows five minutes before the call throws
            ' and the Catch returns the message.
            WS.Timeout = 300000
            Dim Resp As WSLSP.ConsultarTributosRespuesta = WS.consultarTributos(oAuth)
            ' Metadata adds "date,target:time" and then "target=server/-~". For example, a reply
            ' from server S appends the short date, ",target:", the short time, "target=S" and
            ' "/-~".
            If Not Resp.metadata Is Nothing Then
                retval &= Resp.metadata.fechaHora.ToShortDateString & ",target:" & Resp.metadata.fechaHora.ToShortTimeString
                retval &= "target=" & Resp.metadata.servidor & "/-~"
            End If
            ' Service errors are written in the same "code target! description /-~" form as the
            ' data. A caller can only tell them apart by their position, before the first catalog
            ' list.
            If Not Resp.errores Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.errores
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            ' Each entry appends its code, "target!", its description and "/-~". A tax with code 5
            ' and description X adds "5target!X/-~". When a list is Nothing, nothing is written
            ' for it, but its group prefix and separator are still added below.
            If Not Resp.tributo Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.tributo
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            retval &= "/-~"
            retval &= "[SEF2D0C7AHJP5677EYP"
            If Not Resp.tributoPorcino Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.tributoPorcino
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            retval &= "/-~"
            retval &= "[SEF2D0C7AHJP5677EYQ6"
            If Not Resp.tributoAvicola Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.tributoAvicola
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            Return retval
        Catch ex As Exception
            ' Any exception, including a timeout or a failed authentication call, becomes a plain
            ' message string with none of the prefixes. This is the same return type as a
            ' successful reply.
            Return (ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Builds the same kind of text as the tax query for general and porcine cuts. It also inserts
    ''' or updates each cut in AFIP_CORTES, keyed by its code.
    ''' </summary>
    Public Function WSLSP_GetCortes() As String
        Try
            Dim retval As String = "[SEF2D0C7AHJP5677EYQ5"
            Me.ConectoConsultas(retval)
            Dim WS As New WSLSP.LspService
            WS.Url = Me.UrlService
            Dim oAuth As New WSLSP.Auth
            oAuth.cuit = Me.CUIT
            oAuth.token = Me.StrTokenAut
            oAuth.sign = Me.StrSignAut
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            WS.Timeout = 300000
            Dim Resp As WSLSP.ConsultarCortesRespuesta = WS.consultarCortes(oAuth)
            If Not Resp.metadata Is Nothing Then
                retval &= Resp.metadata.fechaHora.ToShortDateString & ",target:" & Resp.metadata.fechaHora.ToShortTimeString
                retval &= "target=" & Resp.metadata.servidor & "/-~"
            End If
            If Not Resp.errores Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.errores
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            If Not Resp.corte Is Nothing Then
                ' A single table object is reused for every entry in the list. CODIGO_ and DESCRI_
                ' are overwritten on each pass before the row is saved.
                Dim oCorte As New AFIP_CORTES(EN)
                For Each c As WSLSP.CodigoDescripcion In Resp.corte
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                    oCorte.CODIGO_ = c.codigo
                    ' Validar is checked with only CODIGO_ set, so the lookup is by code. Per the
                    ' existing comments, a true result leads to Modificar and false leads to
                    ' Agregar. Running the query twice therefore updates rows instead of
                    ' duplicating them.
                    If CType(oCorte, Tabla).Validar() Then
                        ' ya existe la actualizo
                        oCorte.DESCRI_ = c.descripcion
                        CType(oCorte, Tabla).Modificar()
                    Else
                        ' no existe la cargo
                        oCorte.DESCRI_ = c.descripcion
                        CType(oCorte, Tabla).Agregar()
                    End If
                Next
            End If
            ' Unlike the tax and category queries, no closing separator follows the porcine group
            ' here.
            retval &= "/-~"
            retval &= "[SEF2D0C7AHJP5677EYP"
            If Not Resp.cortePorcino Is Nothing Then
                Dim oCorte As New AFIP_CORTES(EN)
                For Each c As WSLSP.CodigoDescripcion In Resp.cortePorcino
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                    oCorte.CODIGO_ = c.codigo
                    If CType(oCorte, Tabla).Validar() Then
                        ' ya existe la actualizo
                        oCorte.DESCRI_ = c.descripcion
                        CType(oCorte, Tabla).Modificar()
                    Else
                        ' no existe la cargo
                        oCorte.DESCRI_ = c.descripcion
                        CType(oCorte, Tabla).Agregar()
                    End If
                Next
            End If
            Return retval
        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns general and porcine breeds, using the same prefix, separator and error layout as the
    ''' tax query. Nothing is written to the database.
    ''' </summary>
    Public Function WSLSP_GetRazas() As String
        Try
            Dim retval As String = "[SEF2D0C7AHJP5677EX-"
            Me.ConectoConsultas(retval)
            Dim WS As New WSLSP.LspService
            WS.Url = Me.UrlService
            Dim oAuth As New WSLSP.Auth
            oAuth.cuit = Me.CUIT
            oAuth.token = Me.StrTokenAut
            oAuth.sign = Me.StrSignAut
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            WS.Timeout = 300000
            Dim Resp As WSLSP.ConsultarRazasRespuesta = WS.consultarRazas(oAuth)
            If Not Resp.metadata Is Nothing Then
                retval &= Resp.metadata.fechaHora.ToShortDateString & ",target:" & Resp.metadata.fechaHora.ToShortTimeString
                retval &= "target=" & Resp.metadata.servidor & "/-~"
            End If
            If Not Resp.errores Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.errores
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            If Not Resp.raza Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.raza
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            retval &= "/-~"
            retval &= "[SEF2D0C7AHJP5677EYP"
            If Not Resp.razaPorcina Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.razaPorcina
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            Return retval
        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns categories in three groups: general, porcine and poultry. Each group is appended in
    ''' the same code/description form as the other catalog queries.
    ''' </summary>
    Public Function WSLSP_GetCategorias() As String
        Try
            Dim retval As String = "[SEF2D0C7AHJP5677EY0X"
            Me.ConectoConsultas(retval)
            Dim WS As New WSLSP.LspService
            WS.Url = Me.UrlService
            Dim oAuth As New WSLSP.Auth
            oAuth.cuit = Me.CUIT
            oAuth.token = Me.StrTokenAut
            oAuth.sign = Me.StrSignAut
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            WS.Timeout = 300000
            Dim Resp As WSLSP.ConsultarCategoriasRespuesta = WS.consultarCategorias(oAuth)
            If Not Resp.metadata Is Nothing Then
                retval &= Resp.metadata.fechaHora.ToShortDateString & ",target:" & Resp.metadata.fechaHora.ToShortTimeString
                retval &= "target=" & Resp.metadata.servidor & "/-~"
            End If
            If Not Resp.errores Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.errores
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            If Not Resp.categoria Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.categoria
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            retval &= "/-~"
            retval &= "[SEF2D0C7AHJP5677EYP"
            If Not Resp.categoriaPorcina Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.categoriaPorcina
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            retval &= "/-~"
            retval &= "[SEF2D0C7AHJP5677EY3|"
            If Not Resp.categoriaAvicola Is Nothing Then
                For Each c As WSLSP.CodigoDescripcion In Resp.categoriaAvicola
                    retval &= c.codigo & "target!" & c.descripcion & "/-~"
                Next
            End If
            Return retval
        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Prefers the PDF from the general response and falls back to the poultry one. It returns
    ''' Nothing when neither response, or neither PDF, is present.
    ''' </summary>
    Public ReadOnly Property LastPDF As Byte() Implements ICAE.LastPDF
        Get
            If RespLSP IsNot Nothing AndAlso RespLSP.pdf IsNot Nothing Then
                Return RespLSP.pdf
            ElseIf RespLSPAvicola IsNot Nothing AndAlso RespLSPAvicola.pdf IsNot Nothing Then
                Return RespLSPAvicola.pdf
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Utilizar con sumo cuidado, puede corromper la tabla de comprobantes,
    ''' ya que no permite que este numeracion de pto de venta sea utilizada
    ''' </summary>
    ''' <returns>True o false si el CAE de la respuesta del servicio 
    ''' coincide con el contenido en la base</returns>
    ''' <remarks>Valido con el contenido de la base, ya que puede quedar referenciado
    ''' el cae de una solicitud con un comprobante cuyo CAE no fue impreso y/ o
    ''' no comunicado al cliente y por ende repetido con anterioridad.</remarks>
    Public Function SePuedeAjustarLSP() As Boolean Implements ICAE.SePuedeAjustarLSP
        'forzar el ajuste
        Return SePuedeAjustarLSP("][SE")
    End Function
    ''' <summary>
    ''' Appends diagnostics or the service's invoice data to tex and returns True only when the
    ''' stored response has a header and a CAE equal to CCon.Cab.NROCAE_. When the parameterless
    ''' overload passes a literal here, VB hands over a temporary copy, so the appended text is lost
    ''' and only the Boolean reaches the caller.
    ''' </summary>
    Public Function SePuedeAjustarLSP(ByRef tex As String) As Boolean Implements ICAE.SePuedeAjustarLSP
        If RespLSP Is Nothing Then
            tex &= "[SE&EYFO&"
            Return False
        End If
        ' A response that already carries an ajuste is rejected before the header or CAE is
        ' examined.
        If Not RespLSP.ajuste Is Nothing Then
            tex &= "[SE&EYNO&"
            Return False
        End If
        ' With no header there is no CAE to compare, so the service errors are appended and the
        ' check fails.
        If RespLSP.cabecera Is Nothing Then
            tex &= "[SE&EYMO&"
            If Not RespLSP.errores Is Nothing Then
                For Each er As WSLSP.CodigoDescripcion In RespLSP.errores
                    tex &= er.codigo & "target!" & _
                        er.descripcion & "/-~"
                Next
            End If
            Return False
        End If
        ' Both sides are trimmed before comparing, so "123 " and "123" match. On a mismatch, the
        ' service's CAE is appended after the prefix so the caller can see which value differed.
        If RespLSP.cabecera.cae.ToString.Trim <> CCon.Cab.NROCAE_.Trim Then
            tex &= "[SE&EYBY&" & RespLSP.cabecera.cae.ToString.Trim
            Return False
        End If

        ' al ajustar siempre actualizo el punto de venta y comprobante
        tex &= "[SE&EYP&" & _
            RespLSP.emisor.puntoVenta.ToString & "target!" & RespLSP.emisor.nroComprobante.ToString & "/-~"

        ' De forma "forzada" cargo los datos de AFIP
        tex &= "[SE&EYQ&" & RespLSP.cabecera.fechaProcesoAFIP.ToShortDateString & "/-~"
        ' From this point on, emisor, receptor and resumenTotales are dereferenced without null
        ' checks; the sequence relies on the service returning them whenever a matching header
        ' exists.
        tex &= "[SE&EYR&" & RespLSP.cabecera.cae.ToString & "/-~"
        tex &= "[SE&EYW&" & RespLSP.emisor.razonSocial & "/-~"
        tex &= "[SE&EY6|~" & RespLSP.receptor.nombre & "/-~"
        tex &= "[SE&EY3|~" & RespLSP.resumenTotales.importeBruto.ToString & "/-~"
        tex &= "[SE&EY-|~" & RespLSP.resumenTotales.importeTotalGastos.ToString & "/-~"
        tex &= "[SE&EY5|~" & RespLSP.resumenTotales.importeTotalNeto.ToString & "/-~"

        ' OK
        Return True
    End Function

    ''' <summary>
    ''' Utilizar con sumo cuidado, puede corromper la tabla de comprobantes,
    ''' ya que no permite que este numeracion de pto de venta sea utilizada
    ''' </summary>
    ''' <returns>True o false si el CAE de la respuesta del servicio 
    ''' coincide con el contenido en la base</returns>
    ''' <remarks>Valido con el contenido de la base, ya que puede quedar referenciado
    ''' el cae de una solicitud con un comprobante cuyo CAE no fue impreso y/ o
    ''' no comunicado al cliente y por ende repetido con anterioridad.</remarks>
    Public Function SePuedeAjustarLSPAvicola() As Boolean Implements ICAE.SePuedeAjustarLSPAvicola
        'forzar el ajuste
        Return SePuedeAjustarLSPAvicola("][SE")
    End Function
    ''' <summary>
    ''' Follows the same sequence as the general check but reads RespLSPAvicola. The checks run in
    ''' this order: missing response, missing header (with errors), then CAE mismatch.
    ''' </summary>
    Public Function SePuedeAjustarLSPAvicola(ByRef tex As String) As Boolean Implements ICAE.SePuedeAjustarLSPAvicola
        If RespLSPAvicola Is Nothing Then
            tex &= "[SE&EZ]&"
            Return False
        End If
        If RespLSPAvicola.cabecera Is Nothing Then
            tex &= "[SE&EZ^&"
            If Not RespLSPAvicola.errores Is Nothing Then
                For Each er As WSLSP.CodigoDescripcion In RespLSPAvicola.errores
                    tex &= er.codigo & "target!" & _
                        er.descripcion & "/-~"
                Next
            End If
            Return False
        End If
        ' When the CAEs differ, this uses the same mismatch prefix as the general check, followed
        ' by the trimmed poultry CAE.
        If RespLSPAvicola.cabecera.cae.ToString.Trim <> CCon.Cab.NROCAE_.Trim Then
            tex &= "[SE&EYBY&" & RespLSPAvicola.cabecera.cae.ToString.Trim
            Return False
        End If

        ' al ajustar siempre actualizo el punto de venta y comprobante
        tex &= "[SE&EYP&" & _
            RespLSPAvicola.emisor.puntoVenta.ToString & "target!" & RespLSPAvicola.emisor.nroComprobante.ToString & "/-~"

        ' De forma "forzada" cargo los datos de AFIP
        tex &= "[SE&EYQ&" & RespLSPAvicola.cabecera.fechaProcesoAFIP.ToShortDateString & "/-~"
        ' After the CAE matches, the processing date, CAE, issuer name, receiver name and the
        ' gross, expenses and net totals are appended in a fixed order, each ending in "/-~".
        tex &= "[SE&EYR&" & RespLSPAvicola.cabecera.cae.ToString & "/-~"
        tex &= "[SE&EYW&" & RespLSPAvicola.emisor.razonSocial & "/-~"
        tex &= "[SE&EY6|~" & RespLSPAvicola.receptor.nombre & "/-~"
        tex &= "[SE&EY3|~" & RespLSPAvicola.resumenTotales.importeBruto.ToString & "/-~"
        tex &= "[SE&EY-|~" & RespLSPAvicola.resumenTotales.importeTotalGastos.ToString & "/-~"
        tex &= "[SE&EY5|~" & RespLSPAvicola.resumenTotales.importeTotalNeto.ToString & "/-~"

        ' OK
        Return True
    End Function

#End Region

End Class
End Namespace

' Opens application forms, links forms to help pages and builds the menu structures of the main
' window. AbreForm validates a use-case code, resolves its form class by name through HayForm, and
' then creates the form or, in two cases, reactivates an open one. It wires the new form's
' favourites and cleanup events back to this class, and tracks non-modal forms in ListOfOpenForms
' until LimpiaForm removes them. CreaRamasXML and GetNodoXML add data rows as elements of the
' shared XML document doc. CrearItemRibbon finds or creates the tab, group and button slot for a
' ribbon button, which it wires to Boton_Click.
Imports System.Reflection
Imports System.Xml
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports Krypton.Ribbon

Partial Public Class FrmMainSabio
    Inherits FrmBase

    ' Metodo que llama al sitio virtual de ayuda para abrir una funcion en el navegador
    Public Sub MostrarAyuda(ByRef frm As FrmBase)

        ' The trimmed caption is the default page name; only the frmPeriodo case and the Case Else
        ' branch go on to use it.
        Dim sUrl As String = frm.Text.Trim
        ' Both sides are upper-cased, so form names match whatever their casing.
        Select Case frm.Name.ToUpper
            Case "frmFACTU".ToUpper
                sUrl = "FACTURA_DE_VENTA"
            Case "frmProforma".ToUpper
                sUrl = "PROFORMAS"
            Case "frmASIENTOS".ToUpper
                sUrl = "ASIENTOS_CONTABLES"
            Case "FrmCliProve".ToUpper
                sUrl = "BUSCAR_ENTIDADES"
            Case "FrmGesti".ToUpper
                sUrl = "BUSCAR_GESTI"
            Case "frmProductos".ToUpper
                sUrl = "BUSCAR_ARTICULOS"
            Case "frmAgenda".ToUpper
                sUrl = "AGENDA"
            Case "frmCobran".ToUpper
                sUrl = "COBRAR"
            Case "frmENTIDADES".ToUpper
                sUrl = "ENTIDADES"
            Case "frmTALON".ToUpper
                sUrl = "TALONARIOS"
            Case "frmProveRecur".ToUpper
                sUrl = "PRODUCTOS_O_RECURSOS"
            Case "frmMenFijo".ToUpper
                sUrl = "MENU_DE_FIJOS"
            Case "FrmConstancias".ToUpper
                ' An empty page name means only the base help address is opened.
                sUrl = ""


            Case "frmPeriodo".ToUpper
                ' Or evaluates both tests; a caption containing EMPRESA or the accented PERÍODO
                ' selects the plural page, and any other caption selects PERIODO without an
                ' accent.
                If sUrl.ToUpper.Contains("EMPRESA") = True Or sUrl.ToUpper.Contains("PERÍODO") = True Then
                    sUrl = "PERÍODOS"
                Else
                    sUrl = "PERIODO"
                End If
            Case "frmCtaCte".ToUpper
                sUrl = "CUENTAS_CORRIENTES"

            Case Else

                ' Connector words are removed only when spaces surround them and their case
                ' matches exactly, so " Y " matches but " y " does not. For example, "Listado de
                ' Ventas, Mensual" becomes "Listado Ventas  Mensual" and then
                ' "Listado_Ventas__Mensual", because the comma becomes an extra space.
                sUrl = sUrl.Replace(" de ", " ")
                sUrl = sUrl.Replace(" DE ", " ")
                sUrl = sUrl.Replace(" Y ", " ")
                sUrl = sUrl.Replace(" e ", " ")
                sUrl = sUrl.Replace(" en ", " ")
                sUrl = sUrl.Replace(" - ", " ")
                sUrl = sUrl.Replace(",", " ")
                sUrl = sUrl.Replace(".", " ")
                sUrl = sUrl.Trim.Replace(" ", "_")

        End Select

        System.Diagnostics.Process.Start("http://www.ayuda-sistema.example/Help/" & sUrl)

    End Sub


    ''' <summary>
    ''' Param is added after the use case's own PARAME_ with a space between them. In dialog mode,
    ''' result receives the form's UseCaseLastPK after the dialog closes.
    ''' </summary>
    Public Sub AbreForm(ByVal skey As String, Optional ByVal Param As String = "", Optional ByVal ModoDialogo As Boolean = False, Optional ByRef result As String = "")
        Dim casoUso As New USECASE(Ent) With {.CODIGO_ = skey}
        Dim Frm As FrmBase

        Try

            ' If validation fails or no class matches FORMUL_, nothing opens and the cursor stays
            ' unchanged.
            If casoUso.Validar() Then

                Dim tipoForm As String = HayForm(casoUso.FORMUL_)
                If tipoForm <> "-" Then

                    Me.Cursor = Cursors.WaitCursor

                    Frm = Nothing
                    ' Reuse applies only when the SOLO1 setting is on and the user is not root.
                    ' Even then, only an open frmPromociones, or a FrmConstancias with the same
                    ' use-case code, is reused; every other form gets a new instance.
                    If ListOfOpenForms.Count > 0 AndAlso Ent.PH.Setear("SOLO1") AndAlso Ent.PH.BOOLE1_ AndAlso Not Ent.Usuario.ESROOT_ Then

                        For Each f As FrmBase In ListOfOpenForms
                            If f IsNot Nothing Then
                                If f.IsDisposed = False Then
                                    If (f.Name.ToUpper = "frmPromociones".ToUpper AndAlso casoUso.FORMUL_.ToUpper = "frmPromociones".ToUpper) Or (f.UseCase = skey And f.Name.ToUpper = "FrmConstancias".ToUpper) Then
                                        Frm = f
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If

                    If Frm Is Nothing Then
                        ' tipoForm holds the full type name returned by HayForm, so GetType can
                        ' resolve it within this assembly.
                        Frm = CType(Activator.CreateInstance(Assembly.GetExecutingAssembly().[GetType](tipoForm)), FrmBase)
                        Frm.UseCase = casoUso.CODIGO_
                        Frm.Parametros = casoUso.PARAME_ & " " & Param
                        Frm.MainForm = Me
                        AddHandler Frm.EstaEnFavoritos, AddressOf EstaEnLosFavoritos
                        AddHandler Frm.AddFavoritos, AddressOf AddFavorito
                        AddHandler Frm.RemoveFavoritos, AddressOf RemoveFavorito
                        ' When the form raises LimpioForm, LimpiaForm drops it from
                        ' ListOfOpenForms.
                        AddHandler Frm.LimpioForm, AddressOf LimpiaForm
                        If ModoDialogo Then
                            ' Modal forms never enter ListOfOpenForms; each is disposed only after
                            ' its UseCaseLastPK has been read.
                            Frm.ShowDialog()
                            result = Frm.UseCaseLastPK
                            Frm.Dispose()
                        Else
                            ListOfOpenForms.Add(Frm)
                            Frm.Show()
                        End If
                    Else
                        Frm.Activate()
                    End If

                    ' The commercial-status check runs after every successful open or reactivation
                    ' while any subscription flag is set.
                    If Ent.Suscri.TieneFacturasVencidas60dias OrElse Ent.Suscri.TieneFacturasVencidas90dias OrElse Ent.Suscri.EstaEnMonopuesto OrElse Ent.Suscri.EstaSinServicio Then
                        MyBase.ControlEstadoComercial()
                    End If


                End If


            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, "-")
        Finally
            ' The cursor is restored even when opening the form throws.
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    Public Sub LimpiaForm(frm As FrmBase)
        ListOfOpenForms.Remove(frm)
    End Sub

    ''' <summary>
    ''' Scans every type in the executing assembly and compares short names after trimming and
    ''' ignoring case. It returns the FullName of the first match in GetTypes order, or "-" if none
    ''' matches.
    ''' </summary>
    Public Function HayForm(ByVal sFrm As String) As String

        Dim types() As Type
        types = Assembly.GetExecutingAssembly().GetTypes()

        For Each t As Type In types
            If sFrm.ToUpper.Trim = t.Name.ToUpper.Trim Then
                Return t.FullName
            End If
        Next

        Return "-"

    End Function


    ''' <summary>
    ''' A row whose NIVEL1 names no existing element becomes a direct child of nod; otherwise it is
    ''' nested under the element that was found. The element name comes from CODI and its text from
    ''' DESCR.
    ''' </summary>
    Private Sub CreaRamasXML(ByVal nod As XmlNode, ByVal r As DataRow)

        Dim NodoExiste As XmlNode = GetNodoXML(nod.ChildNodes, NNString(r("NIVEL1")))

        If NodoExiste Is Nothing Then

            ' XmlDocument.CreateElement throws if CODI is not a valid XML name.
            NodoExiste = doc.CreateElement(NNString(r("CODI")))
            NodoExiste.InnerText = NNString(r("DESCR"))
            nod.AppendChild(NodoExiste)

        Else

            Dim nuevoNodo As XmlNode = doc.CreateElement(NNString(r("CODI")))
            nuevoNodo.InnerText = NNString(r("DESCR"))
            NodoExiste.AppendChild(nuevoNodo)

        End If

    End Sub

    ''' <summary>
    ''' Searches depth-first, testing each node before its children, and returns the first element
    ''' whose Name equals sCod exactly. It returns Nothing if no element matches.
    ''' </summary>
    Private Function GetNodoXML(ByVal nl As XmlNodeList, ByVal sCod As String) As XmlNode

        Dim gt As XmlNode = Nothing
        For Each Nodo As XmlNode In nl
            If Nodo.Name = sCod Then
                Return Nodo
            End If
            If Nodo.HasChildNodes Then
                gt = GetNodoXML(Nodo.ChildNodes, sCod)
                If gt IsNot Nothing Then
                    Return gt
                End If
            End If
        Next

        Return gt

    End Function

    Private Function CrearItemRibbon(ByVal sTab As String, ByVal sGroup As String, ByVal sKey As String, _
                                     ByVal sName As String, Optional ByVal esLine As Boolean = False, Optional ByVal ConSeparador As Boolean = False, _
                                     Optional ByVal frm As String = "", Optional ByVal tipcom As Integer = 0, Optional ByVal presup As Integer = 0, _
                                     Optional ByVal signo As String = "", Optional ByVal FijoImagen As String = "") As KryptonRibbonGroupButton

        ' Tabs are matched on upper-cased text, and the loop keeps the last match.
        sTab = sTab.ToUpper.Trim
        Dim T As KryptonRibbonTab = Nothing
        For Each r As KryptonRibbonTab In Ribbon.RibbonTabs
            If r.Text = sTab Then T = r
        Next

        If T Is Nothing Then
            T = New KryptonRibbonTab With {.Text = (sTab)}
            Ribbon.RibbonTabs.Add(T)
        End If

        Dim g As KryptonRibbonGroup = Nothing
        For Each gg As KryptonRibbonGroup In T.Groups
            If gg.Tag.ToString = sGroup Then g = gg
        Next

        If g Is Nothing Then
            g = New KryptonRibbonGroup
            Dim textoGrupo As String = sGroup
            g.Tag = sGroup
            g.TextLine1 = ExtractValor(textoGrupo, " ")
            g.TextLine2 = textoGrupo
            g.MinimumWidth = 60
            Dim nom As String = NombreImagen(sKey, sGroup, frm, tipcom, presup, signo)
            g.Image = PoneImagen(nom, Tipo_Icono.Grande32)
            g.AllowCollapsed = True
            g.DialogBoxLauncher = False
            T.Groups.Add(g)
        End If

        Dim m As KryptonRibbonGroupTriple = Nothing
        ' Without a separator, the button goes into the first triple holding fewer than three
        ' items. For example, with triples of 3 and 2 items, it goes into the second. With a
        ' separator, m stays Nothing, so a new triple always follows the separator.
        If ConSeparador = False Then
            For Each tp As KryptonRibbonGroupTriple In g.Items.OfType(Of KryptonRibbonGroupTriple)()
                If tp.Items.Count < 3 Then
                    m = tp
                    Exit For
                End If
            Next
        Else
            Dim separador As New KryptonRibbonGroupSeparator
            g.Items.Add(separador)
        End If

        If m Is Nothing Then
            m = New KryptonRibbonGroupTriple With {.MinimumSize = GroupItemSize.Large}
            g.Items.Add(m)
        End If

        Dim itm As New KryptonRibbonGroupButton
        Dim FJ As String = FijoImagen
        ' "-" asks NombreImagen for the image name; any other value, including the empty default,
        ' is used as given.
        If FijoImagen = "-" Then FJ = NombreImagen(sKey, sName, frm, tipcom, presup, signo)
        Dim stmp As String = ExtractValor(sName, " ")
        ' Captions are cut to 12 and 14 characters so they fit on the large button.
        itm.TextLine1 = Microsoft.VisualBasic.Left(stmp, 12)
        itm.TextLine2 = Microsoft.VisualBasic.Left(sName, 14)
        itm.Tag = sKey
        itm.ImageLarge = PoneImagen(FJ, Tipo_Icono.Grande32)
        itm.ImageSmall = PoneImagen(FJ, Tipo_Icono.Chico16)

        m.Items.Add(itm)
        AddHandler itm.Click, AddressOf Boton_Click

        Return itm

    End Function

End Class

' Builds the main form's user dashboards, favourites bar, business-rules tree and user-data panel,
' and handles palette selection and closing. Each dashboard record that carries an export number
' becomes a workspace page whose PreviewCtrl is filled by RefrescarTablero and refreshed again
' through its events. Favourites are stored in Ent and rendered by matching each stored code
' against the Tag of ribbon buttons and drop-down items. The rules tree is built from a Sistema
' instance kept in Sis, which AddNodoTV and AddNodoTVxCom read, so ArmoArbolDeReglas must create
' it before they run.
Imports BaseForms
Imports BE_Cuentas
Imports BE_Cuentas.TablasBasicas
Imports JaldaVan.TablasBasicas
Imports BE_Stock.TablasBasicas
Imports BE_Contabilidad.TablasBasicas
Imports SylaVel.TablasBasicas
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Krypton.Workspace
Imports RadarSoft
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit
Imports Krypton.Ribbon
Imports Krypton.Navigator
Imports SylaVel

Partial Public Class FrmMainSabio
    Inherits FrmBase

    ''' <summary>
    ''' Adds one page to cellEmpresas for each dashboard row whose valor_ field holds a nonzero
    ''' export number, renders each page at once, and selects the first page created.
    ''' </summary>
    Public Sub ArmoTablerosDeUsuario()
        Dim dt As DataTable

        dt = Ent.UH.ObtenerTableros
        Dim pag As KryptonPage = Nothing
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            For Each row As DataRow In dt.Rows
                Dim unico As String = NNString(row(eListadoParamelem.codigo_.ToString))
                Dim nom As String = NNString(row(eListadoParamelem.nombre_.ToString))
                Dim des As String = NNString(row(eListadoParamelem.descripcion_.ToString))
                Dim val As String = NNString(row(eListadoParamelem.valor_.ToString))

                Dim nro As Integer = 0
                'Busco el nro de exportacion
                If val <> esVAC Then
                    Dim linea As String = val
                    Dim columna As String = esVAC
                    Dim valor As String
                    ' The loop ends only when linea becomes esVAC, so each ExtractValor pass must
                    ' consume part of it.
                    While linea <> esVAC
                        columna = ExtractValor(linea)
                        valor = ExtractValor(columna, esPVC).Trim
                        ' The key is taken up to esPVC; swapping esPVC for esFinColumna lets the
                        ' next extraction return the value part.
                        columna = columna.Replace(esPVC, esFinColumna)
                        Dim val1 As String = ExtractValor(columna, esPVC)
                        ' The key is compared trimmed and upper-cased, so case and surrounding
                        ' spaces in the stored text do not matter.
                        If valor.ToUpper.Trim = esNumeroExportacion Then
                            ' A value that does not convert leaves nro at zero, and such a row
                            ' gets no page.
                            nro = NNInt32(val1)
                        End If
                    End While
                End If

                If nro <> 0 Then
                    'Creo la pagina nueva
                    Dim pa As New KryptonPage
                    pa.StateCommon.Tab.Content.ShortText.Font = New Font(MainFont, 10, FontStyle.Bold)
                    pa.Name = unico
                    pa.TextTitle = nom
                    pa.Text = nom
                    pa.TextDescription = des
                    ' The page Tag keeps the export number so the page can be tied back to its
                    ' report.
                    pa.Tag = nro

                    cellEmpresas.Pages.Add(pa)

                    Dim prev As New PreviewCtrl With {
                        .NroExportacion = nro
                    }
                    pa.Controls.Add(prev)
                    prev.Dock = DockStyle.Fill
                    prev.Ent = Ent
                    ' Both handlers are wired before the first render, so later refresh and
                    ' recalculation requests from the preview go to this form.
                    AddHandler prev.RefreshReport, AddressOf Me.RefrescarTablero
                    AddHandler prev.RecalcularDatos, AddressOf Me.RecalcularTodoAsync
                    ' Rendered immediately so the page shows its report on load rather than an
                    ' empty preview.
                    Me.RefrescarTablero(prev, nro)
                    ' pag remembers only the first page created; it is selected after the loop.
                    If pag Is Nothing Then
                        pag = pa
                    End If
                End If
            Next

            If Not pag Is Nothing Then
                cellEmpresas.SelectedPage = pag
                ' The cell is widened to StarSize 65 only when AnchoPantalla is at least 1366;
                ' otherwise its existing size is kept.
                If Me.AnchoPantalla >= 1366 Then
                    cellEmpresas.StarSize = 65
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the export's data set and report definition, adds the link and a logo, and shows the
    ''' result in prev; it is also the RefreshReport handler, so its parameters must stay compatible
    ''' with that event.
    ''' </summary>
    Public Sub RefrescarTablero(ByRef prev As BaseForms.PreviewCtrl, NroExportacion As Integer)

        Dim Ds As DataSet = New SylaVel.BEExportaciones(Ent).ConsultarDatos(NroExportacion)
        Dim rp As New FastReport.Report
        Dim emp As New EXPORTACIONES(Ent) With {
                .NUMERO_ = NroExportacion
            }
        ' Validar runs after NUMERO_ is set and before FASTRE_ is read.
        emp.Validar()
        ' A definition shorter than 100 characters, for example an empty one, is treated as
        ' missing: nothing is loaded and the preview keeps whatever it showed before.
        If emp.FASTRE_.Length >= 100 Then
            rp.LoadFromString(emp.FASTRE_)
            ' Data is registered after LoadFromString so it binds to the definition just loaded.
            rp.RegisterData(Ds)
            BaseForms.FastReportes.CrearLinkSabio(rp)
            Dim img As Image
            ' Logo is preferred; LogoGrande is used only when Logo is Nothing, and with neither
            ' the report gets no header logo.
            If Ent.Logo IsNot Nothing Then
                img = FuncionesFront.ByteToImage(Ent.Logo)
                FastReportes.CrearLogoEnCabecera(rp, img)
            ElseIf Ent.LogoGrande IsNot Nothing Then
                img = FuncionesFront.ByteToImage(Ent.LogoGrande)
                FastReportes.CrearLogoEnCabecera(rp, img)
            End If
            prev.Mostrar(rp, False)
        End If
    End Sub

#Region "Tablero Usuario"

    ''' <summary>
    ''' The favourites bar is rebuilt after every change so it always mirrors what Ent stores.
    ''' </summary>
    Public Sub AddFavorito(uc As String)
        Ent.AddFavoritos(uc)
        CargoMasUsados()
    End Sub

    Public Sub RemoveFavorito(uc As String)
        Ent.RemoveFavoritos(uc)
        CargoMasUsados()
    End Sub

    ''' <summary>
    ''' The answer comes back through ok rather than as a return value, so callers must pass a
    ''' variable.
    ''' </summary>
    Public Sub EstaEnLosFavoritos(uc As String, ByRef ok As Boolean)
        ok = Ent.EstaEnFavoritos(uc)
    End Sub

    ''' <summary>
    ''' Rebuilds flowMasUsados: for each favourite code it scans every ribbon tab except the one
    ''' whose upper-cased text equals conCaldero, and adds one button for the first item whose Tag
    ''' ends with that code.
    ''' </summary>
    Public Sub CargoMasUsados()
        flowMasUsados.Controls.Clear()
        Dim ds As DataTable = Ent.GetFavoritos
        ' With no favourites the bar is left empty after the Clear above.
        If ds.Rows.Count > 0 Then
            For Each row As DataRow In ds.Rows
                Dim uc As String = NNString(row.Item(eListadoParamelem.codigo_.ToString))
                'Tengo que hacer un barrido por todos los items del ribbon buscando la tecla 
                For Each tab As KryptonRibbonTab In Ribbon.RibbonTabs
                    If tab.Text.ToUpper <> conCaldero Then
                        For GroupList As Integer = 0 To tab.Groups.Count - 1
                            ' Every item in a group is assigned to a KryptonRibbonGroupTriple, so
                            ' the loop relies on groups holding only that container type.
                            For Each blt As KryptonRibbonGroupContainer In tab.Groups(GroupList).Items
                                Dim grp As KryptonRibbonGroupTriple = blt
                                For Each btn As KryptonRibbonGroupButton In grp.Items
                                    ' For drop-down buttons, items in the first context-menu
                                    ' collection are checked before the button's own Tag.
                                    If btn.ButtonType = GroupButtonType.DropDown Then
                                        If btn.KryptonContextMenu.Items.Count > 0 Then
                                            Dim fa As KryptonContextMenuItems = btn.KryptonContextMenu.Items(0)
                                            For Each it As KryptonContextMenuItem In fa.Items
                                                If Not it.Tag Is Nothing Then
                                                    ' Matching is by suffix, so the code "ABC" matches
                                                    ' the tag "XABC" as well as "ABC".
                                                    If uc <> esVAC AndAlso it.Tag.ToString.EndsWith(uc) Then
                                                        Me.AgregarBotonAlFlow(it.Tag, uc, it.Text, it.Image)
                                                        ' Clearing uc is what stops further matches: Exit
                                                        ' For leaves only the innermost loop, and the tab,
                                                        ' group and button loops keep running with uc empty.
                                                        uc = esVAC
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If

                                    ' After a drop-down item has matched, uc is already empty
                                    ' here, so the same favourite is not added a second time
                                    ' through its button.
                                    If Not btn.Tag Is Nothing Then
                                        If uc <> esVAC AndAlso btn.Tag.ToString.EndsWith(uc) Then
                                            ' The label joins the button's two text lines with
                                            ' esSpc.
                                            Me.AgregarBotonAlFlow(btn.Tag, uc, btn.TextLine1 & esSpc & btn.TextLine2, btn.ImageLarge)
                                            uc = esVAC
                                            ' Leaves only the button loop; the outer loops keep
                                            ' running but cannot match because uc is now empty.
                                            Exit For
                                        End If
                                    End If


                                Next
                            Next
                        Next
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates one 160 by 50 favourites button; Tag carries the ribbon item's Tag and Name the
    ''' favourite code, and the click is routed to Boton_Click.
    ''' </summary>
    Private Sub AgregarBotonAlFlow(tag As Object, uc As String, label As String, img As Image)
        Dim nButton As New KryptonButton
        With nButton
            .Tag = tag
            .Name = uc
            .Text = label
            .Width = 160
            .Height = 50
            .Margin = New Padding(1)

            With .StateCommon.Content
                .Image.ImageH = PaletteRelativeAlign.Near
                .Image.ImageV = PaletteRelativeAlign.Center
                .Padding = New Padding(-1, -1, -1, -1)
                .ShortText.MultiLine = InheritBool.True
                .ShortText.MultiLineH = PaletteRelativeAlign.Near
                .ShortText.TextH = PaletteRelativeAlign.Near
                .ShortText.TextV = PaletteRelativeAlign.Center
                ' Long labels are cut with an ellipsis so the fixed width is kept.
                .ShortText.Trim = PaletteTextTrim.EllipsisPath
            End With

            .Values.Image = img
            AddHandler .Click, AddressOf Me.Boton_Click
        End With
        flowMasUsados.Controls.Add(nButton)
    End Sub

#End Region

#Region "Reglas de negocio"

    ''' <summary>
    ''' Wired to the double-click event: the root node rebuilds the whole tree, a node with a
    ''' non-empty Tag opens that form, and an empty Tag reports no permission.
    ''' </summary>
    Private Sub TreeReglas_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles treeReglas.NodeMouseDoubleClick
        If e.Node.Name = "RAIZ" Then
            Me.ArmoArbolDeReglas()
        ElseIf e.Node.Tag IsNot Nothing Then
            Dim UC As String = e.Node.Tag.ToString.Trim
            If UC <> esVAC Then
                AbreForm(UC)
            Else
                SinPermiso()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds treeReglas from scratch and lays it out in one of three ways: no rules, a rules
    ''' error shown as one node, or the full chain of rules starting from level 0.
    ''' </summary>
    Private Sub ArmoArbolDeReglas()
        Dim MsgError As String = esVAC
        treeReglas.Nodes.Clear()
        ' Sis is replaced before any node is built because AddNodoTV and AddNodoTVxCom read rules
        ' and use cases from it.
        Sis = New Sistema(Ent)
        Dim rz, msg As KryptonTreeNode
        Dim ImagenTree As New ImageList With {
            .ImageSize = New Size(32, 32)
        }
        ' add images to the list
        ImagenTree.Images.Add("RAIZ", My.Resources.checklist32)
        ImagenTree.Images.Add(img21, My.Resources.form32)
        ImagenTree.Images.Add(img20, My.Resources.alerta32)
        ' attach the image list to the Treeview
        treeReglas.ImageList = ImagenTree
        Me.treeReglas.FullRowSelect = False
        Me.treeReglas.HotTracking = True
        Me.treeReglas.ItemHeight = 40
        Me.treeReglas.Scrollable = True
        Me.treeReglas.ShowNodeToolTips = False
        Me.treeReglas.StateTracking.Node.Content.ShortText.Font = New Font(MainFont, 11, FontStyle.Bold)
        Me.treeReglas.StateNormal.Node.Content.ShortText.Font = New Font(MainFont, 11, FontStyle.Bold)
        Me.treeReglas.StateCommon.Node.Content.ShortText.Font = New Font(MainFont, 11, FontStyle.Bold)
        Me.treeReglas.StateTracking.Node.Content.LongText.Font = New Font(MainFont, 9, FontStyle.Regular)
        Me.treeReglas.StateNormal.Node.Content.LongText.Font = New Font(MainFont, 9, FontStyle.Regular)
        Me.treeReglas.StateCommon.Node.Content.LongText.Font = New Font(MainFont, 9, FontStyle.Regular)

        rz = New KryptonTreeNode With {
            .Text = msgReStTit,
            .Name = "RAIZ",
            .ImageKey = "RAIZ",
            .SelectedImageKey = "RAIZ",
            .StateImageKey = "RAIZ",
            .NodeFont = New Font(MainFont, 11, FontStyle.Bold),
            .ToolTipText = esVAC
        }
        treeReglas.Nodes.Add(rz)

        If Sis.HayReglas Then
            ' The error node shows msgReStrErr followed by MsgError, which starts empty.
            If Sis.HayErrorEnReglas(MsgError) Then
                ' The splitter sits 180 below the full height; for a height of 600 that is 420.
                Me.splitReglas.SplitterDistance = Me.splitReglas.Height - 180
                msg = New KryptonTreeNode With {
                    .Text = msgReStrErr & MsgError,
                    .Name = "AREA",
                    .ImageKey = img20,
                    .SelectedImageKey = img20,
                    .StateImageKey = img20,
                    .NodeFont = New Font(MainFont, 11, FontStyle.Bold),
                    .ToolTipText = esVAC
                }
                rz.Nodes.Add(msg)
                ' The taller row height leaves room for the error text.
                treeReglas.ItemHeight = 60
            Else
                ' The splitter sits at one third of the height; for 600 that is 200, and for 601
                ' the 200.33 result is converted to 200.
                Me.splitReglas.SplitterDistance = Me.splitReglas.Height / 3
                ' Images for both ends of every rule are registered first, because each node uses
                ' its CODIGO_ as image key.
                For Each Regla As SylaVel.Sistema.TRegla In Sis.lReglas
                    AgregaImagenAList(ImagenTree, Regla.Origen)
                    AgregaImagenAList(ImagenTree, Regla.Destino)
                Next

                ' Level-0 rules are the tree roots: their origin becomes a top node and the chain
                ' is followed from the destination.
                For Each Regla As SylaVel.Sistema.TRegla In Sis.mNiveles(0)
                    Dim Raiz As KryptonTreeNode = Me.AddNodoTVxCom(rz, Regla.Origen)
                    AddNodoTV(Raiz, Regla)
                Next
            End If
        Else
            rz.Text = "No existen reglasG definidas."
            Me.splitReglas.SplitterDistance = Me.splitReglas.Height - 75
        End If
        treeReglas.ExpandAll()
    End Sub

    ''' <summary>
    ''' Registers the 32-pixel icon for one document type under its CODIGO_; types from CPRCAB use
    ''' img02 and all others img03.
    ''' </summary>
    Private Sub AgregaImagenAList(ByRef img As ImageList, com As COMPROBANTES)
        Dim CodImg As String = com.CODIGO_
        Dim Img1 As String
        Dim sig As String = com.SIGNO_
        If com.TABLA_ = eTablas.CPRCAB.ToString Then
            Img1 = img02
        Else
            Img1 = img03
            If com.AFESTK_ Then
                ' For tables other than CPRCAB with AFESTK_ set, sig becomes "1"; otherwise the
                ' stored SIGNO_ is kept.
                sig = IIf(com.AFESTK_, 1, -1).ToString
            End If
        End If
        ' Several rules share document types, so each code is added only once.
        If Not img.Images.ContainsKey(CodImg) Then
            img.Images.Add(CodImg, PoneImagen(NombreImagen(esVAC, esVAC, Img1, com.TIPO_, com.PRESUP_, sig), Tipo_Icono.Grande32))
        End If
    End Sub

    ''' <summary>
    ''' Adds the rule's destination under raiz, then recurses for every rule starting from that
    ''' destination; the recursion ends only if following Destino to Origen never returns to an
    ''' earlier code.
    ''' </summary>
    Private Sub AddNodoTV(ByRef raiz As KryptonTreeNode, regla As SylaVel.Sistema.TRegla)
        Dim nRaiz As KryptonTreeNode = Me.AddNodoTVxCom(raiz, regla.Destino)

        For Each Rg As SylaVel.Sistema.TRegla In Sis.lReglas
            If Rg.Origen.CODIGO_ = regla.Destino.CODIGO_ Then
                AddNodoTV(nRaiz, Rg)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns the child of raiz for the document type, reusing an existing one so a type reached
    ''' twice under the same parent appears once; new nodes get "code - label" text, flag text and a
    ''' use-case Tag.
    ''' </summary>
    Private Function AddNodoTVxCom(ByRef raiz As KryptonTreeNode, com As COMPROBANTES) As KryptonTreeNode
        Dim msg As KryptonTreeNode
        ' The lookup uses Name, which is set to CODIGO_ below, and searches only this parent's
        ' direct children.
        If raiz.Nodes.ContainsKey(com.CODIGO_) Then
            msg = raiz.Nodes(raiz.Nodes.IndexOfKey(com.CODIGO_))
        Else
            msg = New KryptonTreeNode With {
                .Text = com.CODIGO_ & conGuion & com.LABEL_.Trim,
                .LongText = esVAC
                }
            'Agrego BT
            If com.AFESTK_ Then msg.LongText &= IIf(com.SIGSTK_ = SIG_POS, "(+BT)", "(-BT)").ToString
            If com.CPRSTK_ = EstadosBT.Confirmado Then msg.LongText &= IIf(com.SIGCPR_ = SIG_POS, "(+BC)", "(-BC)").ToString
            'Agrego Descuentos
            If com.DESCPR_ Then msg.LongText &= "[DC]"
            'Agrego presupuesto
            If com.TABLA_ = eTablas.CPRCAB.ToString Then
                ' [PR] is shown only for CPRCAB types whose PRESUP_ is 1.
                If com.PRESUP_ = 1 Then
                    msg.LongText &= "[PR]"
                End If
            End If

            msg.LongNodeFont = New Font(MainFont, 9, FontStyle.Regular)
            msg.Name = com.CODIGO_
            msg.ImageKey = com.CODIGO_
            msg.SelectedImageKey = com.CODIGO_
            msg.StateImageKey = com.CODIGO_
            msg.NodeFont = New Font(MainFont, 11, FontStyle.Bold)
            msg.ToolTipText = msgReStrTo
            ' The Tag is the use case that the double-click handler passes to AbreForm.
            If com.TABLA_ = eTablas.CPRCAB.ToString Then
                msg.Tag = Sis.GetUseCase(img02, esVAC, esVAC, False, WHERESTD & com.CODIGO_)
            Else
                msg.Tag = Sis.GetUseCase(img03, esVAC, esVAC, False, WHERESTD & com.CODIGO_)
            End If
            raiz.Nodes.Add(msg)
        End If
        Return msg
    End Function

#End Region

#Region "Armo Datos Del Usuario"

    ''' <summary>
    ''' Refreshes the favourites bar, then rebuilds DPUser as one column of seven text items keyed
    ''' 10 to 70 and fills them from the current user, company and connection.
    ''' </summary>
    Private Sub ArmoDatosDeUsuario()
        Try
            Me.CargoMasUsados()

            With Me.DPUser
                'LimpioControles
                .items.Clear()
                .columnas = 1
                .PH = Ent.PH
                .items.Add(10, eListadoParamelem.codigo_.ToString, TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                .items.Add(20, eListadoParamelem.nombre_.ToString, TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                .items.Add(30, eTablasUser.Usuario.ToString, TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                .items.Add(40, "Empresa", TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                .items.Add(50, eTablasUser.CuitUsuario.ToString, TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                .items.Add(60, eListadoParamelem.servidor_.ToString, TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                .items.Add(70, eListadoParamelem.base_.ToString, TiposDeControl.Text, 0, True, Nothing, Nothing, Nothing, esSI, False, 0, 0, esVAC, True, esVAC)
                ' Controls are recreated after all items are added and before values are set, so
                ' the values go to the new controls.
                .ReCrearControles()
                .Estado = EstadosPanel.Arriba
                ' Items are looked up by their numeric key as text, so these keys must match those
                ' given to Add above.
                .items("10").Valor = Ent.Usuario.LOGIN_
                .items("20").Valor = Ent.Usuario.NOMBRE_
                ' Shows the root-user label or the normal-user label depending on ESROOT_.
                .items("30").Valor = IIf(Ent.Usuario.ESROOT_, Menu_Usuarios_Root, Menu_Usuarios_Normales).ToString
                .items("40").Valor = Ent.Empresa.NOMBRE_
                .items("50").Valor = Ent.Empresa.CUIT_
                .items("60").Valor = Ent.Server
                .items("70").Valor = Ent.Base
            End With
        Catch ex As Exception
            ' Any failure is passed to ProcesarExcepciones with the form name and conDatUs instead
            ' of being raised.
            Excepciones.ProcesarExcepciones(ex, Me.Name, conDatUs)
        End Try
    End Sub

#End Region


    '-----------------------------------------------------------------------------------
    '------------ MENÚ ESTILOS
    '------------------------------------------------------------------------------
    Private Sub OptOff2010Blue_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2010Blue.CheckedChanged
        ' CheckedChanged also fires for the option losing its check, so the palette changes only
        ' for the option being checked; every style handler below follows the same pattern.
        If optOff2010Blue.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2010Blue
        End If
    End Sub

    Private Sub OptOff2010Silver_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2010Silver.CheckedChanged
        If optOff2010Silver.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2010Silver
        End If
    End Sub

    Private Sub OptOff2010Black_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2010Black.CheckedChanged
        If optOff2010Black.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2010Black
        End If
    End Sub

    Private Sub OptOff2007Blue_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2007Blue.CheckedChanged
        If optOff2007Blue.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2007Blue
        End If
    End Sub

    Private Sub OptOff2007Silver_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2007Silver.CheckedChanged
        If optOff2007Silver.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2007Silver
        End If
    End Sub

    Private Sub OptOff2007Black_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2007Black.CheckedChanged
        If optOff2007Black.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2007Black
        End If
    End Sub

    Private Sub OptSparBlue_CheckedChanged(sender As Object, e As EventArgs) Handles optSparBlue.CheckedChanged
        If optSparBlue.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.SparkleBlue
        End If
    End Sub

    Private Sub OptSparOrange_CheckedChanged(sender As Object, e As EventArgs) Handles optSparOrange.CheckedChanged
        If optSparOrange.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.SparkleOrange
        End If
    End Sub

    Private Sub OptSparPurple_CheckedChanged(sender As Object, e As EventArgs) Handles optSparPurp.CheckedChanged
        If optSparPurp.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.SparklePurple
        End If
    End Sub

    Private Sub OptOff2003_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2003.CheckedChanged
        If optOff2003.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.ProfessionalOffice2003
        End If
    End Sub

    Private Sub OptSystem_CheckedChanged(sender As Object, e As EventArgs) Handles optSystem.CheckedChanged
        If optSystem.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.ProfessionalSystem
        End If
    End Sub

    Private Sub OptOff2013White_CheckedChanged(sender As Object, e As EventArgs) Handles optOff2013White.CheckedChanged
        If optOff2013White.Checked Then
            KryptonManager.GlobalPaletteMode = PaletteMode.Office2013White
        End If
    End Sub

#Region "Eventos varios"
    '-----------------------------------------------------------------------------------------------------
    '-------------------- Cierre y apertura
    '--------------------------------------------------------------------------------------------------
    Private Sub FrmMainSabio_Closing(sender As Object, e As CancelEventArgs)
        ' The theme is saved before the question, so it is kept even when the close is cancelled.
        GrabarTheme()

        ' The question is asked only while forms are open, and any answer other than Yes cancels
        ' the close.
        If ListOfOpenForms.Count > 0 Then
            If MsgBox(msgCierrSis, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Titulo_Cierre_Sistema) <> MsgBoxResult.Yes Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new connection through AbreConexion.
    ''' </summary>
    Private Sub BtnNuevaCon_Click(sender As Object, e As EventArgs) Handles btnNuevaCon.Click
        AbreConexion()
    End Sub

#End Region

End Class
